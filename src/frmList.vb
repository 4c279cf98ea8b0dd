' Lists inventory rows whose account number or title contains the PickSearch text, read from a SQL
' Server CE database file. A tick of TimerShow fills the grid, then the select button sets
' PickCode, flagOK and gSearchFlag and disposes the form.
Imports Microsoft.WindowsCE.Forms
Imports System.Data.SqlServerCe

Public Class frmList
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub frmList_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub

    Private Sub cmdSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSelect.Click
        Try
            ' Takes up to the first 16 characters of column 0 of the current row, trimmed; with no
            ' current row the Catch leaves PickCode empty, yet flagOK is still set.
            PickCode = Trim(Mid(DataGrid1.Item(DataGrid1.CurrentCell.RowNumber, 0), 1, 16))
        Catch ex As Exception
            PickCode = ""
        End Try
        flagOK = True
        gSearchFlag = False
        Me.Dispose(True)
    End Sub
    Private Sub ShowData()
        Dim sDataSource As String = "\My Documents\stocktake.sdf"
        Dim cn As SqlCeConnection
        cn = New SqlCeConnection("Data Source=" & sDataSource)
        Dim cmd As New SqlCeCommand
        Dim ds As New DataSet
        Dim da As New SqlCeDataAdapter
        cn.Open()
        sSQL = "select accountno,title,remarks, retail from inventry where accountno like @search OR title like @search ORDER BY accountno ASC"
        Try
            cmd.CommandText = sSQL
            cmd.Connection = cn
            ' Both @search placeholders use this one parameter, so a search of "12" matches "A123"
            ' in either column.
            cmd.Parameters.Add(New SqlCeParameter("@search", "%" & PickSearch & "%"))
            da.SelectCommand = cmd
            da.Fill(ds, "inventry")
            DataGrid1.DataSource = ds.Tables("Inventry")
        Catch ex As SqlCeException
            MsgBox(ex.Message, MsgBoxStyle.Critical, "SQL Error")
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "General Error")
        End Try
        ' Query errors are caught above, so the connection still closes here; a failure in Open is
        ' not caught.
        cn.Close()
        cn = Nothing
    End Sub
    Private Sub DataGrid1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DataGrid1.Click

    End Sub


    Private Sub TimerShow_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerShow.Tick
        ' Disabling first makes the grid load once per enabling of the timer.
        Me.TimerShow.Enabled = False
        Cursor.Current = Cursors.WaitCursor
        DataGrid1.Visible = False
        Call ShowData()
        DataGrid1.Visible = True
        Cursor.Current = Cursors.Default
    End Sub
End Class
