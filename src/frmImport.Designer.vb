Partial Class frmImport
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Friend WithEvents cmdImport As System.Windows.Forms.Button
    Friend WithEvents txtSaved As System.Windows.Forms.TextBox
    Friend WithEvents cmdExit As System.Windows.Forms.Button
    Friend WithEvents OpenFDg1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents OpenFDg2 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents cmdTotal As System.Windows.Forms.Button
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmImport))
        Me.cmdImport = New System.Windows.Forms.Button
        Me.cmdSave = New System.Windows.Forms.Button
        Me.txtSaved = New System.Windows.Forms.TextBox
        Me.cmdExit = New System.Windows.Forms.Button
        Me.OpenFDg1 = New System.Windows.Forms.OpenFileDialog
        Me.OpenFDg2 = New System.Windows.Forms.OpenFileDialog
        Me.cmdTotal = New System.Windows.Forms.Button
        Me.ListBox1 = New System.Windows.Forms.ListBox
        '
        'cmdImport
        '
        Me.cmdImport.Location = New System.Drawing.Point(8, 8)
        Me.cmdImport.Size = New System.Drawing.Size(224, 48)
        Me.cmdImport.Text = "Import"
        '
        'cmdSave
        '
        Me.cmdSave.Location = New System.Drawing.Point(8, 64)
        Me.cmdSave.Size = New System.Drawing.Size(224, 48)
        Me.cmdSave.Text = "Export"
        '
        'txtSaved
        '
        Me.txtSaved.BackColor = System.Drawing.Color.LightGreen
        Me.txtSaved.Location = New System.Drawing.Point(8, 128)
        Me.txtSaved.Multiline = True
        Me.txtSaved.ReadOnly = True
        Me.txtSaved.Size = New System.Drawing.Size(224, 80)
        Me.txtSaved.Text = ""
        '
        'cmdExit
        '
        Me.cmdExit.Location = New System.Drawing.Point(128, 216)
        Me.cmdExit.Size = New System.Drawing.Size(104, 48)
        Me.cmdExit.Text = "Exit"
        '
        'OpenFDg1
        '
        Me.OpenFDg1.Filter = "Stock File |inventry.csv"
        '
        'OpenFDg2
        '
        Me.OpenFDg2.Filter = "Barcode file|barcode.csv"
        '
        'cmdTotal
        '
        Me.cmdTotal.Location = New System.Drawing.Point(8, 216)
        Me.cmdTotal.Size = New System.Drawing.Size(104, 48)
        Me.cmdTotal.Text = "Total"
        '
        'ListBox1
        '
        Me.ListBox1.Location = New System.Drawing.Point(56, 120)
        Me.ListBox1.Size = New System.Drawing.Size(100, 93)
        Me.ListBox1.Visible = False
        '
        'frmImport
        '
        Me.ClientSize = New System.Drawing.Size(250, 304)
        Me.ControlBox = False
        Me.Controls.Add(Me.ListBox1)
        Me.Controls.Add(Me.cmdTotal)
        Me.Controls.Add(Me.cmdExit)
        Me.Controls.Add(Me.txtSaved)
        Me.Controls.Add(Me.cmdSave)
        Me.Controls.Add(Me.cmdImport)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Text = "Data Interface"

    End Sub

End Class
