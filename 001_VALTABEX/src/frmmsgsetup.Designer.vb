<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmmsgsetup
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
        Me.txtpath = New System.Windows.Forms.TextBox
        Me.btnbrowse = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.cmbds = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtpwd = New System.Windows.Forms.TextBox
        Me.btnsave = New System.Windows.Forms.Button
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(15, 23)
        Me.Label1.Text = "Agent Data File"
        Me.Label1.Name = "Label1"
        '
        'txtpath
        '
        Me.txtpath.Location = New System.Drawing.Point(140, 20)
        Me.txtpath.Size = New System.Drawing.Size(280, 21)
        Me.txtpath.Name = "txtpath"
        Me.txtpath.TabIndex = 0
        '
        'btnbrowse
        '
        Me.btnbrowse.Location = New System.Drawing.Point(430, 18)
        Me.btnbrowse.Size = New System.Drawing.Size(90, 25)
        Me.btnbrowse.Text = "Browse"
        Me.btnbrowse.UseVisualStyleBackColor = True
        Me.btnbrowse.Name = "btnbrowse"
        Me.btnbrowse.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(15, 58)
        Me.Label2.Text = "Data Source"
        Me.Label2.Name = "Label2"
        '
        'cmbds
        '
        Me.cmbds.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbds.FormattingEnabled = True
        Me.cmbds.Items.AddRange(New Object() {"Access", "Excel"})
        Me.cmbds.Location = New System.Drawing.Point(140, 55)
        Me.cmbds.Size = New System.Drawing.Size(160, 21)
        Me.cmbds.Name = "cmbds"
        Me.cmbds.TabIndex = 2
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(15, 93)
        Me.Label3.Text = "Password"
        Me.Label3.Name = "Label3"
        '
        'txtpwd
        '
        Me.txtpwd.Location = New System.Drawing.Point(140, 90)
        Me.txtpwd.Size = New System.Drawing.Size(160, 21)
        Me.txtpwd.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtpwd.Name = "txtpwd"
        Me.txtpwd.TabIndex = 3
        '
        'btnsave
        '
        Me.btnsave.Location = New System.Drawing.Point(140, 130)
        Me.btnsave.Size = New System.Drawing.Size(90, 25)
        Me.btnsave.Text = "Save"
        Me.btnsave.UseVisualStyleBackColor = True
        Me.btnsave.Name = "btnsave"
        Me.btnsave.TabIndex = 4
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.Filter = "Access / Excel (*.mdb;*.accdb;*.xls;*.xlsx)|*.mdb;*.accdb;*.xls;*.xlsx|All files (*.*)|*.*"
        '
        'frmmsgsetup
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(540, 175)
        Me.Controls.Add(Me.btnsave)
        Me.Controls.Add(Me.txtpwd)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cmbds)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btnbrowse)
        Me.Controls.Add(Me.txtpath)
        Me.Controls.Add(Me.Label1)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "frmmsgsetup"
        Me.ShowIcon = False
        Me.Text = "Data Setting"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtpath As System.Windows.Forms.TextBox
    Friend WithEvents btnbrowse As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmbds As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtpwd As System.Windows.Forms.TextBox
    Friend WithEvents btnsave As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
End Class
