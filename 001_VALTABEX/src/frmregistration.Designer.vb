<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmregistration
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
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtname = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtadd1 = New System.Windows.Forms.TextBox
        Me.txtadd2 = New System.Windows.Forms.TextBox
        Me.txtadd3 = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtcity = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtpincode = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtstate = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.cmbsex = New System.Windows.Forms.ComboBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.dtpdol = New System.Windows.Forms.DateTimePicker
        Me.Label8 = New System.Windows.Forms.Label
        Me.txtphone = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.txtmobile = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.txtemail = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.txtusercode = New System.Windows.Forms.TextBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.txtagcode = New System.Windows.Forms.TextBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.txtbranch = New System.Windows.Forms.TextBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.txtzone = New System.Windows.Forms.TextBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.txtdivision = New System.Windows.Forms.TextBox
        Me.btnregister = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(15, 23)
        Me.Label1.Text = "Name"
        Me.Label1.Name = "Label1"
        '
        'txtname
        '
        Me.txtname.Location = New System.Drawing.Point(120, 20)
        Me.txtname.Size = New System.Drawing.Size(160, 21)
        Me.txtname.Name = "txtname"
        Me.txtname.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(15, 55)
        Me.Label2.Text = "Address"
        Me.Label2.Name = "Label2"
        '
        'txtadd1
        '
        Me.txtadd1.Location = New System.Drawing.Point(120, 52)
        Me.txtadd1.Size = New System.Drawing.Size(160, 21)
        Me.txtadd1.Name = "txtadd1"
        Me.txtadd1.TabIndex = 1
        '
        'txtadd2
        '
        Me.txtadd2.Location = New System.Drawing.Point(120, 84)
        Me.txtadd2.Size = New System.Drawing.Size(160, 21)
        Me.txtadd2.Name = "txtadd2"
        Me.txtadd2.TabIndex = 2
        '
        'txtadd3
        '
        Me.txtadd3.Location = New System.Drawing.Point(120, 116)
        Me.txtadd3.Size = New System.Drawing.Size(160, 21)
        Me.txtadd3.Name = "txtadd3"
        Me.txtadd3.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(15, 151)
        Me.Label3.Text = "City"
        Me.Label3.Name = "Label3"
        '
        'txtcity
        '
        Me.txtcity.Location = New System.Drawing.Point(120, 148)
        Me.txtcity.Size = New System.Drawing.Size(160, 21)
        Me.txtcity.Name = "txtcity"
        Me.txtcity.TabIndex = 4
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(15, 183)
        Me.Label4.Text = "Pin Code"
        Me.Label4.Name = "Label4"
        '
        'txtpincode
        '
        Me.txtpincode.Location = New System.Drawing.Point(120, 180)
        Me.txtpincode.Size = New System.Drawing.Size(160, 21)
        Me.txtpincode.Name = "txtpincode"
        Me.txtpincode.TabIndex = 5
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(15, 215)
        Me.Label5.Text = "State"
        Me.Label5.Name = "Label5"
        '
        'txtstate
        '
        Me.txtstate.Location = New System.Drawing.Point(120, 212)
        Me.txtstate.Size = New System.Drawing.Size(160, 21)
        Me.txtstate.Name = "txtstate"
        Me.txtstate.TabIndex = 6
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(15, 247)
        Me.Label6.Text = "Sex"
        Me.Label6.Name = "Label6"
        '
        'cmbsex
        '
        Me.cmbsex.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbsex.FormattingEnabled = True
        Me.cmbsex.Items.AddRange(New Object() {"Male", "Female"})
        Me.cmbsex.Location = New System.Drawing.Point(120, 244)
        Me.cmbsex.Size = New System.Drawing.Size(160, 21)
        Me.cmbsex.Name = "cmbsex"
        Me.cmbsex.TabIndex = 7
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(300, 23)
        Me.Label7.Text = "Date of Licence"
        Me.Label7.Name = "Label7"
        '
        'dtpdol
        '
        Me.dtpdol.CustomFormat = "dd/MM/yyyy"
        Me.dtpdol.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpdol.Location = New System.Drawing.Point(420, 20)
        Me.dtpdol.Size = New System.Drawing.Size(160, 21)
        Me.dtpdol.Name = "dtpdol"
        Me.dtpdol.TabIndex = 8
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(300, 55)
        Me.Label8.Text = "Phone"
        Me.Label8.Name = "Label8"
        '
        'txtphone
        '
        Me.txtphone.Location = New System.Drawing.Point(420, 52)
        Me.txtphone.Size = New System.Drawing.Size(160, 21)
        Me.txtphone.Name = "txtphone"
        Me.txtphone.TabIndex = 9
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(300, 87)
        Me.Label9.Text = "Mobile"
        Me.Label9.Name = "Label9"
        '
        'txtmobile
        '
        Me.txtmobile.Location = New System.Drawing.Point(420, 84)
        Me.txtmobile.Size = New System.Drawing.Size(160, 21)
        Me.txtmobile.Name = "txtmobile"
        Me.txtmobile.TabIndex = 10
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(300, 119)
        Me.Label10.Text = "E-Mail"
        Me.Label10.Name = "Label10"
        '
        'txtemail
        '
        Me.txtemail.Location = New System.Drawing.Point(420, 116)
        Me.txtemail.Size = New System.Drawing.Size(160, 21)
        Me.txtemail.Name = "txtemail"
        Me.txtemail.TabIndex = 11
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(300, 151)
        Me.Label11.Text = "User Code"
        Me.Label11.Name = "Label11"
        '
        'txtusercode
        '
        Me.txtusercode.Location = New System.Drawing.Point(420, 148)
        Me.txtusercode.Size = New System.Drawing.Size(160, 21)
        Me.txtusercode.Name = "txtusercode"
        Me.txtusercode.TabIndex = 12
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(300, 183)
        Me.Label12.Text = "Agency Code"
        Me.Label12.Name = "Label12"
        '
        'txtagcode
        '
        Me.txtagcode.Location = New System.Drawing.Point(420, 180)
        Me.txtagcode.Size = New System.Drawing.Size(160, 21)
        Me.txtagcode.Name = "txtagcode"
        Me.txtagcode.TabIndex = 13
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(300, 215)
        Me.Label13.Text = "Branch"
        Me.Label13.Name = "Label13"
        '
        'txtbranch
        '
        Me.txtbranch.Location = New System.Drawing.Point(420, 212)
        Me.txtbranch.Size = New System.Drawing.Size(160, 21)
        Me.txtbranch.Name = "txtbranch"
        Me.txtbranch.TabIndex = 14
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(300, 247)
        Me.Label14.Text = "Zone"
        Me.Label14.Name = "Label14"
        '
        'txtzone
        '
        Me.txtzone.Location = New System.Drawing.Point(420, 244)
        Me.txtzone.Size = New System.Drawing.Size(160, 21)
        Me.txtzone.Name = "txtzone"
        Me.txtzone.TabIndex = 15
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(300, 279)
        Me.Label15.Text = "Division"
        Me.Label15.Name = "Label15"
        '
        'txtdivision
        '
        Me.txtdivision.Location = New System.Drawing.Point(420, 276)
        Me.txtdivision.Size = New System.Drawing.Size(160, 21)
        Me.txtdivision.Name = "txtdivision"
        Me.txtdivision.TabIndex = 16
        '
        'btnregister
        '
        Me.btnregister.Location = New System.Drawing.Point(260, 320)
        Me.btnregister.Size = New System.Drawing.Size(90, 25)
        Me.btnregister.Text = "Register"
        Me.btnregister.UseVisualStyleBackColor = True
        Me.btnregister.Name = "btnregister"
        Me.btnregister.TabIndex = 17
        '
        'frmregistration
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(610, 370)
        Me.Controls.Add(Me.btnregister)
        Me.Controls.Add(Me.txtdivision)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.txtzone)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.txtbranch)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.txtagcode)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.txtusercode)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.txtemail)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.txtmobile)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.txtphone)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.dtpdol)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.cmbsex)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.txtstate)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txtpincode)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtcity)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtadd3)
        Me.Controls.Add(Me.txtadd2)
        Me.Controls.Add(Me.txtadd1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtname)
        Me.Controls.Add(Me.Label1)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Name = "frmregistration"
        Me.ShowIcon = False
        Me.Text = "Registration"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtname As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtadd1 As System.Windows.Forms.TextBox
    Friend WithEvents txtadd2 As System.Windows.Forms.TextBox
    Friend WithEvents txtadd3 As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtcity As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtpincode As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtstate As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cmbsex As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents dtpdol As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtphone As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtmobile As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtemail As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txtusercode As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txtagcode As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents txtbranch As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents txtzone As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents txtdivision As System.Windows.Forms.TextBox
    Friend WithEvents btnregister As System.Windows.Forms.Button
End Class
