' Rebuilds a SQL Server Compact stock-take database at \My Documents\stocktake.sdf from CSV files,
' and writes its per-location tables back out as CSV. An import first offers to export the current
' location tables through ExpFile and then recreates the database. It then loads location.csv,
' inventry.csv and barcode.csv from the chosen folder, creates one table per location, and records
' the first location and the folder in the single-row inused and FilePath tables. GetInPath reads
' that folder back when the form loads, and the save button and ExpFile write the exported
' location files there. Each database step opens and closes its own connection, and the steps pass
' state through the Define fields gNoBarcode, gOneLocation, gFldName, gInUseName and gSaveFlag.
Imports System.Data.SqlServerCe
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Environment
Imports System.IO
Imports OpenNETCF.Windows.Forms
Imports System.DirectoryServices
Imports System.Security
Imports Microsoft.WindowsCE.Forms


Public Class frmImport

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click

        ' Disposing the form closes it; nothing is exported or saved on this path.
        Me.Dispose(True)

    End Sub
    ''' <summary>
    ''' Replaces the stock-take database with an empty one. The old file is deleted first, since
    ''' SqlCeEngine.CreateDatabase will not create over an existing file, and then each table and
    ''' index is created. Every statement has its own Try, so a failure is reported and the
    ''' remaining tables are still attempted. The column widths (16 for account numbers, 35 for
    ''' titles and barcodes, 30 for remarks, 80 for names) are the lengths the CSV readers cut
    ''' fields to.
    ''' </summary>
    Sub createDB()
        Dim SQLCn As SqlCeConnection
        Dim SQLCm As SqlCeCommand
        Dim eng As SqlCeEngine

        SQLCn = New SqlCeConnection("Data Source=\My Documents\stocktake.sdf")

        If File.Exists("\My Documents\stocktake.sdf") Then

            File.Delete("\My Documents\stocktake.sdf")
        End If

        eng = New SqlCeEngine("Data Source = \My Documents\stocktake.sdf")
        ' A failure to create or open is swallowed here; the CREATE statements below then fail on
        ' the closed connection and report their own errors.
        Try
            eng.CreateDatabase()
            SQLCn.Open()
        Catch e As Exception
        End Try

        SQLCm = SQLCn.CreateCommand()

        Try
            SQLCm.CommandText = "CREATE TABLE barcode(Accountno nvarchar(16), bcode nvarchar(35))"
            SQLCm.ExecuteNonQuery()

        Catch e As Exception
            MsgBox(Err.Description)
        End Try
        Try
            SQLCm.CommandText = "CREATE index bcode on barcode(bcode asc)"
            SQLCm.ExecuteNonQuery()

        Catch e As Exception
            MsgBox(Err.Description)
        End Try
        Try
            ' newbarcode has the same columns as barcode and is the table SaveToBarcode exports;
            ' the import leaves it empty.
            SQLCm.CommandText = "CREATE TABLE newbarcode(Accountno nvarchar(16), bcode nvarchar(35))"
            SQLCm.ExecuteNonQuery()

        Catch e As Exception
            MsgBox(Err.Description)
        End Try

        Try

            SQLCm.CommandText = "CREATE TABLE inventry(Accountno nvarchar(16), title nvarchar(35),remarks nvarchar(30),onhandq int,  retail money,cost money)"
            SQLCm.ExecuteNonQuery()

        Catch e As Exception
            MsgBox(Err.Description)
        End Try
        Try
            SQLCm.CommandText = "CREATE index accountno on inventry(accountno asc)"
            SQLCm.ExecuteNonQuery()

        Catch e As Exception
            MsgBox(Err.Description)
        End Try
        Try

            SQLCm.CommandText = "CREATE TABLE total(Accountno nvarchar(16), title nvarchar(35),remarks nvarchar(30),onhandq int)"
            SQLCm.ExecuteNonQuery()
        Catch e As Exception
            MsgBox(Err.Description)
        End Try

        Try

            SQLCm.CommandText = "CREATE TABLE summary(name nvarchar(40), stockcnt int)"
            SQLCm.ExecuteNonQuery()
        Catch e As Exception
            MsgBox(Err.Description)
        End Try

        Try

            ' inused and FilePath each hold a single row, replaced at the end of an import by
            ' SaveToInUse and SaveToPath.
            SQLCm.CommandText = "CREATE TABLE inused(name nvarchar(80))"
            SQLCm.ExecuteNonQuery()
        Catch e As Exception
            MsgBox(Err.Description)
        End Try
        Try

            SQLCm.CommandText = "CREATE TABLE FilePath(name nvarchar(80))"
            SQLCm.ExecuteNonQuery()
        Catch e As Exception
            MsgBox(Err.Description)
        End Try
        Try

            ' location gets one name per row from FileLocationRead, and MakeLocationTable turns
            ' each name into a table of its own.
            SQLCm.CommandText = "CREATE TABLE location(name nvarchar(80))"
            SQLCm.ExecuteNonQuery()
        Catch e As Exception
            MsgBox(Err.Description)
        End Try

        SQLCn.Close()
        SQLCn = Nothing

    End Sub

    ''' <summary>
    ''' Reads the last import folder back into Define.gFldName, so exports go to the folder the CSVs
    ''' came from.
    ''' </summary>
    Private Sub frmImport_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Cursor.Current = Cursors.Default
        GetInPath()
    End Sub

    ''' <summary>
    ''' Runs a full import, and the order of steps matters. Existing location tables are exported
    ''' before createDB deletes the file. Locations are loaded before MakeLocationTable and
    ''' SaveToInLocation read them, and the folder is stored last for GetInPath. The import button
    ''' stays disabled afterwards, including when the user stops at one of the prompts.
    ''' </summary>
    Private Sub cmdImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdImport.Click
        Dim response As Integer
        Dim MyPathName As String
        cmdImport.Enabled = False
        ' gSaveFlag is set to True at the end of this handler, so after an import the user is
        ' offered an export before the data is overwritten.
        If Define.gSaveFlag = True Then
            response = MsgBox("Do you want to save existing data", MsgBoxStyle.YesNo, "Smart POS")
            If response = MsgBoxResult.Yes Then
                ExpFile()
            End If
        End If

        Me.Text = "Creating Database........."
        ' The database is recreated before the file dialog, so cancelling the dialog or answering
        ' No below still leaves an empty database.
        createDB()

        If OpenFDg1.ShowDialog() = DialogResult.Cancel Then Exit Sub
        Define.fName = OpenFDg1.FileName
        ' The CSV names are appended to MyPathName with a backslash, so whichever file was picked,
        ' all three files are looked for in that folder.
        MyPathName = FPathName(Define.fName)


        ' inventry.csv is the only file the import cannot do without; the prompts below stand in
        ' for the other two.
        If Not File.Exists(MyPathName + "\inventry.csv") Then
            MsgBox("Cannot find inventry.csv file", MsgBoxStyle.OKOnly, "Smart POS")
            Exit Sub
        End If

        ' Each import decides from the files in its own folder.
        Define.gNoBarcode = False
        Define.gOneLocation = False
        ' Answering Yes sets gNoBarcode, and FileCSVReadBarcode then clears the barcode table
        ' without opening the missing file.
        If Not File.Exists(MyPathName + "\barcode.csv") Then
            response = MsgBox("Cannot find Barcode.csv file, do you want to work without barcode?", MsgBoxStyle.YesNo, "Smart POS")
            If response = MsgBoxResult.No Then Exit Sub
            Define.gNoBarcode = True

        End If

        ' gOneLocation makes FileLocationRead store a single location named Warehouse instead of
        ' reading the file.
        If Not File.Exists(MyPathName + "\location.csv") Then
            response = MsgBox("Cannot find Location.csv file, do you want to work with one location only?", MsgBoxStyle.YesNo, "Smart POS")
            If response = MsgBoxResult.No Then Exit Sub
            Define.gOneLocation = True
        End If


        ' gFldName becomes the export folder used by ExpFile and cmdSave_Click.
        Define.gFldName = MyPathName
        txtSaved.Text = "Import Data........."

        FileLocationRead(MyPathName + "\location.csv")
        FileCSVRead(MyPathName + "\inventry.csv")

        FileCSVReadBarcode(MyPathName + "\barcode.csv")
        MakeLocationTable()
        SaveToInLocation()
        SaveToInUse()
        SaveToPath(MyPathName)
        Define.gSaveFlag = True


    End Sub
    ''' <summary>
    ''' Loads inventry.csv into the inventry table, replacing its rows. The loop reads the next line
    ''' before handling it, so the line fetched before the loop is dropped as a header. Fields are
    ''' split on every comma with no quote handling, and fields after the fifth are ignored. Each
    ''' row is inserted with its own statement on one open connection.
    ''' </summary>
    Sub FileCSVRead(ByVal strFname As String)
        Dim MylogFName As String = "\My Documents\stocktake.sdf"
        Dim MyRRP As String
        Dim MyAccountNo As String
        Dim MyCost As String
        Dim MyTitle As String
        Dim MyRemarks As String


        Dim sLine As String
        Dim s1 As String
        Dim sy() As String
        Dim fp As StreamReader
        Dim sChar As String

        Dim conn As New SqlCeConnection("Data Source=" + MylogFName)


        Dim cmd As New SqlCeCommand
        Dim lCnt As Long
        Dim sSQL As String = "insert into inventry values "
        Dim x As Integer
        Dim A As String

        conn.Open()

        cmd.Connection = conn
        Try
            cmd.Connection = conn
            cmd.CommandText = "delete from inventry"
            cmd.ExecuteNonQuery()
        Catch ex As SqlCeException
            MsgBox(Err.Description)
        Finally

        End Try

        Define.sSQL = ""
        fp = New StreamReader(strFname)

        sLine = fp.ReadLine

        While Not sLine Is Nothing

            ' The count shown lags one row behind because it is displayed before lCnt is
            ' incremented.
            txtSaved.Text = "Stock item imported record count: " & lCnt

            ' At end of file ReadLine returns Nothing, and that pass still runs; Split gives one
            ' empty field, and the blank account number skips the insert before the loop ends.
            sLine = fp.ReadLine
            lCnt = lCnt + 1
            sChar = sLine
            s1 = ","

            ' Fields missing from a short line stay blank rather than keep the line before's.
            MyAccountNo = ""
            MyTitle = ""
            MyRemarks = ""
            MyRRP = ""
            MyCost = ""
            sy = Split(sChar, s1)
            For x = 0 To sy.GetUpperBound(0)
                A = sy(x)

                If Define.IsBadString(A) Then
                    A = GoodString(A)
                End If


                Select Case x
                    Case 0
                        ' Each text field is cut to its column width. For example, an 18-character
                        ' account number keeps its first 16 characters, and Mid returns shorter
                        ' fields whole.
                        MyAccountNo = Mid(A, 1, 16)
                    Case 1
                        MyTitle = Mid(A, 1, 35)
                    Case 2
                        MyRemarks = Mid(A, 1, 30)
                    Case 3
                        MyRRP = A
                    Case 4
                        MyCost = A

                End Select

            Next

            ' A non-numeric price becomes 0 so the number slots in the SQL text always hold a
            ' number. The file writes prices with a point whatever the device's culture, so they
            ' are read and written back in the invariant culture.
            If Not Double.TryParse(MyRRP, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, Nothing) Then MyRRP = "0"
            If Not Double.TryParse(MyCost, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, Nothing) Then MyCost = "0"
            ' Lines with a blank or all-space account number, including empty lines, are not
            ' inserted.
            If Trim(MyAccountNo) > "" Then
                ' Val reads the number the same way in every culture, and Str writes it back with
                ' a point. For example, "12.50" becomes 12.5 and then " 12.5" in the SQL.
                AddRec(MyAccountNo, MyTitle, MyRemarks, Val(MyRRP), Val(MyCost))
                ' AddRec only appends the value tuple to Define.sSQL, so the "insert into inventry
                ' values " prefix is put in front here. Define.sSQL is cleared before the first row
                ' and after each row, so every statement inserts exactly one row.
                Define.sSQL = sSQL + Define.sSQL
                cmd.CommandText = Define.sSQL

                ' An insert failure ends the whole inventory load and the rows after it are not
                ' imported. cmdImport_Click is not told and carries on with the barcodes.
                Try
                    cmd.ExecuteNonQuery()
                Catch ex As SqlCeException
                    MsgBox(Err.Description)
                    fp.Close()
                    cmd.Dispose()
                    conn.Close()
                    Exit Sub
                Finally

                End Try

                Define.sSQL = ""
            End If

        End While

        fp.Close()

        txtSaved.Text = "Process completed"
        cmd.Dispose()
        conn.Close()
        conn.Dispose()
    End Sub
    ''' <summary>
    ''' Appends one value tuple to Define.sSQL in inventry's column order: account, title, remarks,
    ''' onhandq, retail, cost. Single quotes are doubled so the text stays inside its literal, e.g.
    ''' O'Brien becomes 'O''Brien'. onhandq is always written as 0 on import, so a row reads like
    ''' ('A100','Widget','',0, 12.5, 7). If building the text raises an error, Define.sSQL is left
    ''' as it was.
    ''' </summary>
    Private Sub AddRec(ByVal MyAccountNo As String, ByVal MyTitle As String, ByVal MyRemarks As String, ByVal MyRRP As Double, ByVal MyCost As Double)

        On Error GoTo AddRecError
        Define.sSQL = Define.sSQL & "('" & Replace(MyAccountNo, "'", "''") & "','" & Replace(MyTitle, "'", "''") & "','" & Replace(MyRemarks, "'", "''") & "',0," & Str(MyRRP) & "," & Str(MyCost) & ")"
        Exit Sub
AddRecError:
    End Sub
    ''' <summary>
    ''' Loads barcode.csv into the barcode table, replacing its rows. The table is emptied even when
    ''' gNoBarcode is set. Reading works as in FileCSVRead: the first line is skipped as a header,
    ''' the first field is cut to 16 characters and the second to 35, and further fields are
    ''' ignored.
    ''' </summary>
    Sub FileCSVReadBarcode(ByVal strFName As String)
        Dim MylogFName As String = "\My Documents\stocktake.sdf"
        Dim MyAccountNo As String
        Dim MyBcode As String

        Dim sLine As String
        Dim s1 As String
        Dim sy() As String
        Dim fp As StreamReader
        Dim sChar As String

        Dim conn As New SqlCeConnection("Data Source=" + MylogFName)


        Dim cmd As New SqlCeCommand
        Dim lCnt As Long
        Dim x As Integer
        Dim A As String

        conn.Open()

        cmd.Connection = conn
        Try
            cmd.Connection = conn
            cmd.CommandText = "delete from barcode"
            cmd.ExecuteNonQuery()
        Catch ex As SqlCeException
            MsgBox(Err.Description)
        Finally

        End Try


        If Define.gNoBarcode = True Then

        Else
            fp = New StreamReader(strFName)

            sLine = fp.ReadLine

            While Not sLine Is Nothing
                txtSaved.Text = "Barcode processed record count: " & lCnt
                sLine = fp.ReadLine
                lCnt = lCnt + 1
                sChar = sLine
                s1 = ","

                MyAccountNo = ""
                MyBcode = ""
                sy = Split(sChar, s1)
                For x = 0 To sy.GetUpperBound(0)
                    A = sy(x)

                    If Define.IsBadString(A) Then
                        A = GoodString(A)
                    End If


                    Select Case x
                        Case 0
                            MyAccountNo = Mid(A, 1, 16)
                        Case 1
                            MyBcode = Mid(A, 1, 35)
                    End Select
                Next

                ' A line with an account number but no second field inserts an empty barcode.
                If Trim(MyAccountNo) > "" Then
                    Try
                        cmd.CommandText = "INSERT INTO barcode(accountno,bcode) VALUES ('" & Replace(MyAccountNo, "'", "''") & "', '" & Replace(MyBcode, "'", "''") & "')"
                        cmd.ExecuteNonQuery()

                    Catch ex As SqlCeException
                        ' A failed insert closes the file and connection and ends the barcode
                        ' load, so the rows after it are not imported.
                        MsgBox(Err.Description)
                        fp.Close()
                        conn.Close()
                        Exit Sub
                    Finally

                    End Try
                End If
            End While

            fp.Close()
        End If
        cmd.Dispose()
        conn.Close()
        conn = Nothing
        txtSaved.Text = "Process completed"

    End Sub
    ''' <summary>
    ''' Creates one table per row of location, named after the trimmed location name, with the same
    ''' three columns as createInvTbl. Closing brackets are doubled so the name stays one bracketed
    ''' identifier, e.g. Back]Room becomes [Back]]Room]. A name that repeats, or matches an existing
    ''' table such as barcode, makes CREATE fail; the message is shown and the loop goes on.
    ''' </summary>
    Private Sub MakeLocationTable()
        Dim MylogFName As String = "\My Documents\stocktake.sdf"
        Dim conn As New SqlCeConnection("Data Source=" + MylogFName)
        Dim cmd As New SqlCeCommand

        Dim ds As SqlCeCommand
        Dim dataread As SqlCeDataReader


        conn.Open()

        cmd.Connection = conn
        ds = New SqlCeCommand("select * from location", conn)
        dataread = ds.ExecuteReader()

        Dim MyLocationName As String
        While dataread.Read
            MyLocationName = dataread("name").ToString()

            MyLocationName = Trim(MyLocationName)
            Try
                cmd.CommandText = "CREATE TABLE [" + Replace(MyLocationName, "]", "]]") + "](Accountno nvarchar(16),title nvarchar(35),onhandq int)"
                cmd.ExecuteNonQuery()
            Catch e As Exception
                MsgBox(Err.Description)
            End Try
        End While


        dataread = Nothing
        conn.Close()
        conn = Nothing

    End Sub
    ''' <summary>
    ''' Sets Define.gInUseName to the first location name, trimmed, and reads no further rows. With
    ''' no locations, or on any error (which jumps to the end), gInUseName keeps its previous value.
    ''' </summary>
    Private Sub SaveToInLocation()
        Dim MylogFName As String = "\My Documents\stocktake.sdf"
        Dim conn As SqlCeConnection
        Dim cmd As SqlCeCommand
        Dim ds As SqlCeCommand
        Dim dataread As SqlCeDataReader


        On Error GoTo NoLocation
        If Not File.Exists(MylogFName) Then
            Exit Sub
        End If
        conn = New SqlCeConnection("Data Source=" + MylogFName)
        cmd = New SqlCeCommand
        conn.Open()

        cmd.Connection = conn

        ds = New SqlCeCommand("select * from location", conn)
        dataread = ds.ExecuteReader()

        Dim MyLocationName As String
        While dataread.Read
            MyLocationName = CStr(dataread("name"))

            MyLocationName = Trim(MyLocationName)
            Define.gInUseName = MyLocationName
            Exit While

        End While
        dataread = Nothing
        conn.Close()
        conn = Nothing
NoLocation:


    End Sub

    ''' <summary>
    ''' Creates one location-shaped table for the trimmed name, with brackets escaped as in
    ''' MakeLocationTable; a failure is shown in a message box.
    ''' </summary>
    Sub createInvTbl(ByVal MyTableName As String)

        MyTableName = Trim(MyTableName)

        Dim SQLCn As SqlCeConnection = New SqlCeConnection("Data Source=\My Documents\stocktake.sdf")
        SQLCn.Open()
        Dim SQLCm As SqlCeCommand = SQLCn.CreateCommand()
        Try
            SQLCm.CommandText = "CREATE TABLE [" + Replace(MyTableName, "]", "]]") + "](Accountno nvarchar(16),title nvarchar(35),onhandq int)"
            SQLCm.ExecuteNonQuery()
        Catch e As Exception
            MsgBox(Err.Description)
        End Try
        SQLCn.Close()
        SQLCn = Nothing
    End Sub

    ''' <summary>
    ''' Exports every location table to its own CSV file. Names are first gathered into ListBox1 and
    ''' the connection is closed, and then SaveToFile opens its own connection for each table. Files
    ''' are named &lt;location&gt;.csv and go to gFldName, or to \My Documents when no folder is
    ''' known.
    ''' </summary>
    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        Dim MylogFName As String
        Dim conn As SqlCeConnection
        Dim cmd As SqlCeCommand
        Dim ds As SqlCeCommand
        Dim dataread As SqlCeDataReader
        Dim myFname As String
        Dim i As Integer
        Dim ub As Object
        Dim MyLocationName As String

        If Not File.Exists("\My Documents\stocktake.sdf") Then

            Exit Sub
        End If
        cmdImport.Enabled = False
        MylogFName = "\My Documents\stocktake.sdf"


        conn = New SqlCeConnection("Data Source=" + MylogFName)
        cmd = New SqlCeCommand
        conn.Open()

        cmd.Connection = conn
        ds = New SqlCeCommand("select * from location", conn)
        dataread = ds.ExecuteReader()
        ListBox1.Items.Clear()
        While dataread.Read
            MyLocationName = dataread("name").ToString()
            MyLocationName = Trim(MyLocationName)
            ListBox1.Items.Add(MyLocationName)
        End While

        dataread = Nothing

        conn.Close()
        conn = Nothing


        ' With no locations ub is -1 and the loop does not run.
        ub = ListBox1.Items.Count - 1
        For i = 0 To ub
            MyLocationName = ListBox1.Items(i).ToString()
            MyLocationName = Trim(MyLocationName)
            ' Names containing a path separator are skipped, so files are written only directly in
            ' the target folder.
            If IsPlainFileName(MyLocationName) Then
                If Trim(Define.gFldName) = "" Then
                    myFname = "\My Documents\" & MyLocationName & ".csv"
                Else
                    ' gFldName is joined with a backslash, so it is expected to have no trailing
                    ' one.
                    myFname = Define.gFldName + "\" + MyLocationName + ".csv"
                End If

                SaveToFile(myFname, MyLocationName)
            End If


        Next
    End Sub
    ''' <summary>
    ''' Writes one location table to myFname as CSV, overwriting any existing file. The header line
    ''' "Account No,Title,Quantity" comes first, then one line per row with the stored values
    ''' unquoted. A read error is shown, and the file keeps the lines already written. The save
    ''' button is disabled once a file is finished.
    ''' </summary>
    Sub SaveToFile(ByVal myFname As String, ByVal MyDBName As String)
        Dim MylogFName As String
        Dim conn As SqlCeConnection
        Dim ds As SqlCeCommand
        Dim dataread As SqlCeDataReader

        Dim acnum As String
        Dim sTitle As String
        Dim sQty As String

        Dim myStr As String
        Dim cnt As Integer

        MyDBName = Trim(MyDBName)
        Dim myWriter As New StreamWriter(myFname)

        acnum = "Account No" ' separate
        sTitle = "Title" ' separate
        sQty = "Quantity" ' separate

        myStr = acnum + "," + sTitle + "," + sQty
        myWriter.WriteLine(myStr)

        Cursor.Current = Cursors.WaitCursor
        txtSaved.Text = "Initialising database...."
        Cursor.Current = Cursors.WaitCursor

        If Not File.Exists("\My Documents\stocktake.sdf") Then
            Exit Sub
        End If
        MylogFName = "\My Documents\stocktake.sdf"
        conn = New SqlCeConnection("Data Source=" + MylogFName)
        conn.Open()
        ' The table name is escaped the same way as when MakeLocationTable created it, so the
        ' select finds that table.
        sSQL = "select * from [" & Replace(MyDBName, "]", "]]") & "]"
        ds = New SqlCeCommand(sSQL, conn)
        cnt = 0

        Try
            dataread = ds.ExecuteReader()

            While dataread.Read
                acnum = dataread("accountno").ToString()
                sTitle = dataread("title").ToString()
                sQty = dataread("onhandq").ToString()


                myStr = acnum + "," + sTitle + "," + sQty
                myWriter.WriteLine(myStr)

                cnt = cnt + 1
                txtSaved.Text = Trim(CStr(cnt))
            End While
        Catch myException As SqlCeException
            MsgBox(myException.Message, MsgBoxStyle.Critical, "SQL Error")
        Catch myException As Exception
            MsgBox(myException.Message, MsgBoxStyle.Critical, "General Error")
        End Try


        myWriter.Close()
        Cursor.Current = Cursors.Default()
        cmdSave.Enabled = False
        conn.Close()
        conn = Nothing
        Cursor.Current = Cursors.Default()

        txtSaved.Text = "Database restored to " + myFname


    End Sub

    ''' <summary>
    ''' Writes the newbarcode table to myFname as CSV under the header "Account No,Barcode", using
    ''' the same steps as SaveToFile.
    ''' </summary>
    Sub SaveToBarcode(ByVal myFname As String)
        Dim MylogFName As String
        Dim conn As SqlCeConnection
        Dim ds As SqlCeCommand
        Dim dataread As SqlCeDataReader

        Dim acnum As String
        Dim barcode As String
        Dim myStr As String
        Dim cnt As Integer

        Dim myWriter As New StreamWriter(myFname)

        acnum = "Account No" ' separate
        barcode = "Barcode" ' separate

        myStr = acnum + "," + barcode
        myWriter.WriteLine(myStr)

        Cursor.Current = Cursors.WaitCursor
        txtSaved.Text = "Initialising database...."
        Cursor.Current = Cursors.WaitCursor

        If Not File.Exists("\My Documents\stocktake.sdf") Then
            Exit Sub
        End If
        MylogFName = "\My Documents\stocktake.sdf"
        conn = New SqlCeConnection("Data Source=" + MylogFName)
        conn.Open()
        sSQL = "select * from newbarcode"
        ds = New SqlCeCommand(sSQL, conn)
        cnt = 0

        Try
            dataread = ds.ExecuteReader()

            While dataread.Read
                acnum = dataread("accountno").ToString()
                barcode = dataread("bcode").ToString()
                myStr = acnum + "," + barcode
                myWriter.WriteLine(myStr)

                cnt = cnt + 1
                txtSaved.Text = Trim(CStr(cnt))
            End While
        Catch myException As SqlCeException
            MsgBox(myException.Message, MsgBoxStyle.Critical, "SQL Error")
        Catch myException As Exception
            MsgBox(myException.Message, MsgBoxStyle.Critical, "General Error")
        End Try


        myWriter.Close()
        Cursor.Current = Cursors.Default()
        cmdSave.Enabled = False
        conn.Close()
        conn = Nothing
        Cursor.Current = Cursors.Default()

        txtSaved.Text = "Database restored to " + myFname
    End Sub

    ''' <summary>
    ''' Define.gFilePath is joined to the file name with no separator, so it must end with a
    ''' backslash for newbarcode.csv to land inside that folder.
    ''' </summary>
    Private Sub SaveData()

        SaveToBarcode((Define.gFilePath & "newbarcode.csv"))

    End Sub
    ''' <summary>
    ''' Opens the totals form without waiting for it to close, and disables the import button.
    ''' </summary>
    Private Sub cmdTotal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTotal.Click
        Dim frm As frmTotal
        cmdImport.Enabled = False
        frm = New frmTotal
        frm.Show()
    End Sub
    ''' <summary>
    ''' Replaces the rows of the location table. In one-location mode a single Warehouse row is
    ''' stored and the file is never opened. Otherwise the first line is skipped as a header and
    ''' each later line goes to SaveToLocationDbf. The final Nothing from ReadLine is also passed
    ''' and yields a blank name, which is not inserted.
    ''' </summary>
    Sub FileLocationRead(ByVal strFname As String)
        Dim MylogFName As String = "\My Documents\stocktake.sdf"


        Dim sLine As String
        Dim fp As StreamReader

        Dim conn As New SqlCeConnection("Data Source=" + MylogFName)


        Dim cmd As New SqlCeCommand
        Dim lCnt As Long
        conn.Open()

        cmd.Connection = conn
        Try
            cmd.Connection = conn
            cmd.CommandText = "delete from location"
            cmd.ExecuteNonQuery()
        Catch ex As SqlCeException
            MsgBox(Err.Description)
        Finally

        End Try

        ' The connection is closed before the inserts because SaveToLocationDbf opens its own
        ' connection for each line.
        cmd.Dispose()
        conn.Close()
        conn = Nothing

        If Define.gOneLocation = True Then
            SaveToLocationDbf("Warehouse")

        Else
            fp = New StreamReader(strFname)

            sLine = fp.ReadLine
            While Not sLine Is Nothing
                txtSaved.Text = "Processed record count: " & lCnt
                sLine = fp.ReadLine
                lCnt = lCnt + 1
                SaveToLocationDbf(sLine)

            End While
            fp.Close()
        End If
        txtSaved.Text = "Process completed"


    End Sub
    ''' <summary>
    ''' Inserts the first comma-separated field of one line as a location row, cut to 80 characters
    ''' to fit location.name; other fields are ignored. Blank names are skipped. Each call opens and
    ''' closes its own connection.
    ''' </summary>
    Sub SaveToLocationDbf(ByVal sChar As String)
        Dim MylogFName As String = "\My Documents\stocktake.sdf"
        Dim myFldName As String

        Dim sy() As String
        Dim i As Integer
        Dim s1, s2 As String
        Dim conn As New SqlCeConnection("Data Source=" + MylogFName)


        Dim cmd As New SqlCeCommand
        conn.Open()

        cmd.Connection = conn
        s1 = ","

        sy = Split(sChar, s1)
        For i = 0 To sy.GetUpperBound(0)
            s2 = sy(i)
            If Define.IsBadString(s2) Then
                s2 = GoodString(s2)
            End If

            Select Case i
                Case 0
                    myFldName = Mid(s2, 1, 80)

                Case 1
                Case 2

            End Select

        Next
        If Trim(myFldName) > "" Then

            Try
                cmd.CommandText = "INSERT INTO location(name) VALUES ('" & Replace(myFldName, "'", "''") & "')"
                cmd.ExecuteNonQuery()

            Catch ex As SqlCeException
                MsgBox(Err.Description)
                conn.Close()
                Exit Sub
            Finally

            End Try
        End If
        cmd.Dispose()
        conn.Close()
        conn = Nothing

    End Sub
    ''' <summary>
    ''' Builds inventry with an extra updated column. On a database made by createDB the inventry
    ''' table already exists, so this CREATE fails and its error is shown.
    ''' </summary>
    Private Sub CreateStockTable()
        Dim MylogFName As String = "\My Documents\stocktake.sdf"

        Dim conn As New SqlCeConnection("Data Source=" + MylogFName)


        Dim cmd As New SqlCeCommand

        conn.Open()

        cmd.Connection = conn

        Dim SQLCm As SqlCeCommand = conn.CreateCommand()
        Try
            SQLCm.CommandText = "CREATE TABLE inventry(Accountno nvarchar(16), title nvarchar(35),remarks nvarchar(30),onhandq int,  retail money,cost money, updated int)"
            SQLCm.ExecuteNonQuery()
        Catch e As Exception
            MsgBox(Err.Description)
        End Try
        conn.Close()
        conn = Nothing



    End Sub
    ''' <summary>
    ''' Replaces the single row of inused with the trimmed Define.gInUseName that SaveToInLocation
    ''' chose.
    ''' </summary>
    Private Sub SaveToInUse()
        Dim MylogFName As String = "\My Documents\stocktake.sdf"
        Dim conn As New SqlCeConnection("Data Source=" + MylogFName)
        Dim cmd As New SqlCeCommand


        conn.Open()

        Try
            cmd.Connection = conn
            cmd.CommandText = "delete from inused"
            cmd.ExecuteNonQuery()
        Catch sqlException As System.Data.SqlServerCe.SqlCeException
            MsgBox(Err.Description)
        Finally

        End Try

        ' gFldName is trimmed and cut to 80 characters in place, so later exports in this session
        ' build their paths from the shortened value.
        Define.gFldName = Trim(Mid(Define.gFldName, 1, 80))

        Try
            cmd.CommandText = "INSERT INTO inused values ('" & Replace(Trim(Define.gInUseName), "'", "''") & "')"
            cmd.ExecuteNonQuery()


        Catch sqlException As System.Data.SqlServerCe.SqlCeException
            MsgBox(Err.Description)
        Finally

        End Try
        conn.Close()
        conn = Nothing
    End Sub
    ''' <summary>
    ''' Replaces the single FilePath row with the import folder, trimmed and cut to 80 characters to
    ''' fit the column, for GetInPath to read on the next load. A longer path is stored cut off, and
    ''' that cut value is what GetInPath restores. The parameter is untyped, so it arrives as Object
    ''' and Mid turns it into a string.
    ''' </summary>
    Private Sub SaveToPath(ByVal MyPathName)
        Dim MylogFName As String = "\My Documents\stocktake.sdf"
        Dim conn As New SqlCeConnection("Data Source=" + MylogFName)
        Dim cmd As New SqlCeCommand


        conn.Open()

        Try
            cmd.Connection = conn
            cmd.CommandText = "delete from filepath"
            cmd.ExecuteNonQuery()
        Catch sqlException As System.Data.SqlServerCe.SqlCeException
            MsgBox(Err.Description)
        Finally

        End Try

        MyPathName = Trim(Mid(MyPathName, 1, 80))

        Try
            cmd.CommandText = "INSERT INTO filepath values ('" & Replace(MyPathName, "'", "''") & "')"
            cmd.ExecuteNonQuery()


        Catch sqlException As System.Data.SqlServerCe.SqlCeException
            MsgBox(Err.Description)
        Finally

        End Try
        conn.Close()
        conn = Nothing
    End Sub
    ''' <summary>
    ''' Reads the first FilePath row into Define.gFldName. If the database file is missing, or any
    ''' step raises an error, control jumps to the end and gFldName is left unchanged.
    ''' </summary>
    Private Sub GetInPath()
        Dim MylogFName As String
        Dim conn As SqlCeConnection
        Dim cmd As SqlCeCommand
        Dim dataread As SqlCeDataReader
        On Error GoTo NoFile

        If Not File.Exists("\My Documents\stocktake.sdf") Then
            Exit Sub
        End If

        MylogFName = "\My Documents\stocktake.sdf"


        conn = New SqlCeConnection("Data Source=" + MylogFName)
        conn.ConnectionString = "Data Source=" + MylogFName
        conn.Open()
        cmd = New SqlCeCommand("select * from filepath", conn)
        dataread = cmd.ExecuteReader()
        While dataread.Read

            Define.gFldName = CStr(dataread("name"))
            Exit While
        End While
        conn.Close()
        dataread = Nothing

        Cursor.Current = Cursors.Default()


NoFile:
    End Sub
    ''' <summary>
    ''' Exports each location table through SaveToFile, as cmdSave_Click does. It is called from the
    ''' import handler before createDB deletes the database, so the counts are written out first.
    ''' Unlike cmdSave_Click, it does not disable the import button.
    ''' </summary>
    Sub ExpFile()


        Dim MylogFName As String
        Dim conn As SqlCeConnection
        Dim cmd As SqlCeCommand
        Dim ds As SqlCeCommand
        Dim dataread As SqlCeDataReader
        Dim i As Integer
        Dim ub As Integer
        Dim MyLocationName As String
        Dim myFname As String

        If Not File.Exists("\My Documents\stocktake.sdf") Then
            Exit Sub
        End If

        MylogFName = "\My Documents\stocktake.sdf"


        conn = New SqlCeConnection("Data Source=" + MylogFName)
        cmd = New SqlCeCommand
        conn.Open()

        cmd.Connection = conn
        ds = New SqlCeCommand("select * from location", conn)
        dataread = ds.ExecuteReader()
        ListBox1.Items.Clear()
        While dataread.Read
            MyLocationName = dataread("name").ToString()
            MyLocationName = Trim(MyLocationName)
            ListBox1.Items.Add(MyLocationName)
        End While

        dataread = Nothing

        conn.Close()
        conn = Nothing


        ub = ListBox1.Items.Count - 1
        For i = 0 To ub
            MyLocationName = ListBox1.Items(i).ToString()
            If IsPlainFileName(MyLocationName) Then
                If Trim(Define.gFldName) = "" Then
                    myFname = "\My Documents\" & MyLocationName & ".csv"
                Else
                    myFname = Define.gFldName + "\" + MyLocationName + ".csv"
                End If
                SaveToFile(myFname, MyLocationName)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns True when the name has no directory part. Path.GetFileName keeps only what follows
    ''' the last separator, so "Aisle 3" passes, while "Shop\Front" gives "Front" and fails. Names
    ''' that make the call throw ArgumentException count as not plain.
    ''' </summary>
    Private Function IsPlainFileName(ByVal sName As String) As Boolean
        Try
            Return Path.GetFileName(sName) = sName
        Catch ex As ArgumentException
            Return False
        End Try
    End Function

End Class
