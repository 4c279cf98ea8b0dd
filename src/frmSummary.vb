' Shows every row of the summary table from the stocktake database on the device in a grid. The
' data is loaded once, when the form loads, and Button1 closes the form.
Imports Microsoft.WindowsCE.Forms
Imports System.Data.SqlServerCe
Imports System.Data.SqlClient
Imports System.Data.Common

Partial Public Class frmSummary
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        gSearchFlag = False
        Me.Dispose(True)
    End Sub

    Private Sub frmSummary_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ShowData()

    End Sub

    ''' <summary>
    ''' Each call opens and closes its own connection. The adapter fills a DataSet table named
    ''' summary, and the grid is bound to it. Any exception raised by the query or the fill is shown
    ''' in a message box and is not passed on.
    ''' </summary>
    Private Sub ShowData()
        Dim db As String = "\My Documents\stocktake.sdf"
        Dim cn As New SqlCeConnection("Data Source=" + db)
        Dim cmd As New SqlCeCommand()
        Dim ds As New DataSet()
        Dim da As New SqlCeDataAdapter()

        cn.Open()

        sSQL = "select * from summary"
        Try
            cmd.CommandText = sSQL
            cmd.Connection = cn
            da.SelectCommand = cmd
            da.Fill(ds, "summary")
            DataGrid1.DataSource = ds.Tables("summary")

        Catch generalEx As Exception
            MsgBox(generalEx.Message, MsgBoxStyle.Critical, "General Error")
        Finally
        End Try

        cn.Close()
        cn = Nothing

    End Sub

End Class
