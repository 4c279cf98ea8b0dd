Public Class EnquiryTests

    ''' <summary>
    ''' The item's details with its stock summed over every location; ? lists the locations and
    ''' Return closes that list; a code not found clears the cost with the rest.
    ''' </summary>
    <Fact>
    Public Sub InventoryShowsTheItemAndItsStockOverAllLocations()
        Imported()
        Execute("insert into [Shop] values ('A100', 'Pen', 7)")
        Execute("insert into [Store] values ('A100', 'Pen', 5)")
        Dim screen As frmInventry = FromMenu(Of frmInventry)(Sub(m) Click(m.PictureBox2))

        screen.txtInput.Text = "9300001"
        screen.cmdGo.PerformClick()

        Assert.Equal({"A100", "Pen", "Blue ink", "2.5", "1.25", "12"}, {screen.txtAccountNo.Text, screen.txtTitle.Text, screen.txtRemarks.Text, screen.txtPrice1.Text, screen.txtCost.Text, screen.txtOnHand.Text})
        screen.cmdSum.PerformClick()
        Dim summary As frmSummary = Application.OpenForms.OfType(Of frmSummary)().Single()
        Assert.Equal({"Shop,7", "Store,5"}, CType(summary.DataGrid1.DataSource, DataTable).Rows.Cast(Of DataRow)().Select(Function(r) String.Join(",", r.ItemArray)))
        summary.Button1.PerformClick()
        Assert.True(summary.IsDisposed)
        Assert.False(screen.IsDisposed)
        screen.txtInput.Text = "Z999"
        screen.cmdGo.PerformClick()
        Assert.Equal({"No Record In File", ""}, {screen.txtTitle.Text.Trim(), screen.txtCost.Text})
    End Sub

    <Fact>
    Public Sub InventoryDelRemovesTheLastCharacter()
        Imported()
        Dim screen As frmInventry = FromMenu(Of frmInventry)(Sub(m) Click(m.PictureBox2))
        screen.Button1.PerformClick()
        screen.Button2.PerformClick()
        screen.Button3.PerformClick()

        screen.Button14.PerformClick()

        Assert.Equal("12", screen.txtInput.Text)
        screen.txtInput.Text = "  "
        screen.Button14.PerformClick()
        Assert.Equal("", screen.txtInput.Text.Trim())
    End Sub

    ''' <summary>
    ''' A lookup that fails shows the database's error, and the screen goes on: Inventory without
    ''' the barcode table still finds the stock code, New Barcode without inventry finds nothing.
    ''' </summary>
    <Fact>
    Public Sub FailedLookupsShowTheErrorAndTheScreenGoesOn()
        Imported()
        Execute("drop table barcode")
        Dim inventory As frmInventry = FromMenu(Of frmInventry)(Sub(m) Click(m.PictureBox2))
        inventory.txtInput.Text = "A100"
        Assert.Contains("no such table: barcode", Assert.Single(Answering(Sub() inventory.cmdGo.PerformClick(), "OK")))
        Assert.Equal("Pen", inventory.txtTitle.Text)

        Execute("drop table inventry")
        Dim barcode As frmNewBarcode = FromMenu(Of frmNewBarcode)(Sub(m) Click(m.PictureBox3))
        barcode.txtInput.Text = "A100"
        Assert.Single(Answering(Sub() barcode.cmdGo.PerformClick(), "OK"))
        Assert.Equal("No Record In File", barcode.txtTitle.Text.Trim())
    End Sub

    ''' <summary>
    ''' Save stores the barcode once, and Add takes one only for a stock code that a search found.
    ''' </summary>
    <Fact>
    Public Sub NewBarcodeIsSavedForAPickedStockCode()
        Imported()
        Dim screen As frmNewBarcode = FromMenu(Of frmNewBarcode)(Sub(m) Click(m.PictureBox3))
        screen.txtInput.Text = "1"
        screen.cmdAdd.PerformClick()
        screen.cmdSave.PerformClick()
        screen.txtInput.Text = "Pad"
        screen.cmdList.PerformClick()
        Assert.Equal({"B200"}, PickFirst())
        Assert.True(PumpUntil(Function() screen.txtAccountNo.Text = "B200"))

        screen.txtInput.Text = "9300002"
        screen.cmdAdd.PerformClick()
        Assert.Equal("9300002", screen.txtNewBarcode.Text)
        screen.cmdSave.PerformClick()
        screen.cmdSave.PerformClick()
        screen.txtInput.Text = "B200"
        screen.cmdGo.PerformClick()
        screen.txtInput.Text = "Z999"
        screen.cmdGo.PerformClick()
        screen.txtInput.Text = "555"
        screen.cmdAdd.PerformClick()
        screen.cmdSave.PerformClick()

        Assert.Equal({"B200,9300002"}, Rows("select * from newbarcode"))
    End Sub

    ''' <summary>
    ''' Add takes only a number, Un Do drops the pending barcode, and only a stock code (not a
    ''' barcode) finds the item.
    ''' </summary>
    <Fact>
    Public Sub NewBarcodeAddAndUnDo()
        Imported()
        Dim screen As frmNewBarcode = FromMenu(Of frmNewBarcode)(Sub(m) Click(m.PictureBox3))
        screen.txtInput.Text = "9300001"
        screen.cmdGo.PerformClick()
        Assert.Equal("No Record In File", screen.txtTitle.Text.Trim())
        screen.txtInput.Text = "c300"
        screen.cmdGo.PerformClick()
        Assert.Equal("C300", screen.txtAccountNo.Text)

        screen.txtInput.Text = "12AB"
        screen.cmdAdd.PerformClick()
        Assert.Equal("", screen.txtNewBarcode.Text)
        screen.txtInput.Text = "555"
        screen.cmdAdd.PerformClick()
        screen.cmdUnDo.PerformClick()

        Assert.Equal("", screen.txtNewBarcode.Text)
        Assert.False(screen.cmdSave.Enabled)
        Assert.True(screen.txtInput.Enabled)
    End Sub

End Class
