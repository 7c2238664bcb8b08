Imports System.Data.SQLite
Imports System.IO

''' <summary>
''' The Kardex viewer: the entries AddToCardex writes, newest first. Type 0 lists them all, 1 the
''' Swagger requests, 2 those of the user in Vars.mUsername.
''' </summary>
Public Class FrmValidaciones

    Private ReadOnly intType As Integer

    Public Sub New(Optional type As Integer = 0)
        InitializeComponent()
        intType = type
    End Sub

    Private Sub FrmValidaciones_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim dtKardex As New DataTable
        Dim strWhere As String = String.Empty
        ' Any type other than 1 or 2, such as the default 0, leaves strWhere empty and every
        ' kardex row is listed; type 2 relies on the @username parameter added below.
        Select Case intType
            ' SQLite's LIKE ignores ASCII case by default, so URIs with Swagger or swagger both
            ' match.
            Case 1 : strWhere = " WHERE uri LIKE '%swagger%'"
            Case 2 : strWhere = " WHERE username = @username"
        End Select
        Try
            ' With no data file the table stays empty, so the grid shows no rows and the count
            ' reads 0 instead of an error.
            If File.Exists(mStrSQLiteDataDBFile) Then
                Using cnn As New SQLiteConnection(mStrSQLiteDataDBConnString)
                    Using da As New SQLiteDataAdapter("SELECT * FROM kardex" & strWhere & " ORDER BY id DESC", cnn)
                        da.SelectCommand.Parameters.AddWithValue("@username", Vars.mUsername)
                        da.Fill(dtKardex)
                    End Using
                End Using
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        DgvKardex.DataSource = dtKardex
        LblCount.Text = CStr(dtKardex.Rows.Count)
    End Sub

End Class
