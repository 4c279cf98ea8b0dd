Partial Public Class frmInventry
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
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
    Friend WithEvents cmdGo As System.Windows.Forms.Button
    Friend WithEvents cmdList As System.Windows.Forms.Button
    Friend WithEvents TimerFinder As System.Windows.Forms.Timer
    Friend WithEvents txtTitle As System.Windows.Forms.TextBox
    Friend WithEvents txtAccountNo As System.Windows.Forms.TextBox
    Friend WithEvents TimerCheck As System.Windows.Forms.Timer
    Friend WithEvents txtCost As System.Windows.Forms.TextBox
    Friend WithEvents InputPanel1 As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents InputPanel2 As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents txtOnHand As System.Windows.Forms.TextBox
    Friend WithEvents txtPrice1 As System.Windows.Forms.TextBox
    Friend WithEvents txtRemarks As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmdSum As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmInventry))
        Me.txtInput = New System.Windows.Forms.TextBox
        Me.cmdGo = New System.Windows.Forms.Button
        Me.txtAccountNo = New System.Windows.Forms.TextBox
        Me.txtTitle = New System.Windows.Forms.TextBox
        Me.txtRemarks = New System.Windows.Forms.TextBox
        Me.txtPrice1 = New System.Windows.Forms.TextBox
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
        Me.cmdList = New System.Windows.Forms.Button
        Me.TimerFinder = New System.Windows.Forms.Timer
        Me.TimerCheck = New System.Windows.Forms.Timer
        Me.txtCost = New System.Windows.Forms.TextBox
        Me.InputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel
        Me.InputPanel2 = New Microsoft.WindowsCE.Forms.InputPanel
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.cmdSum = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtInput.AcceptsTab = True
        Me.txtInput.BackColor = System.Drawing.Color.LightBlue
        Me.txtInput.Location = New System.Drawing.Point(8, 8)
        Me.txtInput.Size = New System.Drawing.Size(192, 20)
        Me.txtInput.Text = ""
        Me.cmdGo.Location = New System.Drawing.Point(208, 8)
        Me.cmdGo.Size = New System.Drawing.Size(32, 24)
        Me.cmdGo.Text = "Go"
        Me.txtAccountNo.Location = New System.Drawing.Point(88, 48)
        Me.txtAccountNo.Size = New System.Drawing.Size(144, 20)
        Me.txtAccountNo.Text = ""
        Me.txtTitle.Location = New System.Drawing.Point(8, 72)
        Me.txtTitle.Size = New System.Drawing.Size(224, 20)
        Me.txtTitle.Text = ""
        Me.txtRemarks.Location = New System.Drawing.Point(64, 96)
        Me.txtRemarks.Size = New System.Drawing.Size(168, 20)
        Me.txtRemarks.Text = ""
        Me.txtPrice1.Location = New System.Drawing.Point(64, 120)
        Me.txtPrice1.Size = New System.Drawing.Size(64, 20)
        Me.txtPrice1.Text = ""
        Me.txtOnHand.BackColor = System.Drawing.Color.LightSkyBlue
        Me.txtOnHand.Location = New System.Drawing.Point(64, 144)
        Me.txtOnHand.Size = New System.Drawing.Size(48, 20)
        Me.txtOnHand.Text = ""
        Me.Button1.Location = New System.Drawing.Point(8, 176)
        Me.Button1.Size = New System.Drawing.Size(32, 32)
        Me.Button1.Text = "1"
        Me.Button2.Location = New System.Drawing.Point(40, 176)
        Me.Button2.Size = New System.Drawing.Size(32, 32)
        Me.Button2.Text = "2"
        Me.Button3.Location = New System.Drawing.Point(72, 176)
        Me.Button3.Size = New System.Drawing.Size(32, 32)
        Me.Button3.Text = "3"
        Me.Button4.Location = New System.Drawing.Point(104, 176)
        Me.Button4.Size = New System.Drawing.Size(32, 32)
        Me.Button4.Text = "4"
        Me.Button5.Location = New System.Drawing.Point(136, 176)
        Me.Button5.Size = New System.Drawing.Size(32, 32)
        Me.Button5.Text = "5"
        Me.Button6.Location = New System.Drawing.Point(168, 176)
        Me.Button6.Size = New System.Drawing.Size(32, 32)
        Me.Button6.Text = "Key"
        Me.Button8.Location = New System.Drawing.Point(8, 208)
        Me.Button8.Size = New System.Drawing.Size(32, 32)
        Me.Button8.Text = "6"
        Me.Button9.Location = New System.Drawing.Point(40, 208)
        Me.Button9.Size = New System.Drawing.Size(32, 32)
        Me.Button9.Text = "7"
        Me.Button10.Location = New System.Drawing.Point(72, 208)
        Me.Button10.Size = New System.Drawing.Size(32, 32)
        Me.Button10.Text = "8"
        Me.Button11.Location = New System.Drawing.Point(104, 208)
        Me.Button11.Size = New System.Drawing.Size(32, 32)
        Me.Button11.Text = "9"
        Me.Button12.Location = New System.Drawing.Point(136, 208)
        Me.Button12.Size = New System.Drawing.Size(32, 32)
        Me.Button12.Text = "0"
        Me.Button13.Location = New System.Drawing.Point(168, 208)
        Me.Button13.Size = New System.Drawing.Size(32, 32)
        Me.Button13.Text = "."
        Me.Button7.Location = New System.Drawing.Point(200, 176)
        Me.Button7.Size = New System.Drawing.Size(32, 32)
        Me.Button7.Text = "Clr"
        Me.Button14.Location = New System.Drawing.Point(200, 208)
        Me.Button14.Size = New System.Drawing.Size(32, 32)
        Me.Button14.Text = "Del"
        Me.cmdList.Location = New System.Drawing.Point(168, 144)
        Me.cmdList.Size = New System.Drawing.Size(64, 24)
        Me.cmdList.Text = "List"
        Me.txtCost.Location = New System.Drawing.Point(168, 120)
        Me.txtCost.Size = New System.Drawing.Size(64, 20)
        Me.txtCost.Text = ""
        Me.Panel1.BackColor = System.Drawing.Color.LightSkyBlue
        Me.Panel1.Controls.Add(Me.cmdSum)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Size = New System.Drawing.Size(240, 272)
        Me.cmdSum.Location = New System.Drawing.Point(120, 144)
        Me.cmdSum.Size = New System.Drawing.Size(24, 24)
        Me.cmdSum.Text = "?"
        Me.cmdSum.Visible = False
        Me.Label3.Location = New System.Drawing.Point(8, 120)
        Me.Label3.Size = New System.Drawing.Size(48, 16)
        Me.Label3.Text = "Retail"
        Me.Label2.Location = New System.Drawing.Point(8, 96)
        Me.Label2.Size = New System.Drawing.Size(48, 16)
        Me.Label2.Text = "Remarks"
        Me.Label5.Location = New System.Drawing.Point(8, 48)
        Me.Label5.Size = New System.Drawing.Size(72, 16)
        Me.Label5.Text = "Stock Code"
        Me.Label4.Location = New System.Drawing.Point(136, 120)
        Me.Label4.Size = New System.Drawing.Size(32, 16)
        Me.Label4.Text = "Cost"
        Me.Label1.Location = New System.Drawing.Point(8, 144)
        Me.Label1.Size = New System.Drawing.Size(48, 16)
        Me.Label1.Text = "Stock"
        Me.ClientSize = New System.Drawing.Size(240, 271)
        Me.Controls.Add(Me.txtCost)
        Me.Controls.Add(Me.cmdList)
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
        Me.Controls.Add(Me.txtOnHand)
        Me.Controls.Add(Me.txtPrice1)
        Me.Controls.Add(Me.txtRemarks)
        Me.Controls.Add(Me.txtTitle)
        Me.Controls.Add(Me.txtAccountNo)
        Me.Controls.Add(Me.cmdGo)
        Me.Controls.Add(Me.txtInput)
        Me.Controls.Add(Me.Panel1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Text = "Inventory"

    End Sub

End Class
