Partial Class frmSummary
    Inherits System.Windows.Forms.Form

    Friend WithEvents DataGrid1 As System.Windows.Forms.DataGrid
    Friend WithEvents Button1 As System.Windows.Forms.Button

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Button1 = New System.Windows.Forms.Button
        Me.DataGrid1 = New System.Windows.Forms.DataGrid
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(56, 232)
        Me.Button1.Size = New System.Drawing.Size(120, 32)
        Me.Button1.Text = "Return"
        '
        'DataGrid1
        '
        Me.DataGrid1.Size = New System.Drawing.Size(240, 216)
        Me.DataGrid1.Text = "DataGrid1"
        '
        'frmSummary
        '
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(242, 280)
        Me.ControlBox = False
        Me.Controls.Add(Me.DataGrid1)
        Me.Controls.Add(Me.Button1)
        Me.Text = "Summary"

    End Sub

End Class
