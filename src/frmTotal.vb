' Combines stock counts from the per-location tables into one total table, shows the result in a
' grid and writes it to a CSV file. One connection field is opened at load and used by every
' method. Button3 empties total and reads each location name, then reads that location's own table
' and passes each row to SaveTotal. SaveTotal uses fSearch to choose between an insert and a
' summed update. GetFldPath then gives the folder for total.csv, and ShowData refreshes the grid.
Imports Microsoft.WindowsCE.Forms
Imports System.Data.SqlServerCe
Imports System.Data.SqlClient
Imports System.Data.Common
Imports System.IO

Partial Public Class frmTotal
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' This connection is shared by all methods. It is opened in the Load handler and closed by
    ''' Button2, so every query here depends on Load having run first.
    ''' </summary>
    Dim db As String = "\My Documents\stocktake.sdf"
    Dim cn As New SqlCeConnection("Data Source=" + db)

    Private Sub frmTotal_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        cn.Open()
        ' Fills the list with trimmed location names. Button3 only uses the list to check that at
        ' least one location exists.
        ListBox1.Items.Clear()

        Dim rdr As SqlCeDataReader
        Dim CmdSQL As New SqlCeCommand("select * from location", cn)
        rdr = CmdSQL.ExecuteReader()
        Dim MyName As String
        While rdr.Read = True
            MyName = rdr("name").ToString
            MyName = Trim(MyName)
            ListBox1.Items.Add(MyName)
        End While
        rdr.Close()
        rdr = Nothing

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Dispose(True)
        cn.Close()
        cn.Dispose()

    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        If ListBox1.Items.Count = 0 Then Exit Sub
        Dim db As String = "\My Documents\stocktake.sdf"
        If Not System.IO.File.Exists(db) Then Exit Sub

        Dim Cmd As New SqlCeCommand()
        Cmd.Connection = cn

        Try
            Cmd.Connection = cn
            ' Emptying total first means a rerun rebuilds the sums from scratch instead of adding
            ' to earlier results. If the delete fails, the merge stops before any location is
            ' read.
            Cmd.CommandText = "delete from total"
            Cmd.ExecuteNonQuery()
        Catch sqlEx As SqlCeException
            MsgBox(Err.Description)
            Exit Sub
        Finally

        End Try

        Cursor.Current = Cursors.WaitCursor

        Dim cmdSQL As SqlCeCommand
        Dim cmd2 As SqlCeCommand
        Dim rdr As SqlCeDataReader
        Dim rdr2 As SqlCeDataReader

        Dim myAccountNo As String
        Dim myTitle As String
        Dim myOnhandq As Integer

        cmdSQL = New SqlCeCommand("select * from location", cn)
        cmd2 = New SqlCeCommand()
        rdr = cmdSQL.ExecuteReader()
        Dim MyName As String

        While rdr.Read = True
            MyName = rdr("name").ToString
            MyName = Trim(MyName)
            ' Each location name is used as a table name, so every location row needs a matching
            ' table with accountno, title and onhandq columns.
            cmd2.CommandText = "select * from " + MyName
            cmd2.Connection = cn
            rdr2 = cmd2.ExecuteReader

            While rdr2.Read = True
                myAccountNo = rdr2("accountno").ToString
                myTitle = rdr2("title").ToString
                ' The onhandq text is converted to Integer here, and SaveTotal's parameter then
                ' widens it to Double.
                myOnhandq = rdr2("onhandq").ToString

                SaveTotal(myAccountNo, myTitle, myOnhandq)
            End While
            rdr2.Close()
        End While
        rdr.Close()
        rdr = Nothing
        rdr2 = Nothing
        ' The CSV goes into the folder stored in the first filepath row. If that table is empty,
        ' GetFldPath returns an empty string and the file name becomes \total.csv.
        gFldName = GetFldPath()
        Dim MyFname As String = gFldName + "\total.csv"
        SaveToTotalFile(MyFname)
        ShowData()
        Cursor.Current = Cursors.Default
    End Sub

    Private Sub ShowData()
        Dim cmd As New SqlCeCommand()
        Dim da As SqlCeDataAdapter
        Dim ds As New DataSet()
        da = New SqlCeDataAdapter()

        ' Because SaveTotal merges repeated account numbers, this query lists each account once,
        ' sorted by account number.
        sSQL = "select accountno,title,onhandq from total ORDER BY accountno ASC"

        Try
            cmd.CommandText = sSQL
            cmd.Connection = cn
            da.SelectCommand = cmd
            da.Fill(ds, "total")
            DataGrid1.DataSource = ds.Tables("total")
            Me.DataGrid1.Visible = True

        Catch sqlEx As SqlCeException
            MsgBox(sqlEx.Message, MsgBoxStyle.Critical, "SQL Error")
        Catch generalEx As Exception
            MsgBox(generalEx.Message, MsgBoxStyle.Critical, "General Error")
        Finally
        End Try

    End Sub

    ''' <summary>
    ''' Returns the name column of the first filepath row only, or an empty string when there are no
    ''' rows. On Error jumps straight to the exit, so a failure returns whatever value was set
    ''' before it.
    ''' </summary>
    Private Function GetFldPath() As String
        GetFldPath = ""
        On Error GoTo eError
        Dim rdrFld As SqlCeDataReader
        Dim cmdFldPath As New SqlCeCommand("select * from filepath", cn)
        rdrFld = cmdFldPath.ExecuteReader
        While rdrFld.Read()
            GetFldPath = rdrFld("name").ToString
            Exit While
        End While
        rdrFld.Close()
        rdrFld = Nothing
        Cursor.Current = Cursors.Default
eError:
        Exit Function
    End Function

    ''' <summary>
    ''' Writes a fixed header line, then one comma-separated line per total row in reader order. A
    ''' database error is shown in a message box and the file keeps the lines already written,
    ''' because the writer is closed after the Try.
    ''' </summary>
    Public Sub SaveToTotalFile(ByVal myFname As String)
        Dim sw As System.IO.StreamWriter
        sw = New System.IO.StreamWriter(myFname)

        ' New file write 1st line (title)
        Dim mAccountNo As String = "Account No"
        Dim mTitle As String = "Title"
        Dim mOnHandQ As String = "Quantity"


        Dim mLine As String
        mLine = mAccountNo + "," + mTitle + "," + mOnHandQ
        sw.WriteLine(mLine)

        Dim MyCmd As SqlCeCommand
        Dim MyRdr As SqlCeDataReader

        sSQL = "select * from total"
        MyCmd = New SqlCeCommand(sSQL, cn)

        Dim nCount As Integer = 0
        Try
            MyRdr = MyCmd.ExecuteReader
            While MyRdr.Read = True
                mAccountNo = MyRdr("accountno").ToString
                mTitle = MyRdr("title").ToString
                mOnHandQ = MyRdr("onhandq").ToString

                mLine = mAccountNo + "," + mTitle + "," + mOnHandQ
                sw.WriteLine(mLine)
                nCount = nCount + 1
            End While
        Catch sqlex As SqlCeException
            MsgBox(sqlex.Message, MsgBoxStyle.Critical, "SQL Error")
        Catch genex As Exception
            MsgBox(genex.Message, MsgBoxStyle.Critical, "General Error")
        End Try
        sw.Close()

    End Sub

    ''' <summary>
    ''' Adds one location row into total. Blank account numbers are skipped. A new account is
    ''' inserted with its quantity, and an existing one is updated to its stored quantity plus this
    ''' one.
    ''' </summary>
    Private Sub SaveTotal(ByVal MyAccountNo As String, ByVal MyTitle As String, ByVal MyOnHand As Double)

        Dim Cmd As New SqlCeCommand()
        Cmd.Connection = cn

        Dim myaccountno1 As String = Trim(MyAccountNo)
        Dim mytitle1 As String = Trim(MyTitle)

        If Trim(myaccountno1) > "" Then

            If fSearch(myaccountno1) = False Then
                Try
                    Cmd.CommandText = "insert into total(accountno,title,onhandq) values (@accountno,@title," + CStr(MyOnHand) + ")"
                    Cmd.Parameters.Add(New SqlCeParameter("@accountno", myaccountno1))
                    Cmd.Parameters.Add(New SqlCeParameter("@title", mytitle1))
                    Cmd.ExecuteNonQuery()
                Catch sqlEx As SqlCeException
                    MsgBox(Err.Description)
                    Exit Sub
                Finally
                End Try
            Else
                ' Depends on fSearch having just loaded this account's stored onhandq into
                ' gOnHandQ. For example, a stored 5 plus an incoming 3 writes 8.
                gOnHandQ = gOnHandQ + MyOnHand
                Try
                    Cmd.Connection = cn
                    Cmd.CommandText = "update total set onhandq = " + CStr(gOnHandQ) + "  where accountno=@accountno"
                    Cmd.Parameters.Add(New SqlCeParameter("@accountno", myaccountno1))

                    Cmd.ExecuteNonQuery()
                Catch sqlEx As SqlCeException
                    MsgBox(Err.Description)

                Finally
                End Try

            End If
        End If
        Cmd = Nothing
    End Sub

    ''' <summary>
    ''' Looks up an account in total and reads only the first matching row. If a row exists, it puts
    ''' that row's onhandq into gOnHandQ and returns True. Otherwise it sets gOnHandQ to 0 and
    ''' returns False, which SaveTotal reads as the insert case.
    ''' </summary>
    Private Function fSearch(ByVal MyInput) As Boolean
        Dim sSql As String = "select * from total where accountno=@accountno"
        Dim Cmd As New SqlCeCommand(sSql, cn)
        Cmd.Parameters.Add(New SqlCeParameter("@accountno", MyInput))

        Dim rdr As SqlCeDataReader
        Try
            rdr = Cmd.ExecuteReader
            While rdr.Read = True
                gOnHandQ = rdr("onhandq").ToString
                fSearch = True
                rdr.Close()
                rdr = Nothing
                Exit Function
            End While
        Catch sqlex As SqlCeException
            MsgBox(sqlex.Message, MsgBoxStyle.Critical, "SQL Error")
        Catch genex As Exception
            MsgBox(genex.Message, MsgBoxStyle.Critical, "General Error")
        End Try
        ' This is reached when no row matched or the query raised an error. Both cases give a zero
        ' quantity and False.
        gOnHandQ = 0
        fSearch = False
        rdr.Close()
        rdr = Nothing

    End Function

End Class
