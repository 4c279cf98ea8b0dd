''' <summary>
''' Shows stock counts for one location at a time and deletes the items the user ticks. Location
''' names come from the location table into the combo box, and the chosen name is also the name of a
''' table holding that location's accountno, title and onhandq rows. Load fills the combo box,
''' settles the current location through Define.gInUseName, adds four columns, then lists that
''' location's table. Removing ticked items and changing the selection both reread the table named
''' by the combo box text, and each query opens and closes its own connection.
''' </summary>
Public Class frmEditStock

    Private flagLoad As Boolean

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        Me.Dispose(True)
    End Sub

    Private Sub frmEditStock_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The wait cursor covers both database reads and is reset at the end of Load.
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        Call SaveToInLocation()
        ' An empty gInUseName takes the first location, if there is one, and stores it. Otherwise
        ' the stored name is put back in the combo box.
        If Define.gInUseName = "" Then
            If ComboBox1.Items.Count > 0 Then ComboBox1.SelectedIndex = 0
            Define.gInUseName = Trim(ComboBox1.Text)
        Else
            ComboBox1.Text = Trim(Define.gInUseName)
        End If
        listView1.View = View.Details

        listView1.Columns.Add(New ColHeader("Account No", 90, HorizontalAlignment.Left, True))
        listView1.Columns.Add(New ColHeader("Title", 150, HorizontalAlignment.Left, True))
        listView1.Columns.Add(New ColHeader("Stock", 60, HorizontalAlignment.Right, True))
        listView1.Columns.Add(New ColHeader("recordid", 1, HorizontalAlignment.Left, True))

        ' Trim matches the stored names, which SaveToInLocation trims as it adds them.
        Call SaveToList(Trim(ComboBox1.Text))
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub

    Private Sub SaveToInLocation()
        On Error GoTo recouperr
        Dim FLocation As String
        Dim MyDB As String
        Dim SQLconn As System.Data.SqlServerCe.SqlCeConnection
        Dim SQLcmd As System.Data.SqlServerCe.SqlCeCommand
        Dim SQLcmd1 As System.Data.SqlServerCe.SqlCeCommand
        Dim SQLdr As System.Data.SqlServerCe.SqlCeDataReader

        FLocation = "\My Documents\stocktake.sdf"
        'check file exist or not
        If Not System.IO.File.Exists(FLocation) Then
            Exit Sub
        End If

        MyDB = FLocation

        SQLconn = New System.Data.SqlServerCe.SqlCeConnection("Data Source=" & MyDB)
        SQLcmd = New System.Data.SqlServerCe.SqlCeCommand

        SQLconn.Open()
        SQLcmd.Connection = SQLconn

        SQLcmd1 = New System.Data.SqlServerCe.SqlCeCommand("select * from location", SQLconn)
        SQLdr = SQLcmd1.ExecuteReader()

        ' Items are cleared and refilled, so a reload keeps one entry per location row, in the
        ' order the reader returns them.
        ComboBox1.Items.Clear()

        Dim MyLocationName As String
        While (SQLdr.Read() = True)
            MyLocationName = SQLdr("name").ToString
            MyLocationName = Trim(MyLocationName)
            ComboBox1.Items.Add(MyLocationName)
        End While
        SQLdr = Nothing

        SQLconn.Close()
        SQLconn = Nothing
        ' Selecting the first entry raises SelectedIndexChanged, which lists that location while
        ' flagLoad is False; with no rows, this line raises an error and control jumps to
        ' recouperr.
        ComboBox1.SelectedIndex = 0

        Exit Sub
recouperr:
        ' An error raised before the connection is cleared closes it here; the combo box keeps
        ' whatever names were already added.
        If Not SQLconn Is Nothing Then SQLconn.Close()
    End Sub

    ''' <summary>
    ''' Each location has its own table, and tTableName is that table's name.
    ''' </summary>
    Private Sub SaveToList(ByVal tTableName As String)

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

            tTableName = Trim(tTableName)
            ' A closing bracket in the name is doubled so it stays inside the quoted identifier: a
            ' location called North]1 becomes [North]]1].
            SQLcmd1 = New System.Data.SqlServerCe.SqlCeCommand("select * from [" & Replace(tTableName, "]", "]]") & "]", SQLconn)
            Try
                SQLdr = SQLcmd1.ExecuteReader()

                listView1.Items.Clear()
                While (SQLdr.Read() = True)
                    Dim MyKey As String
                    Dim Mytitle As String
                    Dim MyQty As Double
                    Dim objitem As System.Windows.Forms.ListViewItem

                    MyKey = SQLdr("accountno").ToString
                    Mytitle = SQLdr("title").ToString
                    ' onhandq goes through its text into a Double and back to text, so a stored
                    ' 12.50 shows as 12.5.
                    MyQty = CDbl(SQLdr("onhandq").ToString)

                    objitem = New System.Windows.Forms.ListViewItem(MyKey)
                    objitem.SubItems.Add(Mytitle)
                    objitem.SubItems.Add(CStr(MyQty))

                    listView1.Items.Add(objitem)
                End While
                SQLdr.Close()
            Catch ex As System.Data.SqlServerCe.SqlCeException
                MsgBox(Err.Description)
            Finally
                ' The connection is let go even when the query or a row fails.
                SQLconn.Close()
            End Try
            SQLdr = Nothing

            SQLconn = Nothing
        End If
    End Sub

    Private Sub cmdRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRemove.Click
        Dim eachitem As System.Windows.Forms.ListViewItem
        Dim MyKey As String

        If listView1.Items.Count = 0 Then
            Exit Sub
        End If

        For Each eachitem In listView1.Items
            If eachitem.Checked Then
                MyKey = Trim(eachitem.Text)
                ' Each ticked row deletes every row with that account number from the table of the
                ' location now shown.
                Call RemoveStock(MyKey)
            End If
        Next eachitem

        ' SaveToList trims the name itself, so the raw combo box text can be passed.
        Call SaveToList(ComboBox1.Text)

    End Sub

    Public Sub RemoveStock(ByVal MyAccountNo As String)
        Dim MyDB As String
        Dim SQLconn As System.Data.SqlServerCe.SqlCeConnection
        Dim SQLcmd As System.Data.SqlServerCe.SqlCeCommand

        MyDB = "\My Documents\stocktake.sdf"

        SQLconn = New System.Data.SqlServerCe.SqlCeConnection("Data Source=" & MyDB)
        SQLcmd = New System.Data.SqlServerCe.SqlCeCommand

        SQLconn.Open()
        SQLcmd.Connection = SQLconn

        Try
            ' The table name comes from the combo box at delete time and is bracketed the same way
            ' SaveToList quotes it; only the account number is a parameter, since a table name
            ' cannot be one.
            SQLcmd.CommandText = "delete from [" & Replace(Trim(ComboBox1.Text), "]", "]]") & "] where accountno=@accountno"
            SQLcmd.Parameters.Add(New System.Data.SqlServerCe.SqlCeParameter("@accountno", MyAccountNo))
            SQLcmd.ExecuteNonQuery()

        Catch ex As System.Data.SqlServerCe.SqlCeException
            MsgBox(Err.Description)
        Finally

        End Try

        SQLconn.Close()
        SQLconn = Nothing

    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        ' When flagLoad is True, selection changes leave the list as it is.
        If flagLoad Then
            Exit Sub
        Else
            Call SaveToList(Trim(ComboBox1.Text))
        End If
    End Sub
End Class
