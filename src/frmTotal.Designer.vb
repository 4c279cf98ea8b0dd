Partial Class frmTotal
    Inherits System.Windows.Forms.Form

    Friend WithEvents OpenFDg1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents DataGrid1 As System.Windows.Forms.DataGrid
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents Button3 As System.Windows.Forms.Button

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.ListBox1 = New System.Windows.Forms.ListBox
        Me.Button3 = New System.Windows.Forms.Button
        Me.DataGrid1 = New System.Windows.Forms.DataGrid
        Me.OpenFDg1 = New System.Windows.Forms.OpenFileDialog
        Me.Button2 = New System.Windows.Forms.Button
        '
        'ListBox1
        '
        Me.ListBox1.Location = New System.Drawing.Point(8, 8)
        Me.ListBox1.Size = New System.Drawing.Size(232, 80)
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(8, 96)
        Me.Button3.Size = New System.Drawing.Size(112, 24)
        Me.Button3.Text = "Process "
        '
        'DataGrid1
        '
        Me.DataGrid1.Location = New System.Drawing.Point(8, 128)
        Me.DataGrid1.Size = New System.Drawing.Size(232, 160)
        Me.DataGrid1.Text = "DataGrid1"
        Me.DataGrid1.Visible = False
        '
        'OpenFDg1
        '
        Me.OpenFDg1.Filter = "Counted File |*_upload.csv"
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(128, 96)
        Me.Button2.Size = New System.Drawing.Size(112, 24)
        Me.Button2.Text = "Exit"
        '
        'frmTotal
        '
        Me.ClientSize = New System.Drawing.Size(250, 304)
        Me.ControlBox = False
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.DataGrid1)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.ListBox1)
        Me.Text = "Total Stocks"

    End Sub

End Class
