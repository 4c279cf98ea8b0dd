''' <summary>
''' Drives the stocktake screen through its controls as a user would, then checks its text boxes,
''' status bar and the tables it writes. Codes go in through Enter, and every screen is opened by
''' clicking PictureBox1 on the menu. Each test first builds its own data, by Imported or by writing
''' CSV files and importing them. Error boxes are answered through Answering, and results that
''' appear only after the message loop runs are awaited with PumpUntil.
''' </summary>
Public Class StocktakeTests

    ''' <summary>
    ''' The code is set before the key is raised, since raising OnKeyDown with Enter is what starts
    ''' the search, just as cmdGo does.
    ''' </summary>
    Private Shared Sub Enter(ByVal screen As frmStocktake, ByVal code As String)
        screen.txtInput.Text = code
        Raise(screen.txtInput, "OnKeyDown", New KeyEventArgs(Keys.Enter))
    End Sub

    <Fact>
    Public Sub ScannedItemIsCountedIntoTheLocation()
        Imported()
        Dim screen As frmStocktake = FromMenu(Of frmStocktake)(Sub(m) Click(m.PictureBox1))
        ' The location list comes from the imported data, and Shop, the first location, is
        ' selected on opening.
        Assert.Equal({"Shop", "Store"}, screen.ComboBox1.Items.Cast(Of Object)().Select(Function(i) i.ToString()))
        Assert.Equal("Shop", screen.ComboBox1.Text)

        Enter(screen, "9300001")
        ' The scanned code resolves to account A100 titled Pen, and the count stays blank until
        ' something is added.
        Assert.Equal({"A100", "Pen", ""}, {screen.txtAccountNo.Text, screen.txtTitle.Text, screen.txtOnHand.Text})
        ' Button1 then Button5 followed by Add give a shown count of 15.
        screen.Button1.PerformClick()
        screen.Button5.PerformClick()
        screen.cmdAdd.PerformClick()
        Assert.Equal("15", screen.txtOnHand.Text)
        screen.cmdSave.PerformClick()

        ' Rows joins each row's columns with commas, so the single Shop row holds A100, Pen and
        ' 15.
        Assert.Equal({"A100,Pen,15"}, Rows("select * from [Shop]"))
        Assert.Equal("A100 has been saved", screen.SBar1.Text)
    End Sub

    ''' <summary>
    ''' A barcode is looked up before a stock code; a code found in neither shows No Record.
    ''' </summary>
    <Fact>
    Public Sub SearchTriesBarcodeBeforeStockCode()
        NewRun()
        WriteSample()
        WriteCsv("barcode.csv", "Account No,Barcode", "A100,C300")
        Import(Inventry)
        Dim screen As frmStocktake = FromMenu(Of frmStocktake)(Sub(m) Click(m.PictureBox1))

        Enter(screen, "C300")
        Assert.Equal("A100", screen.txtAccountNo.Text)
        screen.txtInput.Text = "b200"
        screen.cmdGo.PerformClick()
        Assert.Equal("B200", screen.txtAccountNo.Text)
        Enter(screen, "Z999")
        Assert.Equal({"", "No Record In File"}, {screen.txtAccountNo.Text, screen.txtTitle.Text.Trim()})
    End Sub

    ''' <summary>
    ''' Add adds to the shown count and ignores input that is not a number, Un Do goes back one
    ''' step, and Save inserts a new row, then updates it.
    ''' </summary>
    <Fact>
    Public Sub AddUnDoAndSaveUpdateOrInsert()
        Imported()
        Dim screen As frmStocktake = FromMenu(Of frmStocktake)(Sub(m) Click(m.PictureBox1))
        Enter(screen, "A100")
        screen.txtInput.Text = "4"
        screen.cmdAdd.PerformClick()
        screen.cmdSave.PerformClick()

        Enter(screen, "A100")
        ' The earlier Save inserted a row of 4, which a new search reads back.
        Assert.Equal("4", screen.txtOnHand.Text)
        ' Add after Button14 leaves the count at 4, the case of input that is not a number.
        screen.Button14.PerformClick()
        screen.cmdAdd.PerformClick()
        Assert.Equal("4", screen.txtOnHand.Text)
        screen.txtInput.Text = "3"
        screen.cmdAdd.PerformClick()
        Assert.Equal("7", screen.txtOnHand.Text)
        ' Un Do takes the 7 back one step, to the 4 read from the table.
        screen.cmdUnDo.PerformClick()
        Assert.Equal("4", screen.txtOnHand.Text)
        screen.txtInput.Text = "-1"
        ' Negative input is added too: 4 + (-1) = 3, and Save updates the existing row rather than
        ' inserting a second one.
        screen.cmdAdd.PerformClick()
        screen.cmdSave.PerformClick()

        Assert.Equal({"A100,Pen,3"}, Rows("select * from [Shop]"))
    End Sub

    ''' <summary>
    ''' A new location shows its own count; an Add made at the location left is undone, not saved
    ''' into the new one.
    ''' </summary>
    <Fact>
    Public Sub ChangingLocationIsRememberedAndShowsItsCount()
        Imported()
        Execute("insert into [Store] values ('A100', 'Pen', 9)")
        Dim screen As frmStocktake = FromMenu(Of frmStocktake)(Sub(m) Click(m.PictureBox1))
        Enter(screen, "A100")
        screen.txtInput.Text = "3"
        screen.cmdAdd.PerformClick()

        ' Index 1 is Store, and the Add of 3 made at Shop is dropped here.
        screen.ComboBox1.SelectedIndex = 1

        Assert.Equal("9", screen.txtOnHand.Text)
        screen.cmdSave.PerformClick()
        Assert.Empty(Rows("select * from [Shop]"))
        Assert.Equal({"A100,Pen,9"}, Rows("select * from [Store]"))
        ' The chosen location is written to inused, and a screen opened after this one is disposed
        ' starts at Store.
        Assert.Equal({"Store"}, Rows("select * from inused"))
        screen.Dispose()
        Assert.Equal("Store", FromMenu(Of frmStocktake)(Sub(m) Click(m.PictureBox1)).ComboBox1.Text)
    End Sub

    ''' <summary>
    ''' Add takes a count only for an item that a search found, and Save stores only an added count,
    ''' once.
    ''' </summary>
    <Fact>
    Public Sub SaveStoresOnlyAnAddedCountOfAFoundItem()
        Imported()
        Execute("insert into [Shop] values ('A100', 'Pen', 4)")
        Dim screen As frmStocktake = FromMenu(Of frmStocktake)(Sub(m) Click(m.PictureBox1))
        ' No search has found an item yet, so this Add and Save leave the table untouched.
        screen.txtInput.Text = "1"
        screen.cmdAdd.PerformClick()
        screen.cmdSave.PerformClick()

        Enter(screen, "A100")
        ' Save with nothing added writes nothing; Add of 2 then makes 4 + 2 = 6, and the second
        ' Save stores nothing more.
        screen.cmdSave.PerformClick()
        screen.txtInput.Text = "2"
        screen.cmdAdd.PerformClick()
        screen.cmdSave.PerformClick()
        screen.cmdSave.PerformClick()
        Enter(screen, "A100")
        ' Z999 is found nowhere, so the 5 added after it is not saved and the table keeps its one
        ' row of 6.
        Enter(screen, "Z999")
        screen.txtInput.Text = "5"
        screen.cmdAdd.PerformClick()
        screen.cmdSave.PerformClick()

        Assert.Equal({"A100,Pen,6"}, Rows("select * from [Shop]"))
    End Sub

    ''' <summary>
    ''' With no location (location.csv holds only its header) and no barcode table, the screen opens,
    ''' and search and Save show the database's errors and go on.
    ''' </summary>
    <Fact>
    Public Sub DatabaseErrorsAreShownAndTheScreenGoesOn()
        NewRun()
        WriteSample()
        WriteCsv("location.csv", "Name")
        Import(Inventry)
        Execute("drop table barcode")
        Dim screen As frmStocktake = FromMenu(Of frmStocktake)(Sub(m) Click(m.PictureBox1))
        Assert.Empty(screen.ComboBox1.Items)

        ' Two OK replies cover the search's errors; the title Pen shows the stock-code lookup
        ' still succeeded.
        Dim messages As List(Of String) = Answering(Sub() Enter(screen, "A100"), "OK", "OK")
        Assert.Equal("Pen", screen.txtTitle.Text)
        screen.txtInput.Text = "5"
        screen.cmdAdd.PerformClick()
        ' Save raises one more error box, three in all, and leaves the status bar empty.
        messages.AddRange(Answering(Sub() screen.cmdSave.PerformClick(), "OK"))

        Assert.Equal(3, messages.Count)
        Assert.Contains("no such table: barcode", messages(0))
        Assert.Equal("", screen.SBar1.Text)
    End Sub

    <Fact>
    Public Sub ListPicksAnItemForTheSearch()
        Imported()
        Dim screen As frmStocktake = FromMenu(Of frmStocktake)(Sub(m) Click(m.PictureBox1))
        screen.txtInput.Text = "pe"

        screen.cmdList.PerformClick()

        Assert.Equal({"A100"}, PickFirst())
        ' The picked item reaches the fields only after window messages are processed, so the test
        ' pumps until txtAccountNo fills, for up to five seconds.
        Assert.True(PumpUntil(Function() screen.txtAccountNo.Text = "A100"))
        Assert.Equal("Pen", screen.txtTitle.Text)
    End Sub

    <Fact>
    Public Sub KeyButtonsToggleTheOnScreenKeyboard()
        Imported()
        Dim stocktake As frmStocktake = FromMenu(Of frmStocktake)(Sub(m) Click(m.PictureBox1))
        ' Each press of Button6 flips InputPanel1.Enabled; the screens opened from PictureBox2 and
        ' PictureBox3 turn it on the same way.
        stocktake.Button6.PerformClick()
        Assert.True(stocktake.InputPanel1.Enabled)
        stocktake.Button6.PerformClick()
        Assert.False(stocktake.InputPanel1.Enabled)
        Dim inventory As frmInventry = FromMenu(Of frmInventry)(Sub(m) Click(m.PictureBox2))
        inventory.Button6.PerformClick()
        Assert.True(inventory.InputPanel1.Enabled)
        Dim barcode As frmNewBarcode = FromMenu(Of frmNewBarcode)(Sub(m) Click(m.PictureBox3))
        barcode.Button6.PerformClick()
        Assert.True(barcode.InputPanel1.Enabled)
    End Sub

End Class
