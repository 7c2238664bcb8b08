' Lists the rows of the SQLite tokens table in a grid and lets the user narrow them by user and by
' active status, or set their status to 0. GetTokens loads the table into bsData, binds the grid
' and rebuilds the user combo. The combo and ChkAll handlers then rewrite bsData.Filter from the
' combo's id text and the checkbox. Reset_Tokens updates the table and calls GetTokens again. The
' combo displays user ids while its value is the user name, so CboUsers.Text is the id used in
' filters and SQL, and ChkUtc only changes how date cells are painted.
Imports System.Data.SQLite
Imports System.IO
Public Class FrmTokens
    ''' <summary>
    ''' Sits between the loaded table and the grid and holds the filter, so narrowing the rows never
    ''' requires rebinding the grid.
    ''' </summary>
    Dim bsData As New BindingSource
    ''' <summary>
    ''' Copy of the user table with the named columns removed, plus an extra All row of id 0, bound
    ''' to the combo.
    ''' </summary>
    Dim dtUsersCbo As New DataTable
    ''' <summary>
    ''' User id from the constructor; 0 selects the All row and clears the filter, any other value
    ''' preselects that user after every load.
    ''' </summary>
    Dim intUserID As Integer

    Public Sub New(Optional type As Integer = 0)
        InitializeComponent()
        intUserID = type
    End Sub


    Private Sub FrmTokens_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' ChkAll's handler does nothing yet, because the combo has no items before the first load.
        ChkAll.Checked = True
        ChkUtc.Checked = True
        GetTokens()
    End Sub

    Public Sub GetTokens()
        Dim datTab As New DataTable
        Try
            ' With no database file the grid stays empty and no message is shown; an error during
            ' the load is shown.
            If System.IO.File.Exists(VarsSubsFunc.mStrSQLiteDataDBFile) Then
                Try
                    Dim SQLStr As String = "SELECT * from tokens ORDER By id ASC;"

                    Using SQLcon As New SQLiteConnection(Vars.strSQLiteConnString)
                        Dim da As New SQLiteDataAdapter(SQLStr, SQLcon)
                        da.Fill(datTab)
                        bsData.DataSource = Nothing
                        bsData.DataSource = datTab

                        ' The first format call runs on the unbound grid, where only grid-wide
                        ' options take effect; the second runs after binding, when the tokens
                        ' columns exist for the per-column widths, headers and date format.
                        DGVTokens.DataSource = Nothing
                        DGVTokensFormat()
                        DGVTokens.DataSource = bsData
                        DGVTokensFormat()

                        ' Copying leaves the shared Vars.dtUsers untouched; Remove throws if a
                        ' named column is missing, and the inner catch shows that message.
                        dtUsersCbo = Vars.dtUsers.Copy

                        dtUsersCbo.Columns.Remove("password")
                        dtUsersCbo.Columns.Remove("nombre")
                        dtUsersCbo.Columns.Remove("email")
                        dtUsersCbo.Columns.Remove("rol")
                        dtUsersCbo.Columns.Remove("rol_id")
                        dtUsersCbo.Columns.Remove("cliente_cve")
                        dtUsersCbo.Columns.Remove("estado")
                        dtUsersCbo.Columns.Remove("ultimoAcceso")
                        dtUsersCbo.Columns.Remove("ultimoIpaddr")

                        ' Id 0 is the value every filter builder and Reset_Tokens read as no user
                        ' restriction.
                        Dim newRow As DataRow = dtUsersCbo.NewRow()
                        newRow("id") = 0
                        newRow("usuario") = "All"

                        dtUsersCbo.Rows.InsertAt(newRow, 0)
                        ' Sorting by id and copying the view into a new table fixes the order the
                        ' combo binds to, placing All (id 0) ahead of positive ids.
                        dtUsersCbo.DefaultView.Sort = "id ASC"

                        dtUsersCbo = dtUsersCbo.DefaultView.ToTable()

                        ' Text therefore yields the id used in filters and SQL, and SelectedValue
                        ' yields the name copied into TxbUsername.
                        CboUsers.DisplayMember = "id"
                        CboUsers.ValueMember = "usuario"
                        CboUsers.DataSource = dtUsersCbo
                        CboUsers.SelectedIndex = 0
                        TxbUsername.Text = CboUsers.SelectedValue.ToString
                        ' Setting Text selects the item whose displayed id matches, so a reload
                        ' after Reset_Tokens also returns the combo to the constructor's user.
                        CboUsers.Text = CStr(intUserID)

                        Dim str As String = CboUsers.Text
                        ' With id 0, unchecking ChkAll fires its handler, which sets an empty
                        ' filter, and the filter is then cleared outright, so every token shows.
                        If intUserID = 0 Then
                            ChkAll.Checked = False
                            bsData.Filter = Nothing
                        Else
                            ' As ChkAll_CheckedChanged builds it: checked, the user's active tokens;
                            ' unchecked, all of the user's tokens.
                            bsData.Filter = If(ChkAll.Checked, "status = 1 AND ", "") & "userid = " & str
                        End If

                    End Using
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
            End If

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Grid-wide settings apply whether or not the grid is bound, while the loop only changes
    ''' columns whose names match the tokens table; any exception is swallowed.
    ''' </summary>
    Public Sub DGVTokensFormat()
        Try
            DGVTokens.ReadOnly = True
            DGVTokens.AllowUserToAddRows = False
            DGVTokens.SelectionMode = DataGridViewSelectionMode.FullRowSelect
            DGVTokens.MultiSelect = False
            DGVTokens.AllowUserToResizeColumns = True
            DGVTokens.AllowUserToResizeRows = False
            DGVTokens.AdvancedCellBorderStyle.Left = DataGridViewAdvancedCellBorderStyle.Single
            DGVTokens.AdvancedCellBorderStyle.Right = DataGridViewAdvancedCellBorderStyle.Single
            DGVTokens.AdvancedCellBorderStyle.Bottom = DataGridViewAdvancedCellBorderStyle.None
            DGVTokens.AdvancedCellBorderStyle.Top = DataGridViewAdvancedCellBorderStyle.None
            DGVTokens.RowTemplate.ReadOnly = False
            DGVTokens.RowTemplate.Height = 20
            DGVTokens.RowTemplate.Resizable = DataGridViewTriState.False
            DGVTokens.RowsDefaultCellStyle.Font = New Font("Consolas", 8, FontStyle.Regular)
            DGVTokens.RowHeadersDefaultCellStyle.Font = New Font("Consolas", 8, FontStyle.Regular)
            DGVTokens.RowHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            DGVTokens.RowHeadersVisible = False
            DGVTokens.RowHeadersWidth = 55
            DGVTokens.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            DGVTokens.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
            DGVTokens.ColumnHeadersVisible = True

            Dim dghattrib As New DataGridViewCellStyle()
            dghattrib.BackColor = Color.GreenYellow

            DGVTokens.AlternatingRowsDefaultCellStyle = dghattrib

            For Each col As DataGridViewColumn In DGVTokens.Columns

                If col.Name = "id" Then
                    col.HeaderText = "#"
                End If
                If col.Name = "id" Then
                    col.Width = 54
                End If
                If col.Name = "id" Then
                    col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                End If
                If col.Name = "userid" Then
                    col.HeaderText = "id"
                End If
                If col.Name = "userid" Then
                    col.Width = 20
                End If
                If col.Name = "userid" Then
                    col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                End If
                If col.Name = "ipaddr" Then
                    col.Width = 100
                End If
                If col.Name = "ipaddr" Then
                    col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                End If
                If col.Name = "refresh_token" Then
                    col.Width = 220
                End If
                If col.Name = "status" Then
                    col.Width = 20
                End If
                If col.Name = "status" Then
                    col.HeaderText = "st"
                End If
                If col.Name = "status" Then
                    col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                End If
                If col.Name = "date" Then
                    col.Width = 130
                End If
                If col.Name = "date" Then
                    ' The format string below applies only to DateTime values; other values show
                    ' as they are.
                    col.ValueType = GetType(DateTime)
                End If
                If col.Name = "date" Then
                    col.DefaultCellStyle.Format = "yyyy/MM/dd HH:mm:ss"
                End If
                If col.Name = "date" Then
                    col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                End If
            Next
            DGVTokens.ClearSelection()
            ' Under Mono, painting a grid left with no columns after a sideways scroll throws.
            If DGVTokens.ColumnCount > 0 Then DGVTokens.Refresh()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the filter from the combo's id text and this box, skipped while the combo is empty.
    ''' Id 5 checked gives "status = 1 AND userid = 5", unchecked "userid = 5"; id 0 checked gives
    ''' "status = 1 ", unchecked an empty filter that shows every row.
    ''' </summary>
    Private Sub ChkAll_CheckedChanged(sender As Object, e As EventArgs) Handles ChkAll.CheckedChanged
        If CboUsers.Items.Count > 0 Then
            Dim str As String = CboUsers.Text
            Dim userString As String = String.Empty
            Dim baseString As String = String.Empty

            If str = "0" Then
                userString = String.Empty
            Else
                userString = "AND userid = " & str
            End If

            If ChkAll.Checked = True Then
                baseString = "status = 1 " & userString
            Else
                ' Removing "AND " turns the user clause into a filter of its own, or leaves an
                ' empty string for id 0.
                baseString = userString.Replace("AND ", "")
            End If

            bsData.Filter = baseString

        End If

    End Sub

    ''' <summary>
    ''' Uses the same filter rule as ChkAll_CheckedChanged and also copies the selected user name
    ''' into TxbUsername.
    ''' </summary>
    Private Sub CboUsers_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CboUsers.SelectedIndexChanged
        If CboUsers.Items.Count > 0 Then
            TxbUsername.Text = CboUsers.SelectedValue.ToString
            Dim userID As String = CboUsers.Text
            Dim userString As String = String.Empty
            Dim baseString As String = String.Empty

            If userID = "0" Then
                userString = String.Empty
            Else
                userString = "AND userid = " & userID
            End If

            If ChkAll.Checked = True Then
                baseString = "status = 1 " & userString
            Else
                baseString = userString.Replace("AND ", "")
            End If

            bsData.Filter = baseString

        End If
    End Sub

    ''' <summary>
    ''' With ChkUtc checked, DateTime cells show local time: Utc values convert directly,
    ''' Unspecified ones are first taken as UTC, and Local ones are left alone. At UTC-6 an
    ''' Unspecified 12:00:00 shows as 06:00:00, and the stored value does not change.
    ''' </summary>
    Private Sub DGVTokens_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DGVTokens.CellFormatting
        If ChkUtc.Checked AndAlso TypeOf e.Value Is DateTime Then
            Dim dt As DateTime = DirectCast(e.Value, DateTime)
            Select Case dt.Kind
                Case DateTimeKind.Utc : e.Value = dt.ToLocalTime()
                Case DateTimeKind.Unspecified : e.Value = DateTime.SpecifyKind(dt, DateTimeKind.Utc).ToLocalTime()
            End Select
        End If

    End Sub

    Private Sub BtnDel_Click(sender As Object, e As EventArgs) Handles BtnDel.Click
        Reset_Tokens()
    End Sub

    ''' <summary>
    ''' Sets status to 0 on every token when the combo shows id 0, otherwise only on that user's
    ''' tokens, then reloads through GetTokens; CInt on the combo text needs a numeric id.
    ''' </summary>
    Public Sub Reset_Tokens()

        Dim sqlConnection As SQLiteConnection = New SQLiteConnection()
        Dim sqlCommand As SQLiteCommand = New SQLiteCommand()
        Dim strSQLUp As String = String.Empty

        Try

            sqlConnection = New SQLiteConnection() With {
                        .ConnectionString = Vars.strSQLiteConnString
                    }
            sqlConnection.Open()

            sqlCommand.Connection = sqlConnection

            If CboUsers.Text = "0" Then

                strSQLUp = "UPDATE tokens SET status = '0'"

            Else

                strSQLUp = "UPDATE tokens SET status = '0' WHERE userid = @userid"

            End If

            sqlCommand.Parameters.Add("@userid", DbType.Int32)
            sqlCommand.Parameters.Item("@userid").Value = CInt(CboUsers.Text)

            sqlCommand.CommandText = strSQLUp

            sqlCommand.ExecuteNonQuery()
            sqlConnection.Close()

            GetTokens()

        Catch ex As Exception
            MsgBox("Error durante actualizacion de tablas" & vbCrLf & strSQLUp & vbCrLf & ex.Message)

        Finally
            ' Closing here covers failures both before and during the update.
            sqlConnection.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Repainting makes CellFormatting run again, so dates switch between stored and local time
    ''' without a reload.
    ''' </summary>
    Private Sub ChkUtc_CheckedChanged(sender As Object, e As EventArgs) Handles ChkUtc.CheckedChanged
        DGVTokens.Refresh()
    End Sub
End Class
