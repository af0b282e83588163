''' <summary>
''' Registration from the start screen: the user code must be confirmed by the licence server
''' (IsmisUserCode) before the details go to settings.ini and the main window opens.
''' </summary>
Public Class frmregistration
    Dim cl As New AgentUtilities

    Private Sub frmregistration_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        cmbsex.SelectedIndex = 0
    End Sub

    Private Sub btnregister_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnregister.Click
        If Trim(txtusercode.Text) = "" Then
            MsgBox("Please Enter User Code !", MsgBoxStyle.Information, "BLISS MOBILE AGENT")
            Exit Sub
        End If
        strUserCode = Trim(txtusercode.Text)
        If cl.IsmisUserCode(strUserCode) = "True" Then
            SaveSettings(version, txtname.Text, txtadd1.Text, txtadd2.Text, txtadd3.Text, txtcity.Text, txtpincode.Text, txtstate.Text, cmbsex.Text, Format(dtpdol.Value, "dd/MM/yyyy"), txtphone.Text, txtmobile.Text, txtemail.Text, strUserCode, "", "", txtzone.Text, txtdivision.Text, txtbranch.Text, txtagcode.Text)
            Me.Hide()
            My.Forms.frmmain.Show()
        Else
            MsgBox("User Code is not valid !", MsgBoxStyle.Information, "BLISS MOBILE AGENT")
        End If
    End Sub

    Private Sub frmregistration_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Closed without registering: back to the start screen, which was only hidden.
        My.Forms.frmevaluate.Show()
    End Sub

    Private Sub frmregistration_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        If Asc(e.KeyChar) = 13 Then
            SendKeys.Send("{TAB}")
        End If
    End Sub
End Class
