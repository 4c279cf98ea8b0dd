' Looks up a stock record by account number in a local SQL Server CE database and records a new
' barcode for it as a row in newbarcode. Input reaches txtInput from the on-screen digit buttons
' or the keyboard, and Enter or cmdGo runs fSearch, which fills the account, title and remarks
' boxes and enables cmdAdd when a row matches. cmdAdd copies numeric input into txtNewBarcode and
' locks searching until cmdSave writes the row or cmdUnDo clears it. cmdList opens frmList, and
' two timers use shared variables to pass the picked code back into fSearch.
Imports System
Imports System.Windows.Forms
Imports System.Data.SqlClient
Imports System.Math
Imports System.Data.SqlServerCe

Public Class frmNewBarcode

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub cmdGo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGo.Click
        fSearch()
    End Sub


    ''' <summary>
    ''' Trims the current input before appending, so surrounding spaces are dropped: " 12 " plus "3"
    ''' gives "123", and the caret is placed at position 3, the end of the text.
    ''' </summary>
    Public Sub AddString(ByVal MyKey As String)
        txtInput.Text = Trim(txtInput.Text) & MyKey
        txtInput.SelectionStart = Len(Trim(txtInput.Text))
        txtInput.Focus()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Call AddString("1")
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Call AddString("2")
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Call AddString("3")
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Call AddString("4")
    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        Call AddString("5")
    End Sub

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        ' Shows or hides the soft input panel by flipping its Enabled state.
        If InputPanel1.Enabled = True Then
            InputPanel1.Enabled = False
        Else
            InputPanel1.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Button numbers do not follow the digits: Button8 to Button11 enter 6 to 9, and Button7
    ''' clears the input.
    ''' </summary>
    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        Call AddString("6")
    End Sub

    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
        Call AddString("7")
    End Sub

    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click
        Call AddString("8")
    End Sub

    Private Sub Button11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button11.Click
        Call AddString("9")
    End Sub

    Private Sub Button12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button12.Click
        Call AddString("0")
    End Sub

    Private Sub Button13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button13.Click
        Call AddString(".")
    End Sub

    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        txtInput.Text = ""
        txtInput.Focus()
    End Sub

    Private Sub Button14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button14.Click
        ' A minus sign is entered only into blank input; when text is already present the button
        ' does nothing.
        If Trim(txtInput.Text) <> "" Then
        Else
            txtInput.Text = "-"
        End If
    End Sub

    Private Sub txtInput_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtInput.TextChanged

    End Sub


    Private Sub txtInput_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtInput.KeyPress

    End Sub


    Private Sub txtInput_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtInput.KeyDown
        ' Enter runs the same search as cmdGo.
        If e.KeyCode = Keys.Enter Then
            Call fSearch()
        End If
    End Sub


    Private Sub cmdAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAdd.Click
        ' Only input that IsNumeric accepts becomes the new barcode. Disabling cmdGo and txtInput
        ' keeps the displayed account fixed until Save or Undo.
        If IsNumeric(txtInput.Text) Then
            txtNewBarcode.Text = Trim(txtInput.Text)
            cmdSave.Enabled = True
            cmdUnDo.Enabled = True
            cmdGo.Enabled = False
            txtInput.Enabled = False
        End If
    End Sub


    Private Sub cmdUnDo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUnDo.Click
        ' Returns to the search state but leaves cmdAdd enabled and the found account still
        ' displayed, so Add can be pressed again.
        cmdSave.Enabled = False
        cmdUnDo.Enabled = False
        txtInput.Text = ""
        txtNewBarcode.Text = ""
        cmdGo.Enabled = True
        txtInput.Enabled = True
    End Sub


    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        ' sc keeps the account number for the status message, because the text boxes are cleared
        ' before the method ends.
        Dim sc As String = Trim(txtAccountNo.Text)
        Dim db As String = "\My Documents\stocktake.sdf"
        Dim cn As New SqlCeConnection("Data Source=" & db)
        Dim cmd As New SqlCeCommand

        ' The connection is opened outside the Try, so a failure to open is not handled by the
        ' SqlCeException catch below.
        cn.Open()
        Try
            With cmd
                .Connection = cn
                ' The query uses positional ? placeholders, so the parameters bind in the order
                ' they are added.
                .CommandText = "INSERT INTO newbarcode(accountno,bcode) VALUES (?, ?)"
                .Parameters.Add(New SqlCeParameter("accountno", Trim(txtAccountNo.Text)))
                .Parameters.Add(New SqlCeParameter("bcode", Trim(txtNewBarcode.Text)))
                .ExecuteNonQuery()
            End With
            SBar1.Text = Trim(sc) & " has been saved"
        Catch ex As SqlCeException
            ' Err.Description holds the message of the exception caught here.
            MsgBox(Err.Description)
            SBar1.Text = ""
        Finally

        End Try
        ' This reset runs after both success and failure. Disabling cmdAdd means a new search is
        ' needed before another barcode can be added.
        cmdGo.Enabled = True
        cmdAdd.Enabled = False
        cmdSave.Enabled = False
        cmdUnDo.Enabled = False
        txtInput.Enabled = True
        txtInput.Text = ""
        txtAccountNo.Text = ""
        txtRemarks.Text = ""
        txtNewBarcode.Text = ""
        txtTitle.Text = ""

        txtInput.Focus()
        cmd = Nothing
        cn.Close()
        cn = Nothing
    End Sub

    ''' <summary>
    ''' Queries inventry for the trimmed input and uses only the first matching row (Exit While).
    ''' The input box is always cleared afterwards.
    ''' </summary>
    Private Sub fSearch()
        Dim db As String = "\My Documents\stocktake.sdf"
        Dim cn As New SqlCeConnection("Data Source=" & db)
        cn.Open()

        Dim tfield As String
        tfield = Trim(txtInput.Text)
        Dim sql As String
        sql = "select * from inventry where accountno=?"
        Dim oCmd As New SqlCeCommand(sql, cn)
        oCmd.Parameters.Add(New SqlCeParameter("accountno", tfield))
        Dim CmdReader As SqlCeDataReader
        Dim found As Boolean = False
        Try
            ' If ExecuteReader throws, CmdReader stays Nothing and found stays False, so the
            ' not-found branch runs and the reader close below is skipped.
            CmdReader = oCmd.ExecuteReader
            While CmdReader.Read
                txtAccountNo.Text = CmdReader.Item("accountno").ToString
                txtTitle.Text = CmdReader.Item("title").ToString()
                txtRemarks.Text = CmdReader.Item("remarks").ToString()
                txtNewBarcode.Text = ""
                cmdAdd.Enabled = True
                found = True
                Exit While
            End While


        Catch ex As SqlCeException
            MsgBox(ex.Message, MsgBoxStyle.Critical, "SQL Error")
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "General Error")
        End Try

        ' When no row is found, or the query failed, the fields are cleared and cmdAdd is
        ' disabled, so a barcode cannot be attached to a stale account.
        If Not found Then
            txtAccountNo.Text = ""
            txtTitle.Text = "         No Record In File"
            txtRemarks.Text = ""
            txtNewBarcode.Text = ""
            cmdAdd.Enabled = False
        End If
        txtInput.Text = ""
        txtInput.Focus()
        If Not CmdReader Is Nothing Then CmdReader.Close()
        CmdReader = Nothing
        cn.Close()
        cn = Nothing
    End Sub

    Private Sub cmdList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdList.Click
        ' PickSearch passes the current input to the pick list and strTarget identifies this form
        ' as the caller. gSearchFlag stops Deactivate from disposing this form while frmList is in
        ' front. flagOK is reset so that TimerCheck waits for a new pick.
        PickSearch = Trim(txtInput.Text)
        strTarget = "NEWBCODE"
        gSearchFlag = True
        Dim pickF As New frmList
        pickF.Show()
        pickF.TimerShow.Enabled = True
        flagOK = False
        Me.TimerCheck.Enabled = True
    End Sub

    Private Sub TimerFinder_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerFinder.Tick
        ' The timer disables itself first, so each pick triggers only one search. That search runs
        ' on a later tick, not inside TimerCheck_Tick.
        Me.TimerFinder.Enabled = False
        Call fSearch()
    End Sub


    Private Sub TimerCheck_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerCheck.Tick
        ' Polls on each tick until flagOK is set. It then loads PickCode into the input and arms
        ' TimerFinder to perform the lookup.
        If flagOK Then
            TimerCheck.Enabled = False
            txtInput.Text = PickCode
            TimerFinder.Enabled = True
        End If
    End Sub

    Private Sub frmNewBarcode_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' gSearchFlag is set to False on load, so losing focus disposes the form unless a
        ' pick-list search has been started.
        gSearchFlag = False
        ' Add waits for a stock code found by a search.
        cmdAdd.Enabled = False
        Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub

    Private Sub frmNewBarcode_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Deactivate
        ' While a pick-list search is in progress the form is kept alive. Otherwise, losing
        ' activation disposes it.
        If gSearchFlag = True Then

        Else
            Dispose(True)
        End If
    End Sub

    Private Sub frmNewBarcode_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Click

    End Sub


    Private Sub Panel1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Panel1.GotFocus

    End Sub

    Private Sub SBar1_ParentChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SBar1.ParentChanged

    End Sub

    Private Sub SBar1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SBar1.Click
        ' Clicking the status bar shows or hides the soft input panel in the same way as Button6.
        If InputPanel1.Enabled = True Then
            InputPanel1.Enabled = False
        Else
            InputPanel1.Enabled = True
        End If
    End Sub
End Class
