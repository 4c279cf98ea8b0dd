Imports System.IO
Imports System.Data.SqlServerCe

''' <summary>
''' Test helpers: a fresh program run, sample CSV folders, the screens opened as the menu opens
''' them, and reads of the database.
''' </summary>
Module Sample

    Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "stocktake-test")

    ''' <summary>
    ''' inventry.csv in Folder as the file dialog gives it when the user browses to it.
    ''' </summary>
    Public ReadOnly Inventry As String = Folder & "/inventry.csv"

    ''' <summary>
    ''' Module values as a new run of the program has them, no open forms, no database and an
    ''' empty sample folder.
    ''' </summary>
    Sub NewRun()
        Application.SetUnhandledExceptionMode(UnhandledExceptionMode.ThrowException)
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            f.Dispose()
        Next
        Define.gSaveFlag = False
        Define.gNoBarcode = False
        Define.gOneLocation = False
        Define.gInUseName = ""
        Define.gFldName = ""
        File.Delete("\My Documents\stocktake.sdf")
        If Directory.Exists(Folder) Then Directory.Delete(Folder, True)
        Directory.CreateDirectory(Folder)
    End Sub

    Sub WriteCsv(ByVal name As String, ByVal ParamArray lines() As String)
        File.WriteAllLines(Path.Combine(Folder, name), lines)
    End Sub

    ''' <summary>
    ''' Two locations, three stock items and two barcodes.
    ''' </summary>
    Sub WriteSample()
        WriteCsv("location.csv", "Name", "Shop", "Store")
        WriteCsv("inventry.csv", "Account No,Title,Remarks,Retail,Cost", "A100,Pen,Blue ink,2.5,1.25", "B200,Pad,A4,3,1.5", "C300,Cup,Large,4,2")
        WriteCsv("barcode.csv", "Account No,Barcode", "A100,9300001", "C300,9300003")
    End Sub

    ''' <summary>
    ''' Shows the menu, lets open tap a picture or an Edit item on it, and returns the screen that
    ''' opened.
    ''' </summary>
    Function FromMenu(Of T As Form)(ByVal open As Action(Of frmMenu)) As T
        Dim menu As New frmMenu()
        menu.Show()
        open(menu)
        Return Application.OpenForms.OfType(Of T)().Last()
    End Function

    ''' <summary>
    ''' Import on the Data Interface screen, opened from the menu; the replies answer its dialogs
    ''' in turn (Inventry for the file dialog). Returns the dialogs' messages and titles.
    ''' </summary>
    Function Import(ByVal ParamArray replies() As String) As List(Of String)
        Dim screen As frmImport = FromMenu(Of frmImport)(Sub(m) Click(m.PictureBox4))
        Return Answering(Sub() screen.cmdImport.PerformClick(), replies)
    End Function

    ''' <summary>
    ''' A new run with the sample folder imported through the Data Interface screen.
    ''' </summary>
    Sub Imported()
        NewRun()
        WriteSample()
        Import(Inventry)
    End Sub

    ''' <summary>
    ''' Waits for the open pick list to fill, selects its first row and returns the codes it listed.
    ''' </summary>
    Function PickFirst() As List(Of String)
        Dim list As frmList = Application.OpenForms.OfType(Of frmList)().Single()
        Assert.True(PumpUntil(Function() list.DataGrid1.DataSource IsNot Nothing))
        Dim codes As List(Of String) = CType(list.DataGrid1.DataSource, DataTable).Rows.Cast(Of DataRow)().Select(Function(r) r(0).ToString()).ToList()
        list.cmdSelect.PerformClick()
        Assert.True(list.IsDisposed)
        Return codes
    End Function

    ''' <summary>
    ''' The rows the query returns, each as its values joined by commas.
    ''' </summary>
    Function Rows(ByVal sql As String) As List(Of String)
        Dim result As New List(Of String)
        Dim cn As New SqlCeConnection("Data Source=\My Documents\stocktake.sdf")
        cn.Open()
        Dim adapter As New SqlCeDataAdapter With {.SelectCommand = New SqlCeCommand(sql, cn)}
        Dim ds As New DataSet()
        adapter.Fill(ds, "rows")
        cn.Close()
        For Each row As DataRow In ds.Tables("rows").Rows
            result.Add(String.Join(",", row.ItemArray))
        Next
        Return result
    End Function

    Sub Execute(ByVal sql As String)
        Dim cn As New SqlCeConnection("Data Source=\My Documents\stocktake.sdf")
        cn.Open()
        Call New SqlCeCommand(sql, cn).ExecuteNonQuery()
        cn.Close()
    End Sub

End Module
