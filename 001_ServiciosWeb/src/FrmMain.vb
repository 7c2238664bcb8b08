' Keeps the main form's shared state: configuration strings, Boolean flags, a grid selection
' index, logo path and bytes, and two integer ids.
Imports Newtonsoft.Json

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Dim at class level declares these as Private fields.
    ''' </summary>
    Dim JWT_SECRET_KEY As String
    Dim JWT_AUDIENCE_TOKEN As String
    Dim JWT_ISSUER_TOKEN As String
    Dim JWT_EXPIRE_MINUTES As String
    Dim JWT_SQLITE_PASSWORD As String
    Dim JWT_SQLPOL_SERVER As String

    Dim JWT_SQL_LICENSE As String

    Dim JWT_SQLSVC_SERVER As String
    Dim JWT_WEBAPI_SERVER_URI As String

    Dim bolJWTConfigFile As Boolean

    Dim bolR As Boolean

    Dim bolReadData As Boolean
    Dim bolAddNewClient As Boolean
    Dim bolUpdateClient As Boolean
    ''' <summary>
    ''' Defaults to 0, which is also a valid first-row index.
    ''' </summary>
    Dim intDGVUsersSelectedIndex As Integer

    Private strLogoPath As String
    Private picBytes() As Byte

    Private sucId As Integer
    Private cliId As Integer

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

End Class
