Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Test helpers: pump the message loop, raise a control's events as a user's click or key would,
''' and answer the modal dialogs the program opens, since nobody clicks in CI.
''' </summary>
Module Ui

    ''' <summary>
    ''' Processes window messages until done() holds or five seconds pass.
    ''' </summary>
    Function PumpUntil(ByVal done As Func(Of Boolean)) As Boolean
        Dim limit As Date = Date.Now.AddSeconds(5)
        Do
            Application.DoEvents()
            If done() Then Return True
            Threading.Thread.Sleep(10)
        Loop While Date.Now < limit
        Return False
    End Function

    ''' <summary>
    ''' Calls a control's protected On... method, so its event handlers run as they would on a
    ''' click or key press.
    ''' </summary>
    Sub Raise(ByVal target As Control, ByVal method As String, ByVal e As EventArgs)
        target.GetType().GetMethod(method, BindingFlags.Instance Or BindingFlags.NonPublic, Nothing, {e.GetType()}, Nothing).Invoke(target, {e})
    End Sub

    Sub Click(ByVal target As Control)
        Raise(target, "OnClick", EventArgs.Empty)
    End Sub

    Private Function Field(ByVal owner As Object, ByVal name As String) As Object
        Dim t As Type = owner.GetType()
        Do Until t.GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic) IsNot Nothing
            t = t.BaseType
        Loop
        Return t.GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(owner)
    End Function

    ''' <summary>
    ''' Runs act and answers each modal dialog it opens with the next reply: a message box by the
    ''' button whose text is the reply, a file dialog by typing the reply as the file name and
    ''' pressing its Open button. A dialog beyond the replies is cancelled, so a test fails rather
    ''' than waits. Returns the message of each message box and the title of each file dialog.
    ''' </summary>
    Function Answering(ByVal act As Action, ByVal ParamArray replies() As String) As List(Of String)
        Dim seen As New List(Of String)
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick,
            Sub()
                Dim f As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(o) o.Modal AndAlso o.Visible)
                If f Is Nothing Then Return
                timer.Stop()
                Dim reply As String = If(seen.Count < replies.Length, replies(seen.Count), Nothing)
                If f.GetType().Name = "MessageBoxForm" Then
                    seen.Add(CStr(Field(f, "msgbox_text")))
                    Dim buttons As Button() = CType(Field(f, "buttons"), Button()).Where(Function(b) b IsNot Nothing).ToArray()
                    Dim chosen As Button = buttons.FirstOrDefault(Function(b) b.Text.Replace("&", "") = reply)
                    If chosen Is Nothing Then chosen = buttons.Last()
                    chosen.PerformClick()
                Else
                    Dim dialog As Object = Field(f, "owner")
                    seen.Add(f.Text)
                    If reply Is Nothing Then
                        CType(Field(dialog, "cancelButton"), Button).PerformClick()
                    Else
                        CType(Field(dialog, "fileNameComboBox"), ComboBox).Text = reply
                        CType(Field(dialog, "openSaveButton"), Button).PerformClick()
                    End If
                End If
                timer.Start()
            End Sub
        timer.Start()
        Try
            act()
        Finally
            timer.Dispose()
        End Try
        Return seen
    End Function

End Module
