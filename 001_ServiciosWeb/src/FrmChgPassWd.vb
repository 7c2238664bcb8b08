Imports System.Data.SqlClient
Public Class FrmChgPassWd
    ''' <summary>
    ''' Selects the mode for the whole form: 0 changes a database user's password, and any other
    ''' value changes the password held in AppCfgData.
    ''' </summary>
    Dim intType As Integer
    Sub New(Optional ByVal type As Integer = 0)
        InitializeComponent()
        intType = type
    End Sub
    Private Sub FrmChgPassWd_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' In mode 0 the user box shows mStrUsername; otherwise it shows mLastUser. The old
        ' password box then takes focus.
        If (intType = 0) Then
            TxbCurrentUser.Text = mStrUsername
        Else
            TxbCurrentUser.Text = mLastUser
        End If
        txbOldPass.Select()
    End Sub

    ''' <summary>
    ''' strUser is the text of TxbCurrentUser. In both modes a mismatch between the new and retyped
    ''' passwords flags both boxes and returns before the old password is checked.
    ''' </summary>
    Sub ChngPassword(ByVal strUser As String)
        ErrorProvider1.Clear()
        If (intType = 0) Then
            If txbNewPass.Text <> txbRetypePass.Text Then
                ErrorProvider1.SetError(txbNewPass, "Contraseñas no coinciden!!")
                ErrorProvider1.SetError(txbRetypePass, "Contraseñas no coinciden!!")
                Exit Sub
            End If
            ' On a wrong old password, or a failed update, the fields keep their text and the form
            ' stays open for another try.
            If CheckUserPass(strUser, txbOldPass.Text) = True Then
                If Not SavePassword(strUser, txbNewPass.Text) Then Exit Sub
                txbRetypePass.Clear()
                txbNewPass.Clear()
                txbOldPass.Clear()
                Me.Close()
            Else
                ErrorProvider1.SetError(txbOldPass, "Contraseña Equivocada!!")
            End If
        Else
            If txbNewPass.Text <> txbRetypePass.Text Then
                ErrorProvider1.SetError(txbNewPass, "Contraseñas no coinciden!!")
                ErrorProvider1.SetError(txbRetypePass, "Contraseñas no coinciden!!")
                Exit Sub
            End If
            ' The old password is checked against the stored hash AppCfgData.Password. The new
            ' hash goes into strPassword before SaveCFGData is called, and the form closes without
            ' any success message.
            If SimpleHash.VerifyHash(txbOldPass.Text, "sha256", AppCfgData.Password) = True Then
                strPassword = SimpleHash.ComputeHash(txbNewPass.Text, "sha256", Nothing)
                SaveCFGData()
                txbRetypePass.Clear()
                txbNewPass.Clear()
                txbOldPass.Clear()
                Me.Close()
            Else
                ErrorProvider1.SetError(txbOldPass, "Contraseña Equivocada!!")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns True once the update statement has run, even if no row matched, because its row
    ''' count is not read. Any exception is shown in a message box and returns False, which keeps
    ''' the form open.
    ''' </summary>
    Function SavePassword(ByVal strUser As String, ByVal strPass As String) As Boolean
        Dim Objcmd As New SqlCommand
        Try

            Using DBSvcCon As New SqlConnection With {
                .ConnectionString = mStrBDSvcConn
            }
                DBSvcCon.Open()
                Objcmd.Connection = DBSvcCon
                ' Both the stored name and the parameter are lowercased, so "Admin" updates the
                ' row stored as "ADMIN".
                Objcmd.CommandText = "UPDATE usuarios SET password = @password WHERE lower(usuario) = @usuario;"
                Objcmd.Parameters.Add("@password", SqlDbType.Char).Value = PrepSQLString(SimpleHash.ComputeHash(strPass, "SHA256", Nothing))
                Objcmd.Parameters.AddWithValue("@usuario", strUser.ToLower)
                Objcmd.ExecuteNonQuery()
                DBSvcCon.Close()
            End Using
            MsgBox("Contraseña modificada con exito.")
            Return True
        Catch ex As Exception
            MsgBox(ex.Message)
            Return False
        End Try
    End Function

    Private Sub BtnChgPass_Click(sender As Object, e As EventArgs) Handles BtnChgPass.Click
        ChngPassword(TxbCurrentUser.Text)
    End Sub

    Private Sub BtnCancel_Click(sender As Object, e As EventArgs) Handles BtnCancel.Click
        Me.Close()
    End Sub
End Class
