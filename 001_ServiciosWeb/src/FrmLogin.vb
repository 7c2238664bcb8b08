''' <summary>
''' Asks for the tool's user and password; UserLogin checks the password against cfg.json.
''' </summary>
Public Class FrmLogin

    Private Sub FrmLogin_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Vars.mBoolLoginData = False
        TxbUser.Text = Vars.mLastUser
        TxbPassword.Select()
    End Sub

    Private Sub BtnOk_Click(sender As Object, e As EventArgs) Handles BtnOk.Click
        Vars.mBoolLoginData = True
        Vars.mStrPassword = TxbPassword.Text
        ' 2 when the user is not the tool's user; otherwise a refused login is a wrong password.
        Vars.mFlgUser = If(String.Equals(TxbUser.Text.Trim, Vars.mLastUser, StringComparison.OrdinalIgnoreCase), 1, 2)
        Me.Close()
    End Sub

    Private Sub BtnCancel_Click(sender As Object, e As EventArgs) Handles BtnCancel.Click
        Vars.mBoolLoginData = False
        Me.Close()
    End Sub

End Class
