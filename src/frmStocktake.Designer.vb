Partial Class frmStocktake
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents txtInput As System.Windows.Forms.TextBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents Button9 As System.Windows.Forms.Button
    Friend WithEvents Button10 As System.Windows.Forms.Button
    Friend WithEvents Button11 As System.Windows.Forms.Button
    Friend WithEvents Button12 As System.Windows.Forms.Button
    Friend WithEvents Button13 As System.Windows.Forms.Button
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents Button14 As System.Windows.Forms.Button
    Friend WithEvents cmdAdd As System.Windows.Forms.Button
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents cmdUnDo As System.Windows.Forms.Button
    Friend WithEvents cmdList As System.Windows.Forms.Button
    Friend WithEvents SBar1 As System.Windows.Forms.StatusBar
    Friend WithEvents TimerFinder As System.Windows.Forms.Timer
    Friend WithEvents TimerCheck As System.Windows.Forms.Timer
    Friend WithEvents InputPanel1 As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Button15 As System.Windows.Forms.Button
    Friend WithEvents Button16 As System.Windows.Forms.Button
    Friend WithEvents Button17 As System.Windows.Forms.Button
    Friend WithEvents Button18 As System.Windows.Forms.Button
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents cmdGo As System.Windows.Forms.Button
    Friend WithEvents txtAccountNo As System.Windows.Forms.TextBox
    Friend WithEvents txtTitle As System.Windows.Forms.TextBox
    Friend WithEvents txtRemarks As System.Windows.Forms.TextBox
    Friend WithEvents txtOnHand As System.Windows.Forms.TextBox

    'NOTE: The following procedure is required by the Windows Form Designer
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmStocktake))
        Me.txtInput = New System.Windows.Forms.TextBox
        Me.cmdGo = New System.Windows.Forms.Button
        Me.txtAccountNo = New System.Windows.Forms.TextBox
        Me.txtTitle = New System.Windows.Forms.TextBox
        Me.txtRemarks = New System.Windows.Forms.TextBox
        Me.txtOnHand = New System.Windows.Forms.TextBox
        Me.Button1 = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.Button3 = New System.Windows.Forms.Button
        Me.Button4 = New System.Windows.Forms.Button
        Me.Button5 = New System.Windows.Forms.Button
        Me.Button6 = New System.Windows.Forms.Button
        Me.Button8 = New System.Windows.Forms.Button
        Me.Button9 = New System.Windows.Forms.Button
        Me.Button10 = New System.Windows.Forms.Button
        Me.Button11 = New System.Windows.Forms.Button
        Me.Button12 = New System.Windows.Forms.Button
        Me.Button13 = New System.Windows.Forms.Button
        Me.Button7 = New System.Windows.Forms.Button
        Me.Button14 = New System.Windows.Forms.Button
        Me.cmdAdd = New System.Windows.Forms.Button
        Me.cmdSave = New System.Windows.Forms.Button
        Me.cmdUnDo = New System.Windows.Forms.Button
        Me.cmdList = New System.Windows.Forms.Button
        Me.SBar1 = New System.Windows.Forms.StatusBar
        Me.TimerFinder = New System.Windows.Forms.Timer
        Me.TimerCheck = New System.Windows.Forms.Timer
        Me.InputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Button15 = New System.Windows.Forms.Button
        Me.Button16 = New System.Windows.Forms.Button
        Me.Button17 = New System.Windows.Forms.Button
        Me.Button18 = New System.Windows.Forms.Button
        Me.ComboBox1 = New System.Windows.Forms.ComboBox
        '
        'txtInput
        '
        Me.txtInput.AcceptsTab = True
        Me.txtInput.BackColor = System.Drawing.Color.LightBlue
        Me.txtInput.Location = New System.Drawing.Point(8, 8)
        Me.txtInput.Size = New System.Drawing.Size(192, 20)
        Me.txtInput.Text = ""
        '
        'cmdGo
        '
        Me.cmdGo.Location = New System.Drawing.Point(208, 8)
        Me.cmdGo.Size = New System.Drawing.Size(32, 24)
        Me.cmdGo.Text = "Go"
        '
        'txtAccountNo
        '
        Me.txtAccountNo.Enabled = False
        Me.txtAccountNo.Location = New System.Drawing.Point(80, 56)
        Me.txtAccountNo.Size = New System.Drawing.Size(152, 20)
        Me.txtAccountNo.Text = ""
        '
        'txtTitle
        '
        Me.txtTitle.Enabled = False
        Me.txtTitle.Location = New System.Drawing.Point(8, 80)
        Me.txtTitle.Size = New System.Drawing.Size(224, 20)
        Me.txtTitle.Text = ""
        '
        'txtRemarks
        '
        Me.txtRemarks.Enabled = False
        Me.txtRemarks.Location = New System.Drawing.Point(64, 104)
        Me.txtRemarks.Size = New System.Drawing.Size(168, 20)
        Me.txtRemarks.Text = ""
        '
        'txtOnHand
        '
        Me.txtOnHand.Enabled = False
        Me.txtOnHand.Location = New System.Drawing.Point(64, 128)
        Me.txtOnHand.Size = New System.Drawing.Size(168, 20)
        Me.txtOnHand.Text = ""
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(8, 184)
        Me.Button1.Size = New System.Drawing.Size(32, 32)
        Me.Button1.Text = "1"
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(40, 184)
        Me.Button2.Size = New System.Drawing.Size(32, 32)
        Me.Button2.Text = "2"
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(72, 184)
        Me.Button3.Size = New System.Drawing.Size(32, 32)
        Me.Button3.Text = "3"
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(104, 184)
        Me.Button4.Size = New System.Drawing.Size(32, 32)
        Me.Button4.Text = "4"
        '
        'Button5
        '
        Me.Button5.Location = New System.Drawing.Point(136, 184)
        Me.Button5.Size = New System.Drawing.Size(32, 32)
        Me.Button5.Text = "5"
        '
        'Button6
        '
        Me.Button6.Location = New System.Drawing.Point(168, 184)
        Me.Button6.Size = New System.Drawing.Size(32, 32)
        Me.Button6.Text = "Key"
        '
        'Button8
        '
        Me.Button8.Location = New System.Drawing.Point(8, 216)
        Me.Button8.Size = New System.Drawing.Size(32, 32)
        Me.Button8.Text = "6"
        '
        'Button9
        '
        Me.Button9.Location = New System.Drawing.Point(40, 216)
        Me.Button9.Size = New System.Drawing.Size(32, 32)
        Me.Button9.Text = "7"
        '
        'Button10
        '
        Me.Button10.Location = New System.Drawing.Point(72, 216)
        Me.Button10.Size = New System.Drawing.Size(32, 32)
        Me.Button10.Text = "8"
        '
        'Button11
        '
        Me.Button11.Location = New System.Drawing.Point(104, 216)
        Me.Button11.Size = New System.Drawing.Size(32, 32)
        Me.Button11.Text = "9"
        '
        'Button12
        '
        Me.Button12.Location = New System.Drawing.Point(136, 216)
        Me.Button12.Size = New System.Drawing.Size(32, 32)
        Me.Button12.Text = "0"
        '
        'Button13
        '
        Me.Button13.Location = New System.Drawing.Point(168, 216)
        Me.Button13.Size = New System.Drawing.Size(32, 32)
        Me.Button13.Text = "."
        '
        'Button7
        '
        Me.Button7.Location = New System.Drawing.Point(200, 184)
        Me.Button7.Size = New System.Drawing.Size(32, 32)
        Me.Button7.Text = "Clr"
        '
        'Button14
        '
        Me.Button14.Location = New System.Drawing.Point(200, 216)
        Me.Button14.Size = New System.Drawing.Size(32, 32)
        Me.Button14.Text = "-"
        '
        'cmdAdd
        '
        Me.cmdAdd.Location = New System.Drawing.Point(8, 152)
        Me.cmdAdd.Size = New System.Drawing.Size(48, 24)
        Me.cmdAdd.Text = "Add"
        '
        'cmdSave
        '
        Me.cmdSave.Enabled = False
        Me.cmdSave.Location = New System.Drawing.Point(104, 152)
        Me.cmdSave.Size = New System.Drawing.Size(48, 24)
        Me.cmdSave.Text = "Save"
        '
        'cmdUnDo
        '
        Me.cmdUnDo.Enabled = False
        Me.cmdUnDo.Location = New System.Drawing.Point(56, 152)
        Me.cmdUnDo.Size = New System.Drawing.Size(48, 24)
        Me.cmdUnDo.Text = "Un Do"
        '
        'cmdList
        '
        Me.cmdList.Location = New System.Drawing.Point(168, 152)
        Me.cmdList.Size = New System.Drawing.Size(64, 24)
        Me.cmdList.Text = "List"
        '
        'SBar1
        '
        Me.SBar1.Location = New System.Drawing.Point(0, 288)
        Me.SBar1.Size = New System.Drawing.Size(240, 24)
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Turquoise
        Me.Panel1.Controls.Add(Me.ComboBox1)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.txtOnHand)
        Me.Panel1.Controls.Add(Me.txtTitle)
        Me.Panel1.Controls.Add(Me.txtAccountNo)
        Me.Panel1.Size = New System.Drawing.Size(240, 272)
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(8, 32)
        Me.Label5.Size = New System.Drawing.Size(56, 16)
        Me.Label5.Text = "Location:"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(0, 128)
        Me.Label1.Size = New System.Drawing.Size(56, 16)
        Me.Label1.Text = "Stocktake"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(0, 104)
        Me.Label2.Size = New System.Drawing.Size(56, 16)
        Me.Label2.Text = "Remarks"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 56)
        Me.Label4.Size = New System.Drawing.Size(64, 16)
        Me.Label4.Text = "Stock Code"
        '
        'Button15
        '
        Me.Button15.Location = New System.Drawing.Point(96, 216)
        Me.Button15.Size = New System.Drawing.Size(32, 32)
        Me.Button15.Text = "9"
        '
        'Button16
        '
        Me.Button16.Location = New System.Drawing.Point(128, 216)
        Me.Button16.Size = New System.Drawing.Size(32, 32)
        Me.Button16.Text = "0"
        '
        'Button17
        '
        Me.Button17.Location = New System.Drawing.Point(160, 216)
        Me.Button17.Size = New System.Drawing.Size(32, 32)
        Me.Button17.Text = "."
        '
        'Button18
        '
        Me.Button18.Location = New System.Drawing.Point(192, 216)
        Me.Button18.Size = New System.Drawing.Size(32, 32)
        Me.Button18.Text = "-"
        '
        'ComboBox1
        '
        Me.ComboBox1.Location = New System.Drawing.Point(80, 32)
        Me.ComboBox1.Size = New System.Drawing.Size(152, 21)
        '
        'frmStocktake
        '
        Me.ClientSize = New System.Drawing.Size(240, 312)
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
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.txtRemarks)
        Me.Controls.Add(Me.cmdGo)
        Me.Controls.Add(Me.txtInput)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Button15)
        Me.Controls.Add(Me.Button16)
        Me.Controls.Add(Me.Button17)
        Me.Controls.Add(Me.Button18)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Text = "Stocktake"

    End Sub

End Class
