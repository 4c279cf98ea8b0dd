Partial Class frmNewBarcode
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents InputPanel1 As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtNewBarcode As System.Windows.Forms.TextBox
    Friend WithEvents txtRemarks As System.Windows.Forms.TextBox
    Friend WithEvents txtTitle As System.Windows.Forms.TextBox
    Friend WithEvents txtAccountNo As System.Windows.Forms.TextBox
    Friend WithEvents TimerCheck As System.Windows.Forms.Timer
    Friend WithEvents cmdGo As System.Windows.Forms.Button
    Friend WithEvents txtInput As System.Windows.Forms.TextBox
    Friend WithEvents SBar1 As System.Windows.Forms.StatusBar
    Friend WithEvents cmdList As System.Windows.Forms.Button
    Friend WithEvents cmdUnDo As System.Windows.Forms.Button
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents cmdAdd As System.Windows.Forms.Button
    Friend WithEvents Button14 As System.Windows.Forms.Button
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents Button13 As System.Windows.Forms.Button
    Friend WithEvents Button12 As System.Windows.Forms.Button
    Friend WithEvents Button11 As System.Windows.Forms.Button
    Friend WithEvents Button10 As System.Windows.Forms.Button
    Friend WithEvents Button9 As System.Windows.Forms.Button
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents TimerFinder As System.Windows.Forms.Timer
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmNewBarcode))
        Me.Button5 = New System.Windows.Forms.Button
        Me.Button4 = New System.Windows.Forms.Button
        Me.Button3 = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.Button1 = New System.Windows.Forms.Button
        Me.txtNewBarcode = New System.Windows.Forms.TextBox
        Me.txtRemarks = New System.Windows.Forms.TextBox
        Me.txtTitle = New System.Windows.Forms.TextBox
        Me.txtAccountNo = New System.Windows.Forms.TextBox
        Me.TimerCheck = New System.Windows.Forms.Timer
        Me.cmdGo = New System.Windows.Forms.Button
        Me.txtInput = New System.Windows.Forms.TextBox
        Me.SBar1 = New System.Windows.Forms.StatusBar
        Me.cmdList = New System.Windows.Forms.Button
        Me.cmdUnDo = New System.Windows.Forms.Button
        Me.cmdSave = New System.Windows.Forms.Button
        Me.cmdAdd = New System.Windows.Forms.Button
        Me.Button14 = New System.Windows.Forms.Button
        Me.Button7 = New System.Windows.Forms.Button
        Me.Button13 = New System.Windows.Forms.Button
        Me.Button12 = New System.Windows.Forms.Button
        Me.Button11 = New System.Windows.Forms.Button
        Me.Button10 = New System.Windows.Forms.Button
        Me.Button9 = New System.Windows.Forms.Button
        Me.Button8 = New System.Windows.Forms.Button
        Me.Button6 = New System.Windows.Forms.Button
        Me.TimerFinder = New System.Windows.Forms.Timer
        Me.InputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        '
        'Button5
        '
        Me.Button5.Location = New System.Drawing.Point(136, 172)
        Me.Button5.Size = New System.Drawing.Size(32, 32)
        Me.Button5.Text = "5"
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(104, 172)
        Me.Button4.Size = New System.Drawing.Size(32, 32)
        Me.Button4.Text = "4"
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(72, 172)
        Me.Button3.Size = New System.Drawing.Size(32, 32)
        Me.Button3.Text = "3"
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(40, 172)
        Me.Button2.Size = New System.Drawing.Size(32, 32)
        Me.Button2.Text = "2"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(8, 172)
        Me.Button1.Size = New System.Drawing.Size(32, 32)
        Me.Button1.Text = "1"
        '
        'txtNewBarcode
        '
        Me.txtNewBarcode.Enabled = False
        Me.txtNewBarcode.Location = New System.Drawing.Point(72, 116)
        Me.txtNewBarcode.Size = New System.Drawing.Size(160, 20)
        Me.txtNewBarcode.Text = ""
        '
        'txtRemarks
        '
        Me.txtRemarks.Enabled = False
        Me.txtRemarks.Location = New System.Drawing.Point(72, 92)
        Me.txtRemarks.Size = New System.Drawing.Size(160, 20)
        Me.txtRemarks.Text = ""
        '
        'txtTitle
        '
        Me.txtTitle.Enabled = False
        Me.txtTitle.Location = New System.Drawing.Point(0, 68)
        Me.txtTitle.Size = New System.Drawing.Size(232, 20)
        Me.txtTitle.Text = ""
        '
        'txtAccountNo
        '
        Me.txtAccountNo.Enabled = False
        Me.txtAccountNo.Location = New System.Drawing.Point(72, 44)
        Me.txtAccountNo.Size = New System.Drawing.Size(160, 20)
        Me.txtAccountNo.Text = ""
        '
        'cmdGo
        '
        Me.cmdGo.Location = New System.Drawing.Point(208, 4)
        Me.cmdGo.Size = New System.Drawing.Size(32, 24)
        Me.cmdGo.Text = "Go"
        '
        'txtInput
        '
        Me.txtInput.AcceptsTab = True
        Me.txtInput.BackColor = System.Drawing.Color.LightBlue
        Me.txtInput.Location = New System.Drawing.Point(8, 4)
        Me.txtInput.Size = New System.Drawing.Size(192, 20)
        Me.txtInput.Text = ""
        '
        'SBar1
        '
        Me.SBar1.Location = New System.Drawing.Point(0, 288)
        Me.SBar1.Size = New System.Drawing.Size(242, 24)
        '
        'cmdList
        '
        Me.cmdList.Location = New System.Drawing.Point(184, 144)
        Me.cmdList.Size = New System.Drawing.Size(56, 24)
        Me.cmdList.Text = "List"
        '
        'cmdUnDo
        '
        Me.cmdUnDo.Enabled = False
        Me.cmdUnDo.Location = New System.Drawing.Point(64, 144)
        Me.cmdUnDo.Size = New System.Drawing.Size(64, 24)
        Me.cmdUnDo.Text = "Un Do"
        '
        'cmdSave
        '
        Me.cmdSave.Enabled = False
        Me.cmdSave.Location = New System.Drawing.Point(128, 144)
        Me.cmdSave.Size = New System.Drawing.Size(56, 24)
        Me.cmdSave.Text = "Save"
        '
        'cmdAdd
        '
        Me.cmdAdd.Location = New System.Drawing.Point(0, 144)
        Me.cmdAdd.Size = New System.Drawing.Size(64, 24)
        Me.cmdAdd.Text = "+ Barcode"
        '
        'Button14
        '
        Me.Button14.Location = New System.Drawing.Point(200, 204)
        Me.Button14.Size = New System.Drawing.Size(32, 32)
        Me.Button14.Text = "-"
        '
        'Button7
        '
        Me.Button7.Location = New System.Drawing.Point(200, 172)
        Me.Button7.Size = New System.Drawing.Size(32, 32)
        Me.Button7.Text = "Clr"
        '
        'Button13
        '
        Me.Button13.Location = New System.Drawing.Point(168, 204)
        Me.Button13.Size = New System.Drawing.Size(32, 32)
        Me.Button13.Text = "."
        '
        'Button12
        '
        Me.Button12.Location = New System.Drawing.Point(136, 204)
        Me.Button12.Size = New System.Drawing.Size(32, 32)
        Me.Button12.Text = "0"
        '
        'Button11
        '
        Me.Button11.Location = New System.Drawing.Point(104, 204)
        Me.Button11.Size = New System.Drawing.Size(32, 32)
        Me.Button11.Text = "9"
        '
        'Button10
        '
        Me.Button10.Location = New System.Drawing.Point(72, 204)
        Me.Button10.Size = New System.Drawing.Size(32, 32)
        Me.Button10.Text = "8"
        '
        'Button9
        '
        Me.Button9.Location = New System.Drawing.Point(40, 204)
        Me.Button9.Size = New System.Drawing.Size(32, 32)
        Me.Button9.Text = "7"
        '
        'Button8
        '
        Me.Button8.Location = New System.Drawing.Point(8, 204)
        Me.Button8.Size = New System.Drawing.Size(32, 32)
        Me.Button8.Text = "6"
        '
        'Button6
        '
        Me.Button6.Location = New System.Drawing.Point(168, 172)
        Me.Button6.Size = New System.Drawing.Size(32, 32)
        Me.Button6.Text = "Key"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.SpringGreen
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Size = New System.Drawing.Size(248, 280)
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(0, 120)
        Me.Label3.Size = New System.Drawing.Size(72, 16)
        Me.Label3.Text = "New Barcode"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(0, 96)
        Me.Label2.Size = New System.Drawing.Size(72, 16)
        Me.Label2.Text = "Remarks"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(0, 48)
        Me.Label1.Size = New System.Drawing.Size(72, 24)
        Me.Label1.Text = "Stock Code"
        '
        'frmNewBarcode
        '
        Me.ClientSize = New System.Drawing.Size(242, 312)
        Me.Controls.Add(Me.txtNewBarcode)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.txtRemarks)
        Me.Controls.Add(Me.txtTitle)
        Me.Controls.Add(Me.txtAccountNo)
        Me.Controls.Add(Me.cmdGo)
        Me.Controls.Add(Me.txtInput)
        Me.Controls.Add(Me.SBar1)
        Me.Controls.Add(Me.cmdList)
        Me.Controls.Add(Me.cmdUnDo)
        Me.Controls.Add(Me.cmdSave)
        Me.Controls.Add(Me.cmdAdd)
        Me.Controls.Add(Me.Button14)
        Me.Controls.Add(Me.Button7)
        Me.Controls.Add(Me.Button13)
        Me.Controls.Add(Me.Button12)
        Me.Controls.Add(Me.Button11)
        Me.Controls.Add(Me.Button10)
        Me.Controls.Add(Me.Button9)
        Me.Controls.Add(Me.Button8)
        Me.Controls.Add(Me.Button6)
        Me.Controls.Add(Me.Button5)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.Panel1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Text = "New Barcode"

    End Sub

#End Region

End Class
