''' <summary>
''' Drives the two screens opened from the menu's Edit items: Counted Stock through MenuItem2 and
''' New Barcode through MenuItem3. Each test seeds rows with Execute, reads the screen's ListView
''' with Listed and, after Remove, checks both the view and the table, so the screen and the
''' database must end up agreeing. The no-database test expects the Counted Stock screen to open
''' with its columns and no items instead of refusing.
''' </summary>
Public Class EditTests

    ''' <summary>
    ''' Joins each item's subitem texts with commas, the same shape Rows gives, so a list and a
    ''' query compare directly.
    ''' </summary>
    Private Shared Function Listed(ByVal view As ListView) As IEnumerable(Of String)
        Return view.Items.Cast(Of ListViewItem)().Select(Function(i) String.Join(",", i.SubItems.Cast(Of ListViewItem.ListViewSubItem)().Select(Function(s) s.Text)))
    End Function

    ''' <summary>
    ''' Lists the in-use location's counts, relists on a change of location, and Remove deletes
    ''' only the checked items.
    ''' </summary>
    <Fact>
    Public Sub CountedStockRemovesTheCheckedItems()
        Imported()
        Execute("insert into [Shop] values ('A100', 'Pen', 7)")
        Execute("insert into [Shop] values ('B200', 'Pad', 2)")
        Execute("insert into [Store] values ('C300', 'Cup', 4)")
        Dim screen As frmEditStock = FromMenu(Of frmEditStock)(Sub(m) m.MenuItem2.PerformClick())
        Assert.Equal({"A100,Pen,7", "B200,Pad,2"}, Listed(screen.listView1))
        ' Index 1 is Store, second in location.csv order. Changing the selection reloads the list
        ' for that location.
        screen.ComboBox1.SelectedIndex = 1
        Assert.Equal({"C300,Cup,4"}, Listed(screen.listView1))
        screen.ComboBox1.SelectedIndex = 0

        ' Items(1) is B200. Only checked items are removed, and the Store table is left untouched.
        screen.listView1.Items(1).Checked = True
        screen.cmdRemove.PerformClick()

        Assert.Equal({"A100,Pen,7"}, Listed(screen.listView1))
        Assert.Equal({"A100,Pen,7"}, Rows("select * from [Shop]"))
        Assert.Equal({"C300,Cup,4"}, Rows("select * from [Store]"))
    End Sub

    <Fact>
    Public Sub CountedStockOpensEmptyWithoutADatabase()
        NewRun()

        Dim screen As frmEditStock = FromMenu(Of frmEditStock)(Sub(m) m.MenuItem2.PerformClick())

        Assert.Equal({"Account No", "Title", "Stock", "recordid"}, screen.listView1.Columns.Cast(Of ColumnHeader)().Select(Function(c) c.Text))
        Assert.Empty(screen.listView1.Items)
    End Sub

    <Fact>
    Public Sub NewBarcodesRemovesTheCheckedPairs()
        Imported()
        Execute("insert into newbarcode values ('A100', '111')")
        Execute("insert into newbarcode values ('A100', '222')")
        Dim screen As frmEditNCode = FromMenu(Of frmEditNCode)(Sub(m) m.MenuItem3.PerformClick())
        ' Single also checks that the screen has exactly one ListView.
        Dim view As ListView = screen.Controls.OfType(Of ListView)().Single()
        Assert.Equal({"A100,111", "A100,222"}, Listed(view))

        view.Items(0).Checked = True
        screen.cmdRemove.PerformClick()

        Assert.Equal({"A100,222"}, Listed(view))
        Assert.Equal({"A100,222"}, Rows("select * from newbarcode"))
    End Sub

End Class
