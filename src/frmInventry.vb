' A stock-lookup form. The user builds a barcode or account number in txtInput by typing or with
' the on-screen keypad, then presses Go or Enter, or picks an item from frmList, to run fSearch.
' fSearch maps the barcode to an account number through the barcode table, falling back to the raw
' input, and fills the fields from the matching inventry row. When a row is found, Calculation
' rebuilds the summary table from the per-location tables and replaces the on-hand figure with
' their total. The shared flags gSearchFlag, flagOK, PickSearch, PickCode and strTarget coordinate
' with frmList and frmSummary, and gSearchFlag keeps this form alive while those forms have focus.
Imports System.Windows.Forms
Imports System.Data.SqlServerCe
Imports System.Data.SqlClient
Imports System.Data.Common

Partial Public Class frmInventry

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub frmInventry_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Cleared on load so that a later Deactivate disposes the form unless a child form has
        ' since been opened.
        gSearchFlag = False
        System.Windows.Forms.Cursor.Current = Cursors.Default
    End Sub

    Private Sub frmInventry_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

    End Sub

    Private Sub cmdGo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGo.Click
        fSearch()
    End Sub
    ''' <summary>
    ''' Appends the key to the trimmed text, dropping trailing spaces, and moves the caret to the
    ''' end. For example, "12 " plus "3" gives "123" with the caret at position 3.
    ''' </summary>
    Public Sub AddString(ByVal MyKey As String)
        txtInput.Text = Trim(txtInput.Text) + MyKey
        txtInput.SelectionStart = Len(Trim(txtInput.Text))
        txtInput.Focus()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        AddString("1")
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        AddString("2")
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        AddString("3")
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        AddString("4")
    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        AddString("5")
    End Sub

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        ' Toggles the device's soft input panel rather than adding a character.
        If InputPanel1.Enabled Then
            InputPanel1.Enabled = False
        Else
            InputPanel1.Enabled = True
        End If
    End Sub

    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        AddString("6")
    End Sub

    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
        AddString("7")
    End Sub

    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click
        AddString("8")
    End Sub


    Private Sub Button11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button11.Click
        AddString("9")
    End Sub


    Private Sub Button12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button12.Click
        AddString("0")
    End Sub


    Private Sub Button13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button13.Click
        AddString(".")
    End Sub


    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        txtInput.Text = ""
        txtInput.Focus()
    End Sub

    ''' <summary>
    ''' Backspace key: keeps the first (trimmed length - 1) characters, so "123" becomes "12". Empty
    ''' or all-blank input is left as it is.
    ''' </summary>
    Private Sub Button14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button14.Click
        If Len(Trim(txtInput.Text)) > 0 Then
            txtInput.Text = Mid(txtInput.Text, 1, Len(Trim(txtInput.Text)) - 1)
            txtInput.SelectionStart = Len(Trim(txtInput.Text))
        End If
        txtInput.Focus()
    End Sub

    Private Sub txtInput_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtInput.TextChanged

    End Sub

    Private Sub txtInput_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtInput.KeyPress

    End Sub

    Private Sub txtInput_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtInput.KeyDown
        ' Enter runs the same search as the Go button, so a scanner that ends each code with Enter
        ' triggers a lookup.
        If e.KeyCode = Keys.Enter Then
            fSearch()
        End If
    End Sub

    Private Sub txtInput_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtInput.KeyUp

    End Sub

    ''' <summary>
    ''' Looks up the input in two steps, barcode to account number and then account number to
    ''' inventry row. It shows the first match or a "No Record In File" message, and runs
    ''' Calculation only when a row was found.
    ''' </summary>
    Private Sub fSearch()
        Dim db As String
        Dim cn As SqlCeConnection
        Dim sqlReader1 As SqlCeDataReader
        Dim cmd1 As SqlCeCommand
        Dim cmd2 As SqlCeCommand
        Dim sqlString1 As String
        Dim sqlString2 As String
        Dim barcode As String
        Dim acct As String
        Dim bFound = False
        Dim reader2 As SqlCeDataReader


        ' The database is a fixed path on the device, and each search opens and closes its own
        ' connection.
        db = "\My Documents\stocktake.sdf"
        cn = New SqlCeConnection("Data Source=" & db)
        cn.Open()

        barcode = Trim(txtInput.Text)
        sqlString1 = "select * from barcode where bcode=@bcode"
        cmd1 = New SqlCeCommand(sqlString1, cn)
        cmd1.Parameters.Add(New SqlCeParameter("@bcode", barcode))
        Try
            sqlReader1 = cmd1.ExecuteReader
            ' Only the first barcode row is used. The GoTo skips the fallback below, so acct keeps
            ' the mapped account number.
            Do While sqlReader1.Read

                acct = sqlReader1.Item("accountno").ToString()
                GoTo BarcodeFound
            Loop
        Catch myException As SqlCeException
            MsgBox(myException.Message, MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "SQL Error")
        Catch myException As System.Exception
            MsgBox(myException.Message, MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "General Error")
        End Try
        ' Reached when no barcode row matched or the query threw. The input itself is then treated
        ' as the account number.
        acct = barcode
BarcodeFound:
        acct = Trim(acct)
        sqlString2 = "select * from inventry where accountno=@accountno"
        cmd2 = New SqlCeCommand(sqlString2, cn)
        cmd2.Parameters.Add(New SqlCeParameter("@accountno", acct))
        Try
            reader2 = cmd2.ExecuteReader
            ' Only the first matching inventry row is displayed. cmdSum is revealed and bFound is
            ' set so that Calculation runs afterwards.
            Do While reader2.Read
                txtAccountNo.Text = reader2.Item("accountno").ToString()
                txtTitle.Text = reader2.Item("title").ToString()
                txtRemarks.Text = reader2.Item("remarks").ToString()
                txtOnHand.Text = reader2.Item("onhandq").ToString()
                txtPrice1.Text = reader2.Item("retail").ToString()
                txtCost.Text = reader2.Item("cost").ToString()
                cmdSum.Visible = True
                bFound = True
                GoTo ItemFound
            Loop
        Catch myException As SqlCeException
            MsgBox(myException.Message, MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "SQL Error")
        Catch myException As System.Exception
            MsgBox(myException.Message, MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "General Error")
        End Try
        ' Not-found path: clears every field and hides cmdSum, so a summary cannot be opened for a
        ' stale item.
        txtAccountNo.Text = ""
        txtTitle.Text = "         No Record In File"
        txtRemarks.Text = ""
        txtOnHand.Text = ""
        txtPrice1.Text = ""
        txtCost.Text = ""
        cmdSum.Visible = False
ItemFound:
        ' Both paths clear the input so it is ready for the next scan.
        txtInput.Text = ""
        txtInput.Focus()

        ' Either reader may still be Nothing if its ExecuteReader failed. Both are closed before
        ' the connection.
        If Not sqlReader1 Is Nothing Then sqlReader1.Close()
        sqlReader1 = Nothing
        If Not reader2 Is Nothing Then reader2.Close()
        reader2 = Nothing
        cn.Close()
        cn = Nothing

        ' Calculation opens its own connection and reads the account number from txtAccountNo,
        ' which was filled above.
        If bFound Then
            Calculation()
        End If

    End Sub
    Private Sub cmdList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdList.Click
        ' Hands the current input to frmList through shared variables. gSearchFlag stops this form
        ' from disposing itself when the list takes focus. flagOK is cleared and TimerCheck then
        ' polls until a pick is made.
        PickSearch = Trim(txtInput.Text)
        strTarget = "INV"
        gSearchFlag = True
        Dim frmListing As New frmList
        frmListing.Show()
        frmListing.TimerShow.Enabled = True
        flagOK = False
        TimerCheck.Enabled = True
    End Sub

    Private Sub TimerFinder_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerFinder.Tick
        ' Disabled first so that each pick triggers exactly one search.
        TimerFinder.Enabled = False
        fSearch()
    End Sub

    Private Sub TimerCheck_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerCheck.Tick
        ' Once flagOK becomes true, the picked code is copied into the input and the search is
        ' deferred to TimerFinder's next tick.
        If flagOK Then
            TimerCheck.Enabled = False
            txtInput.Text = PickCode
            TimerFinder.Enabled = True
        End If
    End Sub

    Private Sub frmInventry_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Deactivate
        ' Losing focus disposes the form unless gSearchFlag marks that a list or summary form has
        ' been opened from here.
        If gSearchFlag = True Then
        Else
            Dispose(True)
        End If
    End Sub

    Private Sub frmInventry_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Click

    End Sub

    Private Sub Panel1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Panel1.GotFocus

    End Sub

    Private Sub frmInventry_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated

    End Sub

    Private Sub cmdSum_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSum.Click
        ' Set before showing frmSummary so that the Deactivate it causes does not dispose this
        ' form.
        gSearchFlag = True
        Dim Summary As New frmSummary
        Summary.Show()
    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub DataGrid1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Empties summary, then treats each row of location as the name of a table. For every row in
    ''' that table matching txtAccountNo, it inserts (location, onhandq) into summary and adds
    ''' onhandq to a running total. For example, location A holding 3 and location B holding 2 give
    ''' summary rows (A,3) and (B,2) and an on-hand figure of 5.
    ''' </summary>
    Public Sub Calculation()
        Dim db As String
        Dim cn As SqlCeConnection
        Dim cmd As SqlCeCommand
        Dim cmdStock As SqlCeCommand
        Dim cmd1 As SqlCeCommand
        Dim reader1 As SqlCeDataReader
        Dim reader2 As SqlCeDataReader
        Dim qsold As Double
        Dim total As Double
        Dim locname As String


        db = "\My Documents\stocktake.sdf"
        cn = New SqlCeConnection("Data Source=" & db)
        cmd = New SqlCeCommand
        cn.Open()
        ' Errors from the delete are swallowed, so the rebuild continues even if clearing fails.
        Try

            cmd.Connection = cn
            cmd.CommandText = "delete from summary"
            cmd.ExecuteNonQuery()
        Catch myException As SqlCeException
        Finally

        End Try

        cmd1 = New SqlCeCommand("select * from location", cn)
        cmdStock = New SqlCeCommand
        total = 0
        reader1 = cmd1.ExecuteReader

        Do While reader1.Read
            locname = reader1.Item("name").ToString()
            locname = Trim(locname)

            ' A table name cannot be passed as a parameter, so it is concatenated from the
            ' location data. The account number is still passed as a parameter.
            cmdStock.CommandText = "select * from " & locname & " where accountno = @accountno"
            ' cmdStock is reused for every location, so its parameters are cleared before the new
            ' one is added.
            cmdStock.Parameters.Clear()
            cmdStock.Parameters.Add(New SqlCeParameter("@accountno", Trim(txtAccountNo.Text)))
            cmdStock.Connection = cn
            reader2 = cmdStock.ExecuteReader
            Do While reader2.Read
                ' onhandq passes through a string and is converted implicitly to Double. A
                ' non-numeric value would throw here.
                qsold = reader2.Item("onhandq").ToString()
                total = total + qsold
                Try
                    cmd.Connection = cn
                    cmd.CommandText = "insert into summary values (@locname, @qsold)"
                    ' cmd is reused from the delete and across inserts, so its parameters are
                    ' cleared each time.
                    cmd.Parameters.Clear()
                    cmd.Parameters.Add(New SqlCeParameter("@locname", locname))
                    cmd.Parameters.Add(New SqlCeParameter("@qsold", qsold))
                    cmd.ExecuteNonQuery()
                Catch myException As SqlCeException
                    MsgBox(Err.Description)
                Finally

                End Try
            Loop
            ' Each location's reader is closed before the next location's query runs on the same
            ' connection.
            reader2.Close()
        Loop
        reader1.Close()
        reader1 = Nothing
        reader2 = Nothing
        cn.Close()
        cn = Nothing
        ' The cross-location total replaces the on-hand figure loaded from inventry and is
        ' implicitly converted to text.
        txtOnHand.Text = total
    End Sub


End Class
