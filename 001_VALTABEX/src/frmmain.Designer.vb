<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmmain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmmain))
        Me.pnp1 = New System.Windows.Forms.Panel()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.lblst = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ProgressBar1 = New System.Windows.Forms.ToolStripProgressBar()
        Me.lblcpid = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.pgbar = New System.Windows.Forms.ProgressBar()
        Me.shkclose = New AxShockwaveFlashObjects.AxShockwaveFlash()
        Me.lbltime = New System.Windows.Forms.Label()
        Me.shkexit = New AxShockwaveFlashObjects.AxShockwaveFlash()
        Me.pnp = New System.Windows.Forms.FlowLayoutPanel()
        Me.pnp2 = New System.Windows.Forms.FlowLayoutPanel()
        Me.cd1 = New System.Windows.Forms.SaveFileDialog()
        Me.cd = New System.Windows.Forms.OpenFileDialog()
        Me.tm = New System.Windows.Forms.Timer(Me.components)
        Me.tm1 = New System.Windows.Forms.Timer(Me.components)
        Me.shkschedule = New AxShockwaveFlashObjects.AxShockwaveFlash()
        Me.shkcalendar = New AxShockwaveFlashObjects.AxShockwaveFlash()
        Me.shkcalc = New AxShockwaveFlashObjects.AxShockwaveFlash()
        Me.shksend_msg = New AxShockwaveFlashObjects.AxShockwaveFlash()
        Me.shkreg_form = New AxShockwaveFlashObjects.AxShockwaveFlash()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.shkimage = New AxShockwaveFlashObjects.AxShockwaveFlash()
        Me.Button8 = New System.Windows.Forms.Button()
        Me.Button9 = New System.Windows.Forms.Button()
        Me.Button10 = New System.Windows.Forms.Button()
        Me.Button11 = New System.Windows.Forms.Button()
        Me.Button12 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.pnp1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        CType(Me.shkclose, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.shkexit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.shkschedule, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.shkcalendar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.shkcalc, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.shksend_msg, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.shkreg_form, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.shkimage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnp1
        '
        Me.pnp1.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(234, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.pnp1.Controls.Add(Me.StatusStrip1)
        Me.pnp1.Controls.Add(Me.lblcpid)
        Me.pnp1.Controls.Add(Me.Label2)
        Me.pnp1.Controls.Add(Me.Label1)
        Me.pnp1.Controls.Add(Me.pgbar)
        Me.pnp1.Controls.Add(Me.shkclose)
        Me.pnp1.Controls.Add(Me.lbltime)
        Me.pnp1.Controls.Add(Me.shkexit)
        Me.pnp1.Location = New System.Drawing.Point(-1, 546)
        Me.pnp1.Name = "pnp1"
        Me.pnp1.Size = New System.Drawing.Size(795, 30)
        Me.pnp1.TabIndex = 39
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblst, Me.ProgressBar1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 8)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(795, 22)
        Me.StatusStrip1.TabIndex = 6
        Me.StatusStrip1.Text = "Please Wait... Data Syncronizing."
        Me.StatusStrip1.Visible = False
        '
        'lblst
        '
        Me.lblst.Name = "lblst"
        Me.lblst.Size = New System.Drawing.Size(111, 17)
        Me.lblst.Text = "ToolStripStatusLabel1"
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(100, 16)
        '
        'lblcpid
        '
        Me.lblcpid.AutoSize = True
        Me.lblcpid.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblcpid.Location = New System.Drawing.Point(537, 7)
        Me.lblcpid.Name = "lblcpid"
        Me.lblcpid.Size = New System.Drawing.Size(0, 13)
        Me.lblcpid.TabIndex = 5
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(345, 9)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(33, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "text"
        Me.Label2.Visible = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(638, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(0, 13)
        Me.Label1.TabIndex = 3
        '
        'pgbar
        '
        Me.pgbar.BackColor = System.Drawing.SystemColors.Control
        Me.pgbar.ForeColor = System.Drawing.Color.Red
        Me.pgbar.Location = New System.Drawing.Point(190, 8)
        Me.pgbar.Name = "pgbar"
        Me.pgbar.Size = New System.Drawing.Size(149, 15)
        Me.pgbar.Step = 20
        Me.pgbar.TabIndex = 2
        '
        'shkclose
        '
        Me.shkclose.Enabled = True
        Me.shkclose.Location = New System.Drawing.Point(744, 1)
        Me.shkclose.Name = "shkclose"
        Me.shkclose.OcxState = CType(resources.GetObject("shkclose.OcxState"), System.Windows.Forms.AxHost.State)
        Me.shkclose.Size = New System.Drawing.Size(34, 35)
        Me.shkclose.TabIndex = 1
        '
        'lbltime
        '
        Me.lbltime.AutoSize = True
        Me.lbltime.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbltime.Location = New System.Drawing.Point(12, 8)
        Me.lbltime.Name = "lbltime"
        Me.lbltime.Size = New System.Drawing.Size(50, 13)
        Me.lbltime.TabIndex = 0
        Me.lbltime.Text = "Label1"
        '
        'shkexit
        '
        Me.shkexit.Enabled = True
        Me.shkexit.Location = New System.Drawing.Point(665, 0)
        Me.shkexit.Name = "shkexit"
        Me.shkexit.OcxState = CType(resources.GetObject("shkexit.OcxState"), System.Windows.Forms.AxHost.State)
        Me.shkexit.Size = New System.Drawing.Size(45, 38)
        Me.shkexit.TabIndex = 12
        '
        'pnp
        '
        Me.pnp.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.pnp.AutoSize = True
        Me.pnp.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnp.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(234, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.pnp.Location = New System.Drawing.Point(192, 150)
        Me.pnp.Name = "pnp"
        Me.pnp.Size = New System.Drawing.Size(0, 0)
        Me.pnp.TabIndex = 41
        '
        'pnp2
        '
        Me.pnp2.AutoSize = True
        Me.pnp2.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnp2.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(234, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.pnp2.Location = New System.Drawing.Point(192, 150)
        Me.pnp2.Name = "pnp2"
        Me.pnp2.Size = New System.Drawing.Size(0, 0)
        Me.pnp2.TabIndex = 43
        '
        'cd1
        '
        Me.cd1.InitialDirectory = "c:"
        '
        'shkschedule
        '
        Me.shkschedule.Enabled = True
        Me.shkschedule.Location = New System.Drawing.Point(511, 86)
        Me.shkschedule.Name = "shkschedule"
        Me.shkschedule.OcxState = CType(resources.GetObject("shkschedule.OcxState"), System.Windows.Forms.AxHost.State)
        Me.shkschedule.Size = New System.Drawing.Size(58, 64)
        Me.shkschedule.TabIndex = 32
        '
        'shkcalendar
        '
        Me.shkcalendar.Enabled = True
        Me.shkcalendar.Location = New System.Drawing.Point(566, 86)
        Me.shkcalendar.Name = "shkcalendar"
        Me.shkcalendar.OcxState = CType(resources.GetObject("shkcalendar.OcxState"), System.Windows.Forms.AxHost.State)
        Me.shkcalendar.Size = New System.Drawing.Size(58, 64)
        Me.shkcalendar.TabIndex = 31
        '
        'shkcalc
        '
        Me.shkcalc.Enabled = True
        Me.shkcalc.Location = New System.Drawing.Point(620, 86)
        Me.shkcalc.Name = "shkcalc"
        Me.shkcalc.OcxState = CType(resources.GetObject("shkcalc.OcxState"), System.Windows.Forms.AxHost.State)
        Me.shkcalc.Size = New System.Drawing.Size(58, 64)
        Me.shkcalc.TabIndex = 30
        '
        'shksend_msg
        '
        Me.shksend_msg.Enabled = True
        Me.shksend_msg.Location = New System.Drawing.Point(678, 86)
        Me.shksend_msg.Name = "shksend_msg"
        Me.shksend_msg.OcxState = CType(resources.GetObject("shksend_msg.OcxState"), System.Windows.Forms.AxHost.State)
        Me.shksend_msg.Size = New System.Drawing.Size(58, 64)
        Me.shksend_msg.TabIndex = 29
        '
        'shkreg_form
        '
        Me.shkreg_form.Enabled = True
        Me.shkreg_form.Location = New System.Drawing.Point(736, 86)
        Me.shkreg_form.Name = "shkreg_form"
        Me.shkreg_form.OcxState = CType(resources.GetObject("shkreg_form.OcxState"), System.Windows.Forms.AxHost.State)
        Me.shkreg_form.Size = New System.Drawing.Size(58, 64)
        Me.shkreg_form.TabIndex = 47
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(12, 109)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(141, 17)
        Me.Label3.TabIndex = 49
        Me.Label3.Text = "Choose Your Agency"
        '
        'ComboBox1
        '
        Me.ComboBox1.BackColor = System.Drawing.SystemColors.WindowFrame
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.ForeColor = System.Drawing.Color.FloralWhite
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Items.AddRange(New Object() {"Select Agency", "ALL"})
        Me.ComboBox1.Location = New System.Drawing.Point(194, 108)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(144, 21)
        Me.ComboBox1.TabIndex = 50
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.Color.DodgerBlue
        Me.Button1.BackgroundImage = My.Resources.Resources.btn
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button1.Font = New System.Drawing.Font("Comic Sans MS", 8.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.ForeColor = System.Drawing.Color.White
        Me.Button1.Location = New System.Drawing.Point(15, 436)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(132, 26)
        Me.Button1.TabIndex = 52
        Me.Button1.Text = "Multiple Due"
        Me.Button1.UseVisualStyleBackColor = False
        '
        'Button3
        '
        Me.Button3.BackColor = System.Drawing.Color.DodgerBlue
        Me.Button3.BackgroundImage = My.Resources.Resources.btn
        Me.Button3.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button3.Font = New System.Drawing.Font("Comic Sans MS", 8.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button3.ForeColor = System.Drawing.Color.White
        Me.Button3.Location = New System.Drawing.Point(15, 182)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(132, 26)
        Me.Button3.TabIndex = 55
        Me.Button3.Text = "Policy"
        Me.Button3.UseVisualStyleBackColor = False
        '
        'Button4
        '
        Me.Button4.BackColor = System.Drawing.Color.DodgerBlue
        Me.Button4.BackgroundImage = My.Resources.Resources.btn
        Me.Button4.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button4.Font = New System.Drawing.Font("Comic Sans MS", 8.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button4.ForeColor = System.Drawing.Color.White
        Me.Button4.Location = New System.Drawing.Point(15, 214)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(132, 26)
        Me.Button4.TabIndex = 56
        Me.Button4.Text = "Premium Due"
        Me.Button4.UseVisualStyleBackColor = False
        '
        'Button5
        '
        Me.Button5.BackColor = System.Drawing.Color.DodgerBlue
        Me.Button5.BackgroundImage = My.Resources.Resources.btn
        Me.Button5.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button5.Font = New System.Drawing.Font("Comic Sans MS", 8.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button5.ForeColor = System.Drawing.Color.White
        Me.Button5.Location = New System.Drawing.Point(15, 246)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(132, 26)
        Me.Button5.TabIndex = 57
        Me.Button5.Text = "Premium Outstanding"
        Me.Button5.UseVisualStyleBackColor = False
        '
        'Button6
        '
        Me.Button6.BackColor = System.Drawing.Color.DodgerBlue
        Me.Button6.BackgroundImage = My.Resources.Resources.btn
        Me.Button6.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button6.Font = New System.Drawing.Font("Comic Sans MS", 8.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button6.ForeColor = System.Drawing.Color.White
        Me.Button6.Location = New System.Drawing.Point(15, 278)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(132, 26)
        Me.Button6.TabIndex = 58
        Me.Button6.Text = "SB List"
        Me.Button6.UseVisualStyleBackColor = False
        '
        'Button7
        '
        Me.Button7.BackColor = System.Drawing.Color.DodgerBlue
        Me.Button7.BackgroundImage = My.Resources.Resources.btn
        Me.Button7.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button7.Font = New System.Drawing.Font("Comic Sans MS", 8.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button7.ForeColor = System.Drawing.Color.White
        Me.Button7.Location = New System.Drawing.Point(15, 310)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(132, 26)
        Me.Button7.TabIndex = 59
        Me.Button7.Text = "Lapsed"
        Me.Button7.UseVisualStyleBackColor = False
        '
        'shkimage
        '
        Me.shkimage.Enabled = True
        Me.shkimage.Location = New System.Drawing.Point(189, 150)
        Me.shkimage.Name = "shkimage"
        Me.shkimage.OcxState = CType(resources.GetObject("shkimage.OcxState"), System.Windows.Forms.AxHost.State)
        Me.shkimage.Size = New System.Drawing.Size(607, 376)
        Me.shkimage.TabIndex = 33
        '
        'Button8
        '
        Me.Button8.BackColor = System.Drawing.Color.DodgerBlue
        Me.Button8.BackgroundImage = My.Resources.Resources.btn
        Me.Button8.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button8.Font = New System.Drawing.Font("Comic Sans MS", 8.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button8.ForeColor = System.Drawing.Color.White
        Me.Button8.Location = New System.Drawing.Point(15, 342)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(132, 26)
        Me.Button8.TabIndex = 60
        Me.Button8.Text = "Maturity List"
        Me.Button8.UseVisualStyleBackColor = False
        '
        'Button9
        '
        Me.Button9.BackColor = System.Drawing.Color.DodgerBlue
        Me.Button9.BackgroundImage = My.Resources.Resources.btn
        Me.Button9.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button9.Font = New System.Drawing.Font("Comic Sans MS", 8.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button9.ForeColor = System.Drawing.Color.White
        Me.Button9.Location = New System.Drawing.Point(15, 374)
        Me.Button9.Name = "Button9"
        Me.Button9.Size = New System.Drawing.Size(132, 26)
        Me.Button9.TabIndex = 61
        Me.Button9.Text = "Loan Interest Due"
        Me.Button9.UseVisualStyleBackColor = False
        '
        'Button10
        '
        Me.Button10.BackColor = System.Drawing.Color.DodgerBlue
        Me.Button10.BackgroundImage = My.Resources.Resources.btn
        Me.Button10.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button10.Font = New System.Drawing.Font("Comic Sans MS", 8.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button10.ForeColor = System.Drawing.Color.White
        Me.Button10.Location = New System.Drawing.Point(15, 404)
        Me.Button10.Name = "Button10"
        Me.Button10.Size = New System.Drawing.Size(132, 26)
        Me.Button10.TabIndex = 62
        Me.Button10.Text = "Other Investment"
        Me.Button10.UseVisualStyleBackColor = False
        '
        'Button11
        '
        Me.Button11.BackColor = System.Drawing.Color.DodgerBlue
        Me.Button11.BackgroundImage = My.Resources.Resources.btn
        Me.Button11.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button11.Font = New System.Drawing.Font("Comic Sans MS", 8.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button11.ForeColor = System.Drawing.Color.White
        Me.Button11.Location = New System.Drawing.Point(15, 468)
        Me.Button11.Name = "Button11"
        Me.Button11.Size = New System.Drawing.Size(132, 26)
        Me.Button11.TabIndex = 63
        Me.Button11.Text = "Anniversary"
        Me.Button11.UseVisualStyleBackColor = False
        '
        'Button12
        '
        Me.Button12.BackColor = System.Drawing.Color.DodgerBlue
        Me.Button12.BackgroundImage = My.Resources.Resources.btn
        Me.Button12.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button12.Font = New System.Drawing.Font("Comic Sans MS", 8.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button12.ForeColor = System.Drawing.Color.White
        Me.Button12.Location = New System.Drawing.Point(15, 500)
        Me.Button12.Name = "Button12"
        Me.Button12.Size = New System.Drawing.Size(132, 26)
        Me.Button12.TabIndex = 64
        Me.Button12.Text = "Birthday"
        Me.Button12.UseVisualStyleBackColor = False
        '
        'Button2
        '
        Me.Button2.BackColor = System.Drawing.Color.DodgerBlue
        Me.Button2.BackgroundImage = My.Resources.Resources.btn
        Me.Button2.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button2.Font = New System.Drawing.Font("Comic Sans MS", 8.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button2.ForeColor = System.Drawing.Color.White
        Me.Button2.Location = New System.Drawing.Point(15, 150)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(132, 26)
        Me.Button2.TabIndex = 54
        Me.Button2.Text = "Client"
        Me.Button2.UseVisualStyleBackColor = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.img_04
        Me.PictureBox1.Location = New System.Drawing.Point(2, -6)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(792, 92)
        Me.PictureBox1.TabIndex = 5
        Me.PictureBox1.TabStop = False
        '
        'frmmain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(234, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(794, 575)
        Me.Controls.Add(Me.Button12)
        Me.Controls.Add(Me.Button11)
        Me.Controls.Add(Me.Button10)
        Me.Controls.Add(Me.Button9)
        Me.Controls.Add(Me.Button8)
        Me.Controls.Add(Me.Button7)
        Me.Controls.Add(Me.Button6)
        Me.Controls.Add(Me.Button5)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.ComboBox1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.shkreg_form)
        Me.Controls.Add(Me.pnp2)
        Me.Controls.Add(Me.pnp)
        Me.Controls.Add(Me.pnp1)
        Me.Controls.Add(Me.shkschedule)
        Me.Controls.Add(Me.shkcalendar)
        Me.Controls.Add(Me.shkcalc)
        Me.Controls.Add(Me.shksend_msg)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.shkimage)
        Me.ForeColor = System.Drawing.Color.Black
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "frmmain"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "BLISS MOBILE AGENT[14.07.22]"
        Me.pnp1.ResumeLayout(False)
        Me.pnp1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        CType(Me.shkclose, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.shkexit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.shkschedule, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.shkcalendar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.shkcalc, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.shksend_msg, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.shkreg_form, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.shkimage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents shkexit As AxShockwaveFlashObjects.AxShockwaveFlash
    Friend WithEvents shksend_msg As AxShockwaveFlashObjects.AxShockwaveFlash
    Friend WithEvents shkcalc As AxShockwaveFlashObjects.AxShockwaveFlash
    Friend WithEvents shkcalendar As AxShockwaveFlashObjects.AxShockwaveFlash
    Friend WithEvents shkschedule As AxShockwaveFlashObjects.AxShockwaveFlash
    Friend WithEvents lbltime As System.Windows.Forms.Label
    Friend WithEvents shkclose As AxShockwaveFlashObjects.AxShockwaveFlash
    Friend WithEvents cd1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents cd As System.Windows.Forms.OpenFileDialog
    Friend WithEvents pgbar As System.Windows.Forms.ProgressBar
    Friend WithEvents tm As System.Windows.Forms.Timer
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ag As AxAgentObjects.AxAgent
    Public WithEvents tm1 As System.Windows.Forms.Timer
    Public WithEvents pnp1 As System.Windows.Forms.Panel
    Public WithEvents pnp As System.Windows.Forms.FlowLayoutPanel
    Public WithEvents pnp2 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents lblcpid As System.Windows.Forms.Label
    Friend WithEvents shkreg_form As AxShockwaveFlashObjects.AxShockwaveFlash
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents shkimage As AxShockwaveFlashObjects.AxShockwaveFlash
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents Button9 As System.Windows.Forms.Button
    Friend WithEvents Button10 As System.Windows.Forms.Button
    Friend WithEvents Button11 As System.Windows.Forms.Button
    Friend WithEvents Button12 As System.Windows.Forms.Button
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents lblst As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ToolStripProgressBar

End Class
