Partial Class frmList
    Inherits System.Windows.Forms.Form
    Friend WithEvents cmdSelect As System.Windows.Forms.Button
    Friend WithEvents DataGrid1 As System.Windows.Forms.DataGrid

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents TimerShow As System.Windows.Forms.Timer

    'Required by the Windows Form Designer
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmList))
        Me.cmdSelect = New System.Windows.Forms.Button
        Me.DataGrid1 = New System.Windows.Forms.DataGrid
        Me.TimerShow = New System.Windows.Forms.Timer
        '
        'cmdSelect
        '
        Me.cmdSelect.Location = New System.Drawing.Point(72, 240)
        Me.cmdSelect.Size = New System.Drawing.Size(104, 32)
        Me.cmdSelect.Text = "Select"
        '
        'DataGrid1
        '
        Me.DataGrid1.Size = New System.Drawing.Size(240, 232)
        Me.DataGrid1.Text = "DataGrid1"
        '
        'TimerShow
        '
        Me.TimerShow.Interval = 10
        '
        'frmList
        '
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.BackColor = System.Drawing.Color.Silver
        Me.ClientSize = New System.Drawing.Size(242, 280)
        Me.ControlBox = False
        Me.Controls.Add(Me.DataGrid1)
        Me.Controls.Add(Me.cmdSelect)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Text = "List"

    End Sub

End Class
