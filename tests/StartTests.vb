Imports System.IO

Public Class StartTests

    ''' <summary>
    ''' frmMenu.Main builds the menu with its resources; without a database the three counting
    ''' screens refuse to open.
    ''' </summary>
    <Fact>
    Public Sub MenuOpensAndAsksForSetupWithoutDatabase()
        NewRun()
        Dim menu As frmMenu = Nothing
        Dim messages As New List(Of String)
        Dim images As Object() = Nothing
        Dim onIdle As EventHandler =
            Sub()
                If menu IsNot Nothing OrElse Application.OpenForms.Count = 0 Then Return
                menu = Application.OpenForms.OfType(Of frmMenu)().Single()
                images = {menu.PictureBox1.Image, menu.PictureBox2.Image, menu.PictureBox3.Image, menu.PictureBox4.Image, menu.Icon}
                For Each picture In {menu.PictureBox1, menu.PictureBox2, menu.PictureBox3}
                    messages.AddRange(Answering(Sub() Click(picture), "OK"))
                Next
                menu.Close()
            End Sub
        AddHandler Application.Idle, onIdle
        Try
            frmMenu.Main()
        Finally
            RemoveHandler Application.Idle, onIdle
        End Try

        Assert.All(images, Sub(i) Assert.NotNull(i))
        Assert.Equal({"Edit"}, menu.Menu.MenuItems.Cast(Of MenuItem).Select(Function(m) m.Text))
        Assert.Equal({"Counted Stock", "New Barcode"}, menu.Menu.MenuItems(0).MenuItems.Cast(Of MenuItem).Select(Function(m) m.Text))
        Assert.Equal(Enumerable.Repeat("No database installed, please run setup", 3), messages)
        Assert.Equal(0, Application.OpenForms.Count)
    End Sub

    ''' <summary>
    ''' The licence key check refuses a malformed key and a well-formed run of hex digit pairs that is
    ''' not a valid key.
    ''' </summary>
    <Fact>
    Public Sub LicenceCheckRefusesKeysThatAreNotValid()
        Dim menu As New frmMenu()
        Assert.False(menu.VerifyOK("not-a-key"))
        Assert.False(menu.VerifyOK("0011-2233-4455-6677-8899-AABB-CCDD-EEFF"))
        menu.Dispose()
    End Sub

End Class
