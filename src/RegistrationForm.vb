Imports System.IO
''' <summary>
''' Licence registration: shows this machine's code for the user to send when buying, and takes the
''' registration key. Only the key that yanzhengC expects (ZsyzText) is accepted.
''' </summary>
Public Class RegistrationForm

    '注册
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        If KeyTextBox.Text <> "" And KeyTextBox.Text = ZsyzText Then
            ' ReadLicenseFile compares the whole file with the key, so no line break follows it.
            File.WriteAllText(Path.Combine(Application.StartupPath, "zs.sys"), KeyTextBox.Text)
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        Else
            MessageBox.Show("注册码不正确，请重新输入！", "提示信息", MessageBoxButtons.OK, MessageBoxIcon.Error)
            KeyTextBox.Focus()
        End If
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    '购买
    Private Sub BuyButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BuyButton.Click
        goumai.ShowDialog()
    End Sub

    Private Sub RegistrationForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        AddHandler Me.Paint, AddressOf jianbianP
    End Sub
End Class
