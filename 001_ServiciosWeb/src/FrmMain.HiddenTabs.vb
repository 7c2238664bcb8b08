Imports System.Data.SQLite

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The JWT, Swagger and Groups tabs come back after three clicks on these labels; iSum counts
    ''' them in LbliSum and bolSum tells that the tabs are shown.
    ''' </summary>
    Private Sub LabelsSum_Click(sender As Object, e As EventArgs) Handles LblPath.Click, LblSQLPolServer.Click, LblSQLLicense.Click
        If bolSum Then Exit Sub
        iSum += 1
        LbliSum.Text = CStr(iSum)
        If iSum >= 3 Then
            Swagger_Tabs.TabPages.Add(TbSwagger)
            Swagger_Tabs.TabPages.Add(TbJWT)
            Swagger_Tabs.TabPages.Add(TbGrupos)
            btnInfo.Visible = True
            bolSum = True
        End If
    End Sub

    Private Sub BtnHideTabs_Click(sender As Object, e As EventArgs) Handles BtnHideTabs.Click
        Swagger_Tabs.TabPages.Remove(TbSwagger)
        Swagger_Tabs.TabPages.Remove(TbJWT)
        Swagger_Tabs.TabPages.Remove(TbGrupos)
        btnInfo.Visible = False
        iSum = 0
        bolSum = False
        LbliSum.Text = String.Empty
    End Sub

    Sub ClearLogo()
        PictureBox1.Image = Nothing
        strLogoPath = Nothing
        picBytes = Nothing
    End Sub

    ''' <summary>
    ''' Adds the Swagger user of the group to the SQLite swagger table.
    ''' </summary>
    Function SQLiteSaveUserSwagger() As Boolean
        If String.IsNullOrWhiteSpace(TxbUserNameSwagger.Text) Then
            Return False
        End If
        Try
            Using cnn As New SQLiteConnection(Vars.strSQLiteConnString)
                Using cmd As New SQLiteCommand("INSERT INTO swagger (username, status) VALUES (@username, @status);", cnn)
                    cmd.Parameters.AddWithValue("@username", TxbUserNameSwagger.Text.Trim)
                    cmd.Parameters.AddWithValue("@status", CInt(ChkStatusSwagger.CheckState))
                    cnn.Open()
                    cmd.ExecuteNonQuery()
                End Using
            End Using
            Return True
        Catch ex As Exception
            MsgBox(ex.Message)
            Return False
        End Try
    End Function

End Class
