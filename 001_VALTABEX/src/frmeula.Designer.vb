<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmeula
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.txtagreement = New System.Windows.Forms.TextBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.lblquestion = New System.Windows.Forms.Label
        Me.btnaccept = New System.Windows.Forms.Button
        Me.btndecline = New System.Windows.Forms.Button
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtagreement
        '
        Me.txtagreement.BackColor = System.Drawing.Color.White
        Me.txtagreement.Location = New System.Drawing.Point(12, 12)
        Me.txtagreement.Multiline = True
        Me.txtagreement.Name = "txtagreement"
        Me.txtagreement.ReadOnly = True
        Me.txtagreement.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtagreement.Size = New System.Drawing.Size(500, 268)
        Me.txtagreement.TabIndex = 0
        Me.txtagreement.TabStop = False
        Me.txtagreement.Text = "END USER LICENCE AGREEMENT" & vbCrLf & vbCrLf & _
            "This software is licensed, not sold. The evaluation copy may be used for a limited number of runs to judge whether it suits your needs; after that it must be registered to go on working." & vbCrLf & vbCrLf & _
            "You may not copy, modify, reverse engineer or pass on the software, nor remove or get round its evaluation and registration checks." & vbCrLf & vbCrLf & _
            "The software is provided as it is, without warranty of any kind. The vendor is not liable for any loss arising from its use, including loss of data." & vbCrLf & vbCrLf & _
            "By choosing I Accept you agree to these terms. If you do not agree, choose I Decline and the program will close."
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.lblquestion)
        Me.Panel1.Controls.Add(Me.btnaccept)
        Me.Panel1.Controls.Add(Me.btndecline)
        Me.Panel1.Location = New System.Drawing.Point(0, 286)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(505, 149)
        Me.Panel1.TabIndex = 1
        '
        'lblquestion
        '
        Me.lblquestion.Location = New System.Drawing.Point(12, 10)
        Me.lblquestion.Name = "lblquestion"
        Me.lblquestion.Size = New System.Drawing.Size(480, 30)
        Me.lblquestion.TabIndex = 0
        Me.lblquestion.Text = "Do you accept all the terms of the preceding licence agreement?"
        '
        'btnaccept
        '
        Me.btnaccept.Location = New System.Drawing.Point(150, 50)
        Me.btnaccept.Name = "btnaccept"
        Me.btnaccept.Size = New System.Drawing.Size(90, 25)
        Me.btnaccept.TabIndex = 1
        Me.btnaccept.Text = "I Accept"
        Me.btnaccept.UseVisualStyleBackColor = True
        '
        'btndecline
        '
        Me.btndecline.Location = New System.Drawing.Point(265, 50)
        Me.btndecline.Name = "btndecline"
        Me.btndecline.Size = New System.Drawing.Size(90, 25)
        Me.btndecline.TabIndex = 2
        Me.btndecline.Text = "I Decline"
        Me.btndecline.UseVisualStyleBackColor = True
        '
        'frmeula
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(524, 417)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.txtagreement)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmeula"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Licence Agreement"
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtagreement As System.Windows.Forms.TextBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblquestion As System.Windows.Forms.Label
    Friend WithEvents btnaccept As System.Windows.Forms.Button
    Friend WithEvents btndecline As System.Windows.Forms.Button
End Class
