' Counts stock per location, keeping all data in a SQL Server CE file under My Documents. A
' scanned or keyed code is turned into an account number through the barcode table and looked up
' in the inventry table. The current count is read from a table whose name is the chosen location,
' held in gInUseName. Add puts the entered quantity on that count, Undo restores the earlier
' figure, and Save updates or inserts the row in the location table; button enabling makes these
' follow a successful search. The chosen location is also written to the inused table, and a list
' form can supply a code through shared globals that timers poll.
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports System.ComponentModel
Imports System.Math
Imports System.IO
Imports System.Data.Sql

Public Class frmStocktake

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' True only while the form is loading, so ComboBox1_SelectedIndexChanged ignores the
    ''' selections that loading makes by itself.
    ''' </summary>
    Dim flagLoad As Boolean

    ''' <summary>
    ''' Fills ComboBox1 with the trimmed name of every row in the location table and selects the
    ''' first one. If the database file is missing it returns with the list untouched; any run-time
    ''' error jumps to Err_Save, which closes the connection if it is still open.
    ''' </summary>
    Private Sub SaveToInLocation()

        'Loads the locations into the combo box

        On Error GoTo Err_Save

        'must declare the database and recordset
        Dim db As String = "\My Documents\stocktake.sdf"
        Dim cn As New SqlCeConnection("Data Source=" & db)
        Dim cmd, cmd1 As New SqlCeCommand
        Dim dr As SqlCeDataReader
        Dim MyArgument As String
        'open the db

        ' FILE not exist
        If System.IO.File.Exists("\My Documents\stocktake.sdf") = False Then Exit Sub

        cn.Open()

        cmd.Connection = cn

        cmd1 = New SqlCeCommand("select * from location", cn)
        dr = cmd1.ExecuteReader

        ComboBox1.Items.Clear()

        Do While dr.Read
            MyArgument = dr("name").ToString
            MyArgument = Trim(MyArgument)
            ComboBox1.Items.Add(MyArgument)
        Loop


        'close recordset and db
        dr = Nothing

        cn.Close()
        cn = Nothing

        ' Raises SelectedIndexChanged, which does nothing here because frmStocktake_Load has set
        ' flagLoad. With an empty location table this line raises an error, which On Error sends
        ' to Err_Save.
        ComboBox1.SelectedIndex = 0
' Reached both after a normal run, when cn is already Nothing and nothing is closed, and after an
' error.
Err_Save:
        If Not cn Is Nothing Then cn.Close()
        Exit Sub

    End Sub

    ''' <summary>
    ''' Loads the locations, then takes the first one as current when gInUseName is empty, or shows
    ''' the remembered location in the combo box otherwise.
    ''' </summary>
    Private Sub frmStocktake_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Cursor.Current = Cursors.WaitCursor
        flagLoad = True

        SaveToInLocation()

        'set the title for the chosen db
        If gInUseName = "" Then
            If ComboBox1.Items.Count > 0 Then ComboBox1.SelectedIndex = 0
            gInUseName = Trim(ComboBox1.Text)
        Else
            ' flagLoad is still True here, so any selection change this causes is neither written
            ' to inused nor used to re-read stock.
            ComboBox1.Text = Trim(gInUseName)
        End If

        ' Save waits for Add, and Add for an item found by a search.
        cmdSave.Enabled = False
        cmdAdd.Enabled = False
        ' Cleared so that deactivating the form disposes it until cmdList starts a list search
        ' again.
        gSearchFlag = False

        Cursor.Current = Cursors.Default

        flagLoad = False

    End Sub
    ''' <summary>
    ''' Returns the name in the first row of the inused table. It returns an empty string when the
    ''' file is missing, the table has no rows or any error occurs.
    ''' </summary>
    Function GetInUse() As String
        Dim cn As SqlCeConnection
        Dim cmd As SqlCeCommand
        Dim dr As SqlCeDataReader

        GetInUse = ""

        On Error GoTo Err_Save

        'must declare the database and recordset
        If System.IO.File.Exists("\My Documents\stocktake.sdf") = False Then Exit Function
        Dim db As String = "\My Documents\stocktake.sdf"
        'open the db
        cn = New SqlCeConnection("Data Source=" & db)
        cn.ConnectionString = "Data Source=" & db

        cn.Open()

        cmd = New SqlCeCommand("select * from inused", cn)


        dr = cmd.ExecuteReader
        'NOW TRANSFER THEM
        Do While dr.Read

            GetInUse = dr("name").ToString
            Exit Do

        Loop

        'close recordset and db
        cn.Close()
        dr = Nothing

        Cursor.Current = Cursors.Default

Err_Save:
        Exit Function


    End Function

    Private Sub frmStocktake_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

    End Sub

    Private Sub cmdGo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGo.Click
        fSearch()
    End Sub

    ''' <summary>
    ''' Appends a keypad character to the trimmed input and puts the caret after it; for example "
    ''' 12" plus "3" gives "123". Refocusing lets Enter in txtInput start a search.
    ''' </summary>
    Sub AddString(ByVal MyKey As String)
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

    ''' <summary>
    ''' Toggles the on-screen input panel; clicking the form or the status bar does the same.
    ''' </summary>
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click

        If InputPanel1.Enabled = True Then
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
    ''' Puts a minus sign in the input only when it is empty, so a negative quantity can be started
    ''' but a minus cannot follow digits. With "-3", Add lowers the count by 3.
    ''' </summary>
    Private Sub Button14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button14.Click

        If Trim(txtInput.Text) <> "" Then
        Else
            txtInput.Text = "-"
        End If

    End Sub

    Private Sub txtInput_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtInput.TextChanged
    End Sub

    Private Sub txtInput_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtInput.KeyPress
    End Sub

    Private Sub txtInput_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtInput.KeyDown

        If e.KeyCode = Keys.Enter Then
            fSearch()
        End If

    End Sub

    ''' <summary>
    ''' Adds the entered quantity to the shown on-hand count without touching the database. For
    ''' example, on-hand "12" and input "5" give gOldStockCnt 12 and gStockCnt 17, shown as "17".
    ''' Input that is not numeric does nothing.
    ''' </summary>
    Private Sub cmdAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAdd.Click

        If IsNumeric(txtInput.Text) = True Then


            ' ReadShopStock leaves this box blank when the location table has no row for the item,
            ' so a blank counts as zero.
            If Trim(txtOnHand.Text) = "" Then
                gStockCnt = 0
            Else
                gStockCnt = CDbl(txtOnHand.Text)

            End If

            gOldStockCnt = gStockCnt
            gInputCnt = CDbl(txtInput.Text)


            gStockCnt = (gStockCnt + gInputCnt)

            txtOnHand.Text = CStr(gStockCnt)

            cmdSave.Enabled = True
            cmdUnDo.Enabled = True
            ' Locking search and input keeps the item and quantity fixed until Save or Undo
            ' re-enables them.
            cmdGo.Enabled = False
            txtInput.Enabled = False

        End If

    End Sub

    ''' <summary>
    ''' Restores the count from before the last Add. Each Add overwrites gOldStockCnt, so only the
    ''' latest Add is reversed.
    ''' </summary>
    Private Sub cmdUnDo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUnDo.Click

        cmdSave.Enabled = False
        cmdUnDo.Enabled = False
        txtInput.Text = ""
        txtOnHand.Text = CStr(gOldStockCnt)

        cmdGo.Enabled = True
        txtInput.Enabled = True

    End Sub

    ''' <summary>
    ''' Writes gStockCnt for the account in txtAccountNo to the table named by gInUseName, updating
    ''' an existing row or inserting one otherwise. It then clears the form and counters, so the
    ''' next item starts from a fresh search.
    ''' </summary>
    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click

        Dim dr As SqlCeDataReader
        Dim cn As SqlCeConnection
        Dim cmd As SqlCeCommand
        Dim db As String
        Dim flagOK As Boolean

        Dim MyKey As String = Trim(txtAccountNo.Text)

        db = "\My Documents\stocktake.sdf"
        cn = New SqlCeConnection("Data Source=" & db)

        cmd = New SqlCeCommand

        Dim MyName As String = Trim(gInUseName)

        cn.Open()

        ' The location name is used as the table name; that table is read and written through its
        ' accountno, title and onhandq columns.
        sSQL = "select * from " & Trim(gInUseName) & " where accountno=@accountno"

        Dim cmdStock As New SqlCeCommand(sSQL, cn)
        cmdStock.Parameters.Add(New SqlCeParameter("@accountno", MyKey))

        Try

            dr = cmdStock.ExecuteReader()
            'NOW TRANSFER THEM
            Do While dr.Read
                'get the key
                flagOK = True
                ' Any matching row marks an existing record; the jump skips the reset to False
                ' below.
                GoTo Found
            Loop

        Catch se As SqlCeException
            'skip
        Catch ex As Exception
            'skip
        End Try

        ' Reached when no row matched or the query failed, so either case leads to an insert.
        flagOK = False
Found:

        'close recordset and db
        If Not dr Is Nothing Then dr.Close()
        dr = Nothing

        'Update
        If flagOK = True Then
            Try
                cmd.Connection = cn
                cmd.CommandText = "update " & MyName & " set onhandq = @onhandq  where accountno=@accountno"
                cmd.Parameters.Add(New SqlCeParameter("@onhandq", gStockCnt))
                cmd.Parameters.Add(New SqlCeParameter("@accountno", MyKey))
                cmd.ExecuteNonQuery()
                SBar1.Text = Trim(MyKey) & " has been saved"

            Catch se As SqlCeException
                MsgBox(Err.Description)
                SBar1.Text = ""

            Finally

            End Try
        Else
            'INSERT
            Try
                cmd.Connection = cn
                ' With no column list, the values follow the table's column order: account number,
                ' title, then on-hand quantity.
                cmd.CommandText = "insert into " & MyName & " values (@accountno, @title, @onhandq)"
                cmd.Parameters.Add(New SqlCeParameter("@accountno", MyKey))
                cmd.Parameters.Add(New SqlCeParameter("@title", Trim(txtTitle.Text)))
                cmd.Parameters.Add(New SqlCeParameter("@onhandq", gStockCnt))
                cmd.ExecuteNonQuery()
                SBar1.Text = Trim(MyKey) & " has been saved"

            Catch se As SqlCeException
                MsgBox(Err.Description)
                SBar1.Text = ""

            Finally

            End Try
        End If

        ' Add is disabled too, so a new search is needed before the next count.
        cmdGo.Enabled = True
        cmdAdd.Enabled = False
        cmdSave.Enabled = False
        cmdUnDo.Enabled = False
        txtInput.Enabled = True
        txtInput.Text = ""
        txtAccountNo.Text = ""
        txtRemarks.Text = ""
        txtOnHand.Text = ""
        txtTitle.Text = ""

        gOldStockCnt = 0
        gStockCnt = 0

        txtInput.Focus()

        cmd = Nothing
        cn.Close()
        cn = Nothing

    End Sub
    ''' <summary>
    ''' Resolves the code in txtInput to an inventory item and shows it. The code is first looked up
    ''' in the barcode table; on a match that row's account number is used, otherwise the code
    ''' itself is taken as the account number. The inventry row then fills account number, title and
    ''' remarks and enables Add. With no row the fields are cleared and a not-found message is
    ''' shown. Example: a code listed in barcode with accountno "A1" shows item A1.
    ''' </summary>
    Private Sub fSearch()

        Dim dr3 As SqlCeDataReader
        Dim dr2 As SqlCeDataReader

        Dim cmd2 As SqlCeCommand
        Dim cmd3 As SqlCeCommand
        Dim db As String
        Dim cn As SqlCeConnection
        Dim acc As String
        Dim temp As String
        Dim MyKey As String

        db = "\My Documents\stocktake.sdf"

        cn = New SqlCeConnection("Data Source=" & db)

        cn.Open()

        ' Next you need to get data from those tables 
        MyKey = Trim(txtInput.Text)

        temp = "select * from barcode where bcode=@bcode"

        cmd2 = New SqlCeCommand(temp, cn)
        cmd2.Parameters.Add(New SqlCeParameter("@bcode", MyKey))


        Try
            dr2 = cmd2.ExecuteReader()
            'NOW TRANSFER THEM
            Do While dr2.Read
                'get the key
                acc = dr2("accountno").ToString
                'LINKED!!
                GoTo Found2
            Loop

        Catch se As SqlCeException
            MsgBox(se.Message, MsgBoxStyle.Critical, "SQL Error")
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "General Error")
        End Try

        'not found in general barcodes so this must be the one 
        acc = MyKey

