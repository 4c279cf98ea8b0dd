Imports System.IO

Public Class DataInterfaceTests

    ''' <summary>
    ''' Reads a file written into the sample Folder as whole lines, so an export check covers the
    ''' header line as well as the rows.
    ''' </summary>
    Private Shared Function Lines(ByVal name As String) As String()
        Return File.ReadAllLines(Path.Combine(Folder, name))
    End Function

    <Fact>
    Public Sub ImportLoadsTheFolderPickedInTheDialog()
        NewRun()
        WriteSample()
        ' The B200 line has no barcode field, and the check below expects it imported with a blank
        ' barcode rather than skipped.
        WriteCsv("barcode.csv", "Account No,Barcode", "A100,9300001", "B200", "C300,9300003")

        ' The only dialog is the file dialog, which the reply Inventry answers. Both barcode.csv
        ' and location.csv exist, so neither missing-file question is asked.
        Assert.Equal({"Open"}, Import(Inventry))

        ' Each stored row has a 0 inserted as its fourth value, before retail and cost. For
        ' example, the CSV line "A100,Pen,Blue ink,2.5,1.25" is stored as "A100,Pen,Blue
        ' ink,0,2.5,1.25".
        Assert.Equal({"A100,Pen,Blue ink,0,2.5,1.25", "B200,Pad,A4,0,3,1.5", "C300,Cup,Large,0,4,2"}, Rows("select * from inventry order by accountno"))
        Assert.Equal({"A100,9300001", "B200,", "C300,9300003"}, Rows("select * from barcode order by accountno"))
        ' Each name after the header line of location.csv becomes a row of location and gets a
        ' table of its own, which starts empty.
        Assert.Equal({"Shop", "Store"}, Rows("select * from location"))
        Assert.Empty(Rows("select * from [Store]"))
        ' inused holds only the first location. filepath holds the import folder, which the export
        ' test further down reads back in a new run.
        Assert.Equal({"Shop"}, Rows("select * from inused"))
        Assert.Equal({Folder}, Rows("select * from filepath"))
    End Sub

    ''' <summary>
    ''' The first line is a header, a blank account number skips the line, the flagged characters
    ''' become X, a price that is not a number becomes 0 and fields missing from a short line are
    ''' blank. Without location.csv and barcode.csv, when the user agrees, there is one Warehouse
    ''' location and no barcodes.
    ''' </summary>
    <Fact>
    Public Sub ImportRulesAndMissingFiles()
        NewRun()
        ' The first line is dropped as a header even though it looks like data. The ",No code"
        ' line is dropped because its account number is blank.
        WriteCsv("inventry.csv", "A000,Header,Line,1,1", "A'1,Pen#2,50%,x,1", ",No code,,1,1", "B@2,Cup,$,2,y", "C3,Mug")

        ' The replies are used in order: the file path for the dialog, then Yes to the barcode
        ' question and Yes to the location question, which come in that order.
        Assert.Equal({"Open", "Cannot find Barcode.csv file, do you want to work without barcode?", "Cannot find Location.csv file, do you want to work with one location only?"}, Import(Inventry, "Yes", "Yes"))

        ' Worked example: "B@2,Cup,$,2,y" is stored as BX2,Cup,X,0,2,0. Here @ and $ become X, the
        ' retail value 2 is kept, and the cost y becomes 0.
        Assert.Equal({"AX1,PenX2,50X,0,0,1", "BX2,Cup,X,0,2,0", "C3,Mug,,0,0,0"}, Rows("select * from inventry order by accountno"))
        Assert.Equal({"Warehouse"}, Rows("select * from location"))
        Assert.Empty(Rows("select * from [Warehouse]"))
        Assert.Empty(Rows("select * from barcode"))
    End Sub

    ''' <summary>
    ''' Agreeing to go on without barcode.csv and location.csv holds for that import only: a later
    ''' import in the same run reads them from its folder.
    ''' </summary>
    <Fact>
    Public Sub ImportAfterAnImportWithoutBarcodeAndLocationReadsThem()
        NewRun()
        WriteCsv("inventry.csv", "Account No,Title", "A100,Pen")
        ' The first import agrees to both missing-file questions. WriteSample then supplies the
        ' files before the second import.
        Import(Inventry, "Yes", "Yes")
        WriteSample()

        ' Because data exists, the import first offers to save it. No further questions follow,
        ' which shows the earlier Yes answers did not carry over.
        Assert.Equal({"Do you want to save existing data", "Open"}, Import("No", Inventry))

        Assert.Equal({"Shop", "Store"}, Rows("select * from location"))
        Assert.Empty(Rows("select * from [Shop]"))
        Assert.Empty(Rows("select * from [Store]"))
        ' Barcodes come from the newly written barcode.csv. B200 has none in the sample.
        Assert.Equal({"A100,9300001", "C300,9300003"}, Rows("select * from barcode order by accountno"))
    End Sub

    ''' <summary>
    ''' The file's prices have a point for decimals, also on a device whose culture writes a comma.
    ''' </summary>
    <Fact>
    Public Sub ImportReadsPricesAlikeInACommaCulture()
        NewRun()
        WriteSample()
        ' The culture is restored in Finally so that a failing import does not leave de-DE on the
        ' test thread for later tests.
        Dim culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
        Try
            Import(Inventry)
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try

        ' A de-DE parse reads "2.5" as 25, so 2.5 and 1.25 here show that the point is read as a
        ' decimal separator.
        Assert.Equal({"2.5,1.25", "3,1.5", "4,2"}, Rows("select retail, cost from inventry order by accountno"))
    End Sub

    <Fact>
    Public Sub SecondImportOffersToExportTheCountsFirst()
        NewRun()
        WriteSample()
        Import(Inventry)
        ' The count is written straight into the location table, in the order account number,
        ' title, quantity.
        Execute("insert into [Shop] values ('A100', 'Pen', 7)")

        ' Answering Yes exports the counts before reloading, so Shop.csv holds the 7 while the new
        ' Shop table starts empty.
        Assert.Equal({"Do you want to save existing data", "Open"}, Import("Yes", Inventry))

        Assert.Equal({"Account No,Title,Quantity", "A100,Pen,7"}, Lines("Shop.csv"))
        Assert.Empty(Rows("select * from [Shop]"))
    End Sub

    <Fact>
    Public Sub ExportWritesEachLocationsCounts()
        NewRun()
        WriteSample()
        Import(Inventry)
        Execute("insert into [Shop] values ('A100', 'Pen', 7)")
        Execute("insert into [Store] values ('C300', 'Cup', 2)")

        ' The Data Interface screen is opened again from the menu. Its Save exports without asking
        ' any question.
        FromMenu(Of frmImport)(Sub(m) Click(m.PictureBox4)).cmdSave.PerformClick()

        Assert.Equal({"Account No,Title,Quantity", "A100,Pen,7"}, Lines("Shop.csv"))
        Assert.Equal({"Account No,Title,Quantity", "C300,Cup,2"}, Lines("Store.csv"))
    End Sub

    ''' <summary>
    ''' A new run exports into the folder recorded at import; a location whose name is not a plain
    ''' file name is not written.
    ''' </summary>
    <Fact>
    Public Sub ExportInANewRunUsesTheRecordedFolderAndSkipsPathNames()
        NewRun()
        WriteCsv("location.csv", "Name", "Shop", "..\Bay")
        WriteCsv("inventry.csv", "Account No,Title", "A100,Pen")
        Import(Inventry, "Yes")
        ' The bracketed name reaches SQLite as a quoted identifier, so a table name containing
        ' dots and a backslash works.
        Execute("insert into [..\Bay] values ('A100', 'Pen', 1)")
        ' Clearing the module value acts as a new run, so the export has to take the folder from
        ' the filepath table.
        Define.gFldName = ""

        FromMenu(Of frmImport)(Sub(m) Click(m.PictureBox4)).cmdSave.PerformClick()

        Assert.Equal({"Account No,Title,Quantity"}, Lines("Shop.csv"))
        ' Only Shop.csv was added to Folder. Nothing was written for "..\Bay" inside the folder.
        Assert.Equal({"Shop.csv", "inventry.csv", "location.csv"}, Directory.GetFiles(Folder).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f, StringComparer.Ordinal))
        ' "..\Bay" taken relative to Folder would land in the temp folder, so that file must not
        ' exist there either.
        Assert.False(File.Exists(Path.Combine(Path.GetTempPath(), "Bay.csv")))
    End Sub

    <Fact>
    Public Sub ExportWithNoRecordedFolderWritesIntoMyDocuments()
        NewRun()
        ' The file is removed first so that a file left from an earlier test cannot satisfy the
        ' check.
        File.Delete("\My Documents\Counter.csv")
        Dim screen As frmImport = FromMenu(Of frmImport)(Sub(m) Click(m.PictureBox4))
        ' The screen's own methods build the database, the location and its table without any
        ' import, so no folder is recorded.
        screen.createDB()
        screen.SaveToLocationDbf("Counter")
        screen.createInvTbl("Counter")
        Execute("insert into [Counter] values ('A100', 'Pen', 3)")

        screen.cmdSave.PerformClick()

        Assert.Equal({"Account No,Title,Quantity", "A100,Pen,3"}, File.ReadAllLines("\My Documents\Counter.csv"))
    End Sub

    ''' <summary>
    ''' Sets up A100 counted as 7 in Shop and 5 in Store, C300 as 2 in Store, and B200 counted
    ''' nowhere. Returns the Total screen that opened.
    ''' </summary>
    Private Shared Function CountedTotal() As frmTotal
        NewRun()
        WriteSample()
        Import(Inventry)
        Execute("insert into [Shop] values ('A100', 'Pen', 7)")
        Execute("insert into [Store] values ('A100', 'Pen', 5)")
        Execute("insert into [Store] values ('C300', 'Cup', 2)")
        FromMenu(Of frmImport)(Sub(m) Click(m.PictureBox4)).cmdTotal.PerformClick()
        Return Application.OpenForms.OfType(Of frmTotal)().Last()
    End Function

    <Fact>
    Public Sub TotalAddsEveryLocationsCountsPerItem()
        Dim screen As frmTotal = CountedTotal()

        screen.Button3.PerformClick()

        ' A100 sums to 7+5=12. B200, counted in no location, is left out of total rather than
        ' listed with 0.
        Assert.Equal({"A100,Pen,12", "C300,Cup,2"}, Rows("select accountno, title, onhandq from total order by accountno"))
        Assert.Equal({"Account No,Title,Quantity", "A100,Pen,12", "C300,Cup,2"}, Lines("total.csv"))
        Assert.True(screen.DataGrid1.Visible)
        Assert.Equal(2, CType(screen.DataGrid1.DataSource, DataTable).Rows.Count)
        screen.Button2.PerformClick()
        Assert.True(screen.IsDisposed)
    End Sub

    <Fact>
    Public Sub TotalProcessedTwiceDoesNotAddOntoTheFirst()
        Dim screen As frmTotal = CountedTotal()

        screen.Button3.PerformClick()
        ' Processing again rebuilds the totals from the location tables, so A100 stays at 12 and
        ' does not become 24.
        screen.Button3.PerformClick()

        Assert.Equal({"A100,Pen,12", "C300,Cup,2"}, Rows("select accountno, title, onhandq from total order by accountno"))
    End Sub

End Class
