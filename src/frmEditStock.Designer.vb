Partial Public Class frmEditStock
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    'Do not modify the following code.  You may modify this method.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.listView1 = New System.Windows.Forms.ListView
        Me.cmdRemove = New System.Windows.Forms.Button
        Me.cmdExit = New System.Windows.Forms.Button
        Me.ComboBox1 = New System.Windows.Forms.ComboBox
        Me.Label5 = New System.Windows.Forms.Label
        '
        'listView1
        '
        Me.listView1.CheckBoxes = True
        Me.listView1.Location = New System.Drawing.Point(12, 32)
        Me.listView1.Size = New System.Drawing.Size(224, 195)
        '
        'cmdRemove
        '
        Me.cmdRemove.Location = New System.Drawing.Point(12, 243)
        Me.cmdRemove.Size = New System.Drawing.Size(104, 24)
        Me.cmdRemove.Text = "Remove"
        '
        'cmdExit
        '
        Me.cmdExit.Location = New System.Drawing.Point(132, 243)
        Me.cmdExit.Size = New System.Drawing.Size(104, 24)
        Me.cmdExit.Text = "Exit"
        '
        'ComboBox1
        '
        Me.ComboBox1.Location = New System.Drawing.Point(69, 6)
        Me.ComboBox1.Size = New System.Drawing.Size(168, 21)
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(13, 6)
        Me.Label5.Size = New System.Drawing.Size(56, 16)
        Me.Label5.Text = "Location:"
        '
        'frmEditStock
        '
        Me.ClientSize = New System.Drawing.Size(249, 286)
        Me.ControlBox = False
        Me.Controls.Add(Me.ComboBox1)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.listView1)
        Me.Controls.Add(Me.cmdRemove)
        Me.Controls.Add(Me.cmdExit)
        Me.Text = "Edited Counted Stock"

    End Sub

#End Region

    Friend WithEvents listView1 As System.Windows.Forms.ListView
    Friend WithEvents cmdRemove As System.Windows.Forms.Button
    Friend WithEvents cmdExit As System.Windows.Forms.Button
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
End Class
