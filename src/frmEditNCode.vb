''' <summary>
''' Lists the account numbers and barcodes in the newbarcode table of the device's stocktake
''' database, and deletes the rows the user ticks. Load sets up two columns and fills the list.
''' Remove deletes each ticked row by its account number and barcode pair, then reloads the whole
''' list from the table so it shows what is left. Each database call opens its own connection and
''' closes it before returning.
''' </summary>
Public Class frmEditNCode

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        ' Disposing the form ends it along with its controls; nothing needs saving here, since
        ' deletions are written at once.
        Me.Dispose(True)
    End Sub

    Private Sub frmEditNCode_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        listView1.View = View.Details

        ' Columns go in before the list is filled, so each row's barcode subitem lands under the
        ' second header.
        listView1.Columns.Add(New ColHeader("Account No", 90, HorizontalAlignment.Left, True))
        listView1.Columns.Add(New ColHeader("Barcode", 100, HorizontalAlignment.Left, True))

        Call SaveToList()
    End Sub

    Private Sub SaveToList()

        Dim FLocation As String
        Dim MyDB As String
        Dim SQLconn As System.Data.SqlServerCe.SqlCeConnection
        Dim SQLcmd As System.Data.SqlServerCe.SqlCeCommand
        Dim SQLcmd1 As System.Data.SqlServerCe.SqlCeCommand
        Dim SQLdr As System.Data.SqlServerCe.SqlCeDataReader

        FLocation = "\My Documents\stocktake.sdf"
        If Not System.IO.File.Exists(FLocation) Then
            Exit Sub
        Else
            MyDB = FLocation

            SQLconn = New System.Data.SqlServerCe.SqlCeConnection("Data Source=" & MyDB)
            SQLcmd = New System.Data.SqlServerCe.SqlCeCommand

            SQLconn.Open()
            SQLcmd.Connection = SQLconn

            SQLcmd1 = New System.Data.SqlServerCe.SqlCeCommand("select * from newbarcode", SQLconn)
            SQLdr = SQLcmd1.ExecuteReader()

            ' The list is cleared only once the reader is open, so a reload replaces the rows
            ' instead of adding to them; a missing database file returns before this and leaves
            ' the list as it was.
            listView1.Items.Clear()
            While (SQLdr.Read() = True)
                Dim MyKey As String
                Dim MyBCode As String
                Dim objitem As System.Windows.Forms.ListViewItem

                MyKey = SQLdr("accountno").ToString
                MyBCode = SQLdr("bcode").ToString

                objitem = New System.Windows.Forms.ListViewItem(MyKey)
                objitem.SubItems.Add(MyBCode)

                listView1.Items.Add(objitem)
            End While
            SQLdr.Close()
            SQLdr = Nothing

            SQLconn.Close()
            SQLconn = Nothing
        End If
    End Sub

    Private Sub cmdRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRemove.Click
        Dim eachitem As System.Windows.Forms.ListViewItem
        Dim MyKey As String
        Dim MyBCode As String

        If listView1.Items.Count = 0 Then
            Exit Sub
        End If

        ' Cell 0 holds the account number and SubItems(1) the barcode, as SaveToList builds them;
        ' each ticked row triggers its own delete.
        For Each eachitem In listView1.Items
            If eachitem.Checked Then
                MyKey = Trim(eachitem.Text)
                MyBCode = Trim(eachitem.SubItems(1).Text)
                Call RemoveBCode(MyKey, MyBCode)
            End If
        Next eachitem

        Call SaveToList()

    End Sub

    Public Sub RemoveBCode(ByVal MyAccountNo As String, ByVal MyBarcode As String)
        Dim MyDB As String
        Dim SQLconn As System.Data.SqlServerCe.SqlCeConnection
        Dim SQLcmd As System.Data.SqlServerCe.SqlCeCommand

        MyDB = "\My Documents\stocktake.sdf"

        SQLconn = New System.Data.SqlServerCe.SqlCeConnection("Data Source=" & MyDB)
        SQLcmd = New System.Data.SqlServerCe.SqlCeCommand

        SQLconn.Open()
        SQLcmd.Connection = SQLconn

        Try
            ' Both values go in as parameters, and every row matching the pair is deleted, so
            ' duplicate pairs go together. Err.Description holds the caught exception's message.
            SQLcmd.CommandText = "delete from newbarcode where accountno=@accountno and bcode=@bcode"
            SQLcmd.Parameters.Add(New System.Data.SqlServerCe.SqlCeParameter("@accountno", MyAccountNo))
            SQLcmd.Parameters.Add(New System.Data.SqlServerCe.SqlCeParameter("@bcode", MyBarcode))
            SQLcmd.ExecuteNonQuery()

        Catch ex As System.Data.SqlServerCe.SqlCeException
            MsgBox(Err.Description)
        Finally

        End Try

        SQLconn.Close()
        SQLconn = Nothing

    End Sub
End Class
