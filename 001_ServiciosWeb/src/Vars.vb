Imports System.Data.SqlClient
Imports System.IO
Imports System.Security.Cryptography
Imports System.Text
Imports Newtonsoft.Json

''' <summary>
''' The admin tool's globals and helpers. The API's own settings and functions are ZallaRio's
''' VarsSubsFunc.
''' </summary>
Module Vars

    Public strPath As String
    Public strDBFile As String
    Public strPassword As String
    Public strLastUser As String
    Public datetimeLastRun As Date
    Public lstRoles As New List(Of String)
    Public AppCfgData As New CfgData
    Public JwtCfgData As New JWT_Data
    Public strSQLiteConnString As String

    ''' <summary>
    ''' True: the API users are SQL Server's Usuarios; False: the SQLite users table.
    ''' </summary>
    Public mMSSQL As Boolean = True

    Public dtClients As New DataTable
    Public dtClientsCbo As New DataTable
    Public dtClientsPol As New DataTable
    Public dtCli As New DataTable
    Public dtSuc As New DataTable
    Public dtS As New DataTable
    Public dtUsers As New DataTable
    Public dtGrupos As New DataTable
    Public dtGruposGpo As New DataTable
    Public dtGruposCliente As New DataTable
    Public idxClientsPol As New Dictionary(Of String, Integer)
    Public intCountArgus As Integer
    Public intCountPdv As Integer

    ' FrmLogin's answer to UserLogin: 1 wrong password, 2 unknown user.
    Public mBoolLoginData As Boolean
    Public mStrPassword As String
    Public mFlgUser As Integer
    Public mLastUser As String

    ' The user, group and client that FrmMain hands to its dialogs.
    Public mUserId As Integer
    Public mUsername As String
    Public mApiControl As Integer
    Public mGrupoId As Integer
    Public mGrupoDescripcion As String
    Public mStrJsonRequest As String

    ''' <summary>
    ''' Writes the tool's settings (cfg.json) from the globals.
    ''' </summary>
    Public Sub SaveCFGData()
        Try
            AppCfgData.Path = strPath
            AppCfgData.DBFile = strDBFile
            AppCfgData.Password = strPassword
            AppCfgData.Roles = lstRoles
            AppCfgData.LastUser = strLastUser
            AppCfgData.LastRun = DateTime.Now
            Directory.CreateDirectory(Path.GetDirectoryName(mPathCfgFile))
            File.WriteAllText(mPathCfgFile, JsonConvert.SerializeObject(AppCfgData, Formatting.Indented))
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Enables or disables the text boxes, combos and check boxes of a group.
    ''' </summary>
    Public Sub TxbSta(ctrls As Control.ControlCollection, bolSta As Boolean)
        For Each ctrl As Control In ctrls
            If TypeOf ctrl Is TextBox OrElse TypeOf ctrl Is ComboBox OrElse TypeOf ctrl Is CheckBox Then
                ctrl.Enabled = bolSta
            End If
        Next
    End Sub

    ''' <summary>
    ''' Empties the text boxes of a group.
    ''' </summary>
    Public Sub ClearData(ctrls As Control.ControlCollection)
        For Each ctrl As Control In ctrls
            If TypeOf ctrl Is TextBox Then ctrl.Text = String.Empty
        Next
    End Sub

    ''' <summary>
    ''' Empties the text boxes of a group and leaves its combos with no choice.
    ''' </summary>
    Public Sub Clrdata(ctrls As Control.ControlCollection)
        ClearData(ctrls)
        For Each ctrl As Control In ctrls
            If TypeOf ctrl Is ComboBox Then CType(ctrl, ComboBox).SelectedIndex = -1
        Next
    End Sub

    ''' <summary>
    ''' Row index of each key of the column, for finding a row by its key.
    ''' </summary>
    Public Function BuildIndex(dt As DataTable, intCol As Integer) As Dictionary(Of String, Integer)
        Dim idx As New Dictionary(Of String, Integer)
        For i As Integer = 0 To dt.Rows.Count - 1
            Dim key As String = dt.Rows(i)(intCol).ToString.Trim
            If Not idx.ContainsKey(key) Then idx.Add(key, i)
        Next
        Return idx
    End Function

    ''' <summary>
    ''' Whether the password matches the stored hash of the API user.
    ''' </summary>
    Public Function CheckUserPass(strUser As String, strPass As String) As Boolean
        Try
            Using cnn As New SqlConnection(mStrBDSvcConn)
                Using cmd As New SqlCommand("SELECT password FROM Usuarios WHERE lower(usuario) = @usuario", cnn)
                    cmd.Parameters.AddWithValue("@usuario", strUser.ToLower)
                    cnn.Open()
                    Dim hash As Object = cmd.ExecuteScalar()
                    If hash Is Nothing OrElse IsDBNull(hash) Then Return False
                    Return SimpleHash.VerifyHash(strPass, "SHA256", hash.ToString.Trim)
                End Using
            End Using
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Function PrepSQLString(strValue As String) As String
        Return strValue.Replace("'", "''")
    End Function

    Public Function ReadNullAsEmptyString(reader As IDataReader, strColumn As String) As String
        Dim obj As Object = reader(strColumn)
        Return If(IsDBNull(obj), String.Empty, obj.ToString)
    End Function

    Public Function DGVReadNullAsEmptyString(dgvR As DataGridViewRow, strColumn As String) As String
        Dim obj As Object = dgvR.Cells(strColumn).Value
        Return If(obj Is Nothing OrElse IsDBNull(obj), String.Empty, obj.ToString)
    End Function

    ''' <summary>
    ''' On a bound combo the first -1 only moves it to its first item: "no choice" takes a second.
    ''' </summary>
    Public Sub SelectComboIndex(cbo As ComboBox, intIdx As Integer)
        cbo.SelectedIndex = intIdx
        If intIdx = -1 AndAlso cbo.SelectedIndex <> -1 Then
            cbo.SelectedIndex = -1
        End If
    End Sub

End Module

''' <summary>
''' AES (CBC) over Base64 text: the first 16 bytes are the IV. The key is kept here only.
''' </summary>
Public Class AesEncryption

    Private Const AesKey As String = "ServiciosWeb-reportsStats-AES256"

    Public Shared Function Decrypt(strCipher As String) As String
        Dim bytes As Byte() = Convert.FromBase64String(strCipher)
        Using aes As Aes = Aes.Create()
            aes.Key = Encoding.UTF8.GetBytes(AesKey)
            aes.IV = bytes.Take(16).ToArray()
            Using dec As ICryptoTransform = aes.CreateDecryptor()
                Return Encoding.UTF8.GetString(dec.TransformFinalBlock(bytes, 16, bytes.Length - 16))
            End Using
        End Using
    End Function

End Class