Found2:

        acc = Trim(acc)

        temp = "select * from inventry where accountno=@accountno"

        cmd3 = New SqlCeCommand(temp, cn)
        cmd3.Parameters.Add(New SqlCeParameter("@accountno", acc))


        Try
            dr3 = cmd3.ExecuteReader()
            'NOW TRANSFER THEM
            Do While dr3.Read
                'get the key
                txtAccountNo.Text = dr3("accountno").ToString
                txtTitle.Text = dr3("title").ToString
                txtRemarks.Text = dr3("remarks").ToString
                cmdAdd.Enabled = True
                'LINKED!!
                GoTo FoundOK3
            Loop

        Catch se As SqlCeException
            MsgBox(se.Message, MsgBoxStyle.Critical, "SQL Error")
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "General Error")
        End Try

        txtAccountNo.Text = ""
        txtTitle.Text = "         No Record In File"
        txtRemarks.Text = ""
        txtOnHand.Text = ""
        cmdAdd.Enabled = False

FoundOK3:

        ' The input is cleared for the next scan; acc still holds the account number for the stock
        ' read below.
        txtInput.Text = ""
        txtInput.Focus()

        If Not dr2 Is Nothing Then dr2.Close()
        dr2 = Nothing

        If Not dr3 Is Nothing Then dr3.Close()
        dr3 = Nothing

        cn.Close()
        cn = Nothing

        ' Runs after this connection is closed and opens its own. It also runs when no inventory
        ' row matched, so the on-hand box cleared above may be refilled from the location table
        ' for acc.
        txtOnHand.Text = ReadShopStock(acc)

    End Sub
    ''' <summary>
    ''' Returns onhandq from the first row for the account in the current location's table, as text.
    ''' It returns an empty string when there is no row or the query fails. It also resets
    ''' gInUseName from ComboBox1, so the combo box decides which table is read.
    ''' </summary>
    Function ReadShopStock(ByVal MyAccountNo As String) As String
        Dim cn As SqlCeConnection
        Dim dr As SqlCeDataReader
        Dim sOnHand As String

        Dim db As String = "\My Documents\stocktake.sdf"
        cn = New SqlCeConnection("Data Source=" & db)
        cn.Open()

        gInUseName = Trim(ComboBox1.Text)

        MyAccountNo = Trim(MyAccountNo)

        sSQL = "select * from " & Trim(gInUseName) & " where accountno=@accountno"

        Dim cmdStock As New SqlCeCommand(sSQL, cn)
        cmdStock.Parameters.Add(New SqlCeParameter("@accountno", MyAccountNo))
        Try

            dr = cmdStock.ExecuteReader()
            'NOW TRANSFER THEM
            Do While dr.Read
                'get the key
                sOnHand = dr("onhandq").ToString

                GoTo FoundOK
            Loop

        Catch se As SqlCeException
            MsgBox(se.Message)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        sOnHand = ""
FoundOK:

        If Not dr Is Nothing Then dr.Close()
        dr = Nothing

        cn.Close()
        cn = Nothing

        Return sOnHand
    End Function

    ''' <summary>
    ''' Opens frmList to pick an item, passing the current input through PickSearch along with the
    ''' STOCK target. gSearchFlag keeps this form from being disposed when frmList takes activation,
    ''' and TimerCheck then waits for a pick.
    ''' </summary>
    Private Sub cmdList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdList.Click

        PickSearch = Trim(txtInput.Text)
        strTarget = "STOCK"
        gSearchFlag = True

        Dim frm As New frmList

        frm.Show()
        frm.TimerShow.Enabled = True

        flagOK = False
        TimerCheck.Enabled = True

    End Sub

    ''' <summary>
    ''' One-shot: the timer turns itself off before searching, so fSearch runs once per pick.
    ''' </summary>
    Private Sub TimerFinder_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerFinder.Tick

        TimerFinder.Enabled = False
        fSearch()

    End Sub

    ''' <summary>
    ''' Polls until flagOK is set; cmdList clears it before starting this timer. It then copies
    ''' PickCode into the input and starts TimerFinder to run the search.
    ''' </summary>
    Private Sub TimerCheck_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerCheck.Tick

        If flagOK Then
            TimerCheck.Enabled = False
            txtInput.Text = PickCode

            TimerFinder.Enabled = True

        End If

    End Sub

    Private Sub txtOnHand_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtOnHand.TextChanged

    End Sub

    Private Sub frmStocktake_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed

    End Sub

    ''' <summary>
    ''' Disposes the form whenever it loses activation, except while a list search started by
    ''' cmdList is in progress.
    ''' </summary>
    Private Sub frmStocktake_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Deactivate
        If gSearchFlag = False Then
            Me.Dispose(True)
        End If

    End Sub

    Private Sub frmStocktake_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Click

        If InputPanel1.Enabled = True Then
            InputPanel1.Enabled = False
        Else
            InputPanel1.Enabled = True
        End If

    End Sub

    Private Sub Panel1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Panel1.GotFocus
    End Sub

    Private Sub SBar1_ParentChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SBar1.ParentChanged

    End Sub

    Private Sub SBar1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SBar1.Click
        If InputPanel1.Enabled = True Then
            InputPanel1.Enabled = False
        Else
            InputPanel1.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' After the user changes location, saves the choice through SaveToInUse and re-reads the
    ''' current item's on-hand count from the new location's table.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged

        If flagLoad Then
            Exit Sub
        End If

        'set the title from the chosen db

        gInUseName = Trim(ComboBox1.Text)

        ' A pending Add was counted against the location left, so it is undone, not saved here.
        If cmdUnDo.Enabled Then cmdUnDo_Click(sender, e)

        SaveToInUse()

        txtOnHand.Text = ReadShopStock(Trim(txtAccountNo.Text))

        txtInput.Focus()

    End Sub
    ''' <summary>
    ''' Replaces the contents of the inused table with a row holding the current location name. When
    ''' both statements succeed, that name is the only row, which GetInUse reads first.
    ''' </summary>
    Private Sub SaveToInUse()

        'must declare the database and recordset
        Dim db As String = "\My Documents\stocktake.sdf"
        Dim cn As New SqlCeConnection("Data Source=" & db)
        Dim cmd As New SqlCeCommand


        'open the db
        cn.Open()

        'clear table "inused"
        Try
            cmd.Connection = cn
            cmd.CommandText = "delete from inused"
            cmd.ExecuteNonQuery()
        Catch se As SqlCeException
            MsgBox(Err.Description)
        Finally

        End Try

        ' Reuses cmd from the delete, which had no parameters, so @name is its only parameter.
        Try
            cmd.CommandText = "INSERT INTO inused values (@name)"
            cmd.Parameters.Add(New SqlCeParameter("@name", Trim(gInUseName)))
            cmd.ExecuteNonQuery()
        Catch se As SqlCeException
            MsgBox(Err.Description)
        Finally

        End Try

        cn.Close()
        cn = Nothing


    End Sub


End Class
