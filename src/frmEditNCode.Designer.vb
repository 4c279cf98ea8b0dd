Partial Public Class frmEditNCode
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
        Me.cmdExit = New System.Windows.Forms.Button
        Me.cmdRemove = New System.Windows.Forms.Button
        Me.listView1 = New System.Windows.Forms.ListView
        '
        'cmdExit
        '
        Me.cmdExit.Location = New System.Drawing.Point(128, 240)
        Me.cmdExit.Size = New System.Drawing.Size(104, 24)
        Me.cmdExit.Text = "Exit"
        '
        'cmdRemove
        '
        Me.cmdRemove.Location = New System.Drawing.Point(8, 240)
        Me.cmdRemove.Size = New System.Drawing.Size(104, 24)
        Me.cmdRemove.Text = "Remove"
        '
        'listView1
        '
        Me.listView1.CheckBoxes = True
        Me.listView1.Location = New System.Drawing.Point(8, 16)
        Me.listView1.Size = New System.Drawing.Size(224, 208)
        '
        'frmEditNCode
        '
        Me.ClientSize = New System.Drawing.Size(242, 280)
        Me.ControlBox = False
        Me.Controls.Add(Me.listView1)
        Me.Controls.Add(Me.cmdRemove)
        Me.Controls.Add(Me.cmdExit)
        Me.Text = "Edit New Barcode"

    End Sub

#End Region

    Friend WithEvents cmdRemove As System.Windows.Forms.Button
    Friend WithEvents cmdExit As System.Windows.Forms.Button
    Private listView1 As System.Windows.Forms.ListView
End Class
