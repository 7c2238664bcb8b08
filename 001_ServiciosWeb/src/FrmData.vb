''' <summary>
''' Shows the reportsStats table in a read-only grid and lets the user narrow it with six column
''' filters, view two stored payloads of the selected row and delete that row. LoadData reads every
''' row into dtStats, decrypts each dato value into an added venta column, and binds the table
''' through bsData to DGVStats, calling DGVStatsFormat before and after binding. Each filter control
''' rebuilds its own clause in filt1 to filt6 and calls Filter, which joins the non-empty clauses
''' into bsData.Filter. A cell click stores the row id in sucId and enables BtnDel, whose handler
''' passes that id to DeleteSucData, which deletes the row in the database and then in dtStats.
''' CellFormatting shows ultimaActualizacion in local time while ChkUTC is checked.
''' </summary>
Public Class FrmData

    ''' <summary>
    ''' Holds the rows loaded by LoadData plus the computed venta column; DeleteSucData removes rows
    ''' from it directly, so the grid updates without a reload.
    ''' </summary>
    Dim dtStats As New DataTable
    Dim bsData As New BindingSource
    ''' <summary>
    ''' Id of the row picked by the last cell click, or -1 when that click was not on a data row; -1
    ''' makes DeleteSucData return False without touching the database.
    ''' </summary>
    Dim sucId As Integer
    ''' <summary>
    ''' Each of filt1 to filt6 holds the current clause for one column; Filter treats Nothing or
    ''' empty as no clause, so a field adds nothing until its control first changes.
    ''' </summary>
    Dim filt1 As String
    Dim filt2 As String
    Dim filt3 As String
    Dim filt4 As String
    Dim filt5 As String
    Dim filt6 As String

    Private Sub FrmData_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Delete stays disabled until a cell click on a data row sets sucId.
        BtnDel.Enabled = False
        LoadData()
    End Sub
    Public Sub LoadData()
        Try
            ' A fresh table on each load; venta is added before Fill, so it becomes column 0 and
            ' the queried columns follow, which puts id at index 1, the index the button and click
            ' handlers read.
            dtStats = New DataTable()
            dtStats.Columns.Add("venta", GetType(Decimal))
            Using cnx As New SqlClient.SqlConnection(mStrBDStatCon)
                Dim dataAdapter As New SqlClient.SqlDataAdapter("SELECT id, cliente, sucursal, nombreComercial, descripcion, fecha, dato, sistema, ultimaActualizacion FROM reportsStats ORDER BY fecha DESC, cliente ASC, sucursal ASC", cnx)
                dataAdapter.Fill(dtStats)
            End Using
            ' Each row has its own try: a dato that fails to decrypt gives a venta of 0 instead of
            ' aborting the load, and because venta is a Decimal column, decrypted text that does
            ' not convert to a number also falls to 0.
            For Each row In dtStats.Rows
                Try
                    ' Desencriptar AES
                    row("venta") = AesEncryption.Decrypt(row("dato"))
                Catch ex As Exception
                    row("venta") = 0
                End Try
            Next
            ' Asignación del datasource al bindingsource
            bsData.DataSource = Nothing
            ' Clearing the source and then resetting Filter means a reload always starts
            ' unfiltered, even though filt1 to filt6 keep their last clauses until the next
            ' control change.
            bsData.DataSource = dtStats
            bsData.Filter = Nothing
            ' Asignación del datasource del bindingsource al dgv
            DGVStats.DataSource = Nothing
            ' Formatting runs once on the empty grid to set the grid-wide settings, then again
            ' after binding so the per-column widths, formats and hidden columns apply to the
            ' generated columns.
            DGVStatsFormat()
            DGVStats.DataSource = bsData
            DGVStatsFormat()
            ' RowCount counts only rows passing the current filter, and with AllowUserToAddRows
            ' off no blank new row is included.
            LblCnt.Text = DGVStats.RowCount
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    Public Sub DeleteData()
    End Sub
    Private Sub TxbF1_TextChanged(sender As Object, e As EventArgs) Handles TxbF1.TextChanged
        ' Quotes are doubled so a name like O'Brien stays a valid literal in the filter
        ' expression; a cleared box leaves the clause cliente like '%%' rather than removing it.
        filt1 = "cliente like '%" & TxbF1.Text.Trim.Replace("'", "''") & "%'"
        Filter()
    End Sub
    Private Sub TxbF2_TextChanged(sender As Object, e As EventArgs) Handles TxbF2.TextChanged
        filt2 = "sucursal like '%" & TxbF2.Text.Trim.Replace("'", "''") & "%'"
        Filter()
    End Sub
    Private Sub TxbF3_TextChanged(sender As Object, e As EventArgs) Handles TxbF3.TextChanged
        filt3 = "nombreComercial like '%" & TxbF3.Text.Trim.Replace("'", "''") & "%'"
        Filter()
    End Sub
    Private Sub TxbF4_TextChanged(sender As Object, e As EventArgs) Handles TxbF4.TextChanged
        filt4 = "descripcion like '%" & TxbF4.Text.Trim.Replace("'", "''") & "%'"
        Filter()
    End Sub
    Private Sub DtpF5_ValueChanged(sender As Object, e As EventArgs) Handles DtpF5.ValueChanged
        ' Compares fecha with the picker's displayed text, so the match depends on the picker's
        ' format; no quote doubling is done here.
        filt5 = "fecha = '" & DtpF5.Text.Trim & "'"
        Filter()
    End Sub
    Private Sub TxbF6_TextChanged(sender As Object, e As EventArgs) Handles TxbF6.TextChanged
        filt6 = "sistema like '%" & TxbF6.Text.Trim.Replace("'", "''") & "%'"
        Filter()
    End Sub
    Private Sub btnDtpClear_Click(sender As Object, e As EventArgs) Handles btnDtpClear.Click
        ' The date filter has no empty state of its own, so this button is the only way to drop
        ' its clause.
        filt5 = String.Empty
        Filter()
    End Sub
    ''' <summary>
    ''' Joins filt1 to filt6 in order, putting " AND " before a clause only when something already
    ''' precedes it. Example: with only filt2 = sucursal like '%3%' and filt6 = sistema like '%x%'
    ''' set, the result is sucursal like '%3%' AND sistema like '%x%'; with none set the result is
    ''' empty, which shows every row.
    ''' </summary>
    Public Sub Filter()
        Dim filt As String = String.Empty
        Dim prefltr As String = String.Empty
        Try
            If String.IsNullOrEmpty(filt1) Then
                filt = filt ' mantiene la cadena anterior para seguir concatenando
            Else
                filt += filt1 ' concatena filtro
            End If ' evalua siguiente filtro
            If String.IsNullOrEmpty(filt) Then
                prefltr = String.Empty ' Si el filtro es cadena vacia => prefiltro vacio
            Else
                prefltr = " AND " ' Si el filtro tiene algo => prefiltro = and
            End If
            If String.IsNullOrEmpty(filt2) Then
                filt = filt ' mantiene la cadena anterior para seguir concatenando
            Else
                filt += prefltr & filt2 ' concatena filtro
            End If ' evalua siguiente filtro
            If String.IsNullOrEmpty(filt) Then
                prefltr = String.Empty ' Si el filtro es cadena vacia => prefiltro vacio
            Else
                prefltr = " AND " ' Si el filtro tiene algo => prefiltro = and
            End If
            If String.IsNullOrEmpty(filt3) Then
                filt = filt ' mantiene la cadena anterior para seguir concatenando
            Else
                filt += prefltr & filt3 ' concatena filtro
            End If ' evalua siguiente filtro
            If String.IsNullOrEmpty(filt) Then
                prefltr = String.Empty ' Si el filtro es cadena vacia => prefiltro vacio
            Else
                prefltr = " AND " ' Si el filtro tiene algo => prefiltro = and
            End If
            If String.IsNullOrEmpty(filt4) Then
                filt = filt ' mantiene la cadena anterior para seguir concatenando
            Else
                filt += prefltr & filt4 ' concatena filtro
            End If ' evalua siguiente filtro
            If String.IsNullOrEmpty(filt) Then
                prefltr = String.Empty ' Si el filtro es cadena vacia => prefiltro vacio
            Else
                prefltr = " AND " ' Si el filtro tiene algo => prefiltro = and
            End If
            If String.IsNullOrEmpty(filt5) Then
                filt = filt ' mantiene la cadena anterior para seguir concatenando
            Else
                filt += prefltr & filt5 ' concatena filtro
            End If ' evalua siguiente filtro
            If String.IsNullOrEmpty(filt) Then
                prefltr = String.Empty ' Si el filtro es cadena vacia => prefiltro vacio
            Else
                prefltr = " AND " ' Si el filtro tiene algo => prefiltro = and
            End If
            If String.IsNullOrEmpty(filt6) Then
                filt = filt ' mantiene la cadena anterior para seguir concatenando
            Else
                filt += prefltr & filt6 ' concatena filtro
            End If ' evalua siguiente filtro
            ' An expression the filter parser rejects, such as an unreadable date text, throws
            ' here and is shown in the message box.
            bsData.Filter = filt
            LblCnt.Text = DGVStats.RowCount
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub BtnDel_Click(sender As Object, e As EventArgs) Handles BtnDel.Click
        ' sucId comes from the last cell click; the button is enabled only after a click on a data
        ' row.
        DeleteSucData(sucId)
    End Sub
    Private Sub BtnData_Click(sender As Object, e As EventArgs) Handles BtnData.Click
        ' Reads the id from cell 1, fetches that row's dato2 and reverses its encoding: AES
        ' decrypt to Base64 text, Base64 decode to bytes, then decompress into mStrJsonRequest
        ' before FrmTxb opens. If several rows came back, the last one read would win; any failure
        ' along the way ends in the message box.
        If DGVStats.SelectedRows.Count > 0 Then
            Try
                Dim sId As Integer = DGVStats.SelectedRows(0).Cells(1).Value
                Dim strData As String = String.Empty
                Using cnx As New SqlClient.SqlConnection(mStrBDStatCon)
                    Using cmd As SqlClient.SqlCommand = New SqlClient.SqlCommand("SELECT id, dato2 FROM reportsStats WHERE id = @id", cnx)
                        cmd.CommandType = CommandType.Text
                        cmd.Parameters.Add("@id", SqlDbType.Int).Value = sId
                        cnx.Open()
                        Using reader = cmd.ExecuteReader()
                            If reader.HasRows = True Then
                                Do While reader.Read()
                                    strData = ReadNullAsEmptyString(reader, "dato2")
                                Loop
                            End If
                        End Using
                        cnx.Close()
                    End Using
                End Using
                mStrJsonRequest = DecompressString(Convert.FromBase64String(AesEncryption.Decrypt(strData)))
                Dim txb As New FrmTxb(0)
                txb.Show()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End If
    End Sub
    Private Sub BtnData98_Click(sender As Object, e As EventArgs) Handles BtnData98.Click
        ' Same path as BtnData_Click, but it reads dato3 instead of dato2.
        If DGVStats.SelectedRows.Count > 0 Then
            Try
                Dim sId As Integer = DGVStats.SelectedRows(0).Cells(1).Value
                Dim strData As String = String.Empty
                Using cnx As New SqlClient.SqlConnection(mStrBDStatCon)
                    Using cmd As SqlClient.SqlCommand = New SqlClient.SqlCommand("SELECT id, dato3 FROM reportsStats WHERE id = @id", cnx)
                        cmd.CommandType = CommandType.Text
                        cmd.Parameters.Add("@id", SqlDbType.Int).Value = sId
                        cnx.Open()
                        Using reader = cmd.ExecuteReader()
                            If reader.HasRows = True Then
                                Do While reader.Read()
                                    strData = ReadNullAsEmptyString(reader, "dato3")
                                Loop
                            End If
                        End Using
                        cnx.Close()
                    End Using
                End Using
                mStrJsonRequest = DecompressString(Convert.FromBase64String(AesEncryption.Decrypt(strData)))
                Dim txb As New FrmTxb(0)
                txb.Show()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Works with or without a data source: the loop acts only on columns whose names match, so on
    ''' an empty grid just the grid-wide settings apply. Errors are swallowed, so formatting never
    ''' interrupts a load.
    ''' </summary>
    Public Sub DGVStatsFormat()
        Try
            DGVStats.ReadOnly = True
            DGVStats.AllowUserToAddRows = False
            DGVStats.SelectionMode = DataGridViewSelectionMode.FullRowSelect
            DGVStats.MultiSelect = False
            DGVStats.AllowUserToResizeColumns = True
            DGVStats.AllowUserToResizeRows = False
            DGVStats.AdvancedCellBorderStyle.Left = DataGridViewAdvancedCellBorderStyle.Single
            DGVStats.AdvancedCellBorderStyle.Right = DataGridViewAdvancedCellBorderStyle.Single
            DGVStats.AdvancedCellBorderStyle.Bottom = DataGridViewAdvancedCellBorderStyle.None
            DGVStats.AdvancedCellBorderStyle.Top = DataGridViewAdvancedCellBorderStyle.None
            DGVStats.RowTemplate.ReadOnly = False
            DGVStats.RowTemplate.Height = 20
            DGVStats.RowTemplate.Resizable = DataGridViewTriState.False
            DGVStats.RowsDefaultCellStyle.Font = New Font("Consolas", 8, FontStyle.Regular)
            DGVStats.RowHeadersDefaultCellStyle.Font = New Font("Consolas", 8, FontStyle.Regular)
            DGVStats.RowHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            DGVStats.RowHeadersVisible = False
            DGVStats.RowHeadersWidth = 55
            DGVStats.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            DGVStats.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
            DGVStats.ColumnHeadersVisible = True
            Dim dataGridViewCellStyle3 As New DataGridViewCellStyle With {
                .BackColor = Color.GreenYellow
            }
            DGVStats.AlternatingRowsDefaultCellStyle = dataGridViewCellStyle3
            For Each c As DataGridViewColumn In DGVStats.Columns
                If c.Name = "cliente" Then
                    c.Width = 50
                End If
                If c.Name = "sucursal" Then
                    c.HeaderText = "suc"
                End If
                If c.Name = "sucursal" Then
                    c.Width = 30
                End If
                If c.Name = "nombreComercial" Then
                    c.Width = 175
                End If
                If c.Name = "descripcion" Then
                    c.Width = 150
                End If
                If c.Name = "sistema" Then
                    c.Width = 70
                End If
                If c.Name = "fecha" Then
                    c.Width = 79
                End If
                If c.Name = "fecha" Then
                    c.ValueType = GetType(DateTime)
                End If
                If c.Name = "fecha" Then
                    c.DefaultCellStyle.Format = "yyyy/MM/dd"
                End If
                If c.Name = "fecha" Then
                    c.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                End If
                If c.Name = "ultimaActualizacion" Then
                    c.Width = 129
                End If
                If c.Name = "ultimaActualizacion" Then
                    c.ValueType = GetType(DateTime)
                End If
                If c.Name = "ultimaActualizacion" Then
                    c.DefaultCellStyle.Format = "yyyy/MM/dd HH:mm:ss"
                End If
                If c.Name = "ultimaActualizacion" Then
                    c.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                End If
                If c.Name = "venta" Then
                    c.Width = 82
                End If
                If c.Name = "venta" Then
                    c.ValueType = GetType(Decimal)
                End If
                If c.Name = "venta" Then
                    c.DefaultCellStyle.Format = "N2"
                End If
                If c.Name = "venta" Then
                    c.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                End If
                If c.Name = "venta" Then
                    ' venta is column 0 in the table; DisplayIndex moves it only on screen, so
                    ' Cells(1) still reads id.
                    c.DisplayIndex = 7
                End If
                If c.Name = "id" Then
                    ' id stays bound but hidden, which is why the handlers read it through
                    ' Cells(1) rather than from a visible cell.
                    c.Visible = False
                End If
                If c.Name = "dato" Then
                    c.Visible = False
                End If
                If c.Name = "dato2" Then
                    c.Visible = False
                End If
                If c.Name = "dato3" Then
                    c.Visible = False
                End If
            Next
            ' Clears the default first-row selection so no row looks chosen before the user
            ' clicks.
            DGVStats.ClearSelection()
            ' Under Mono, painting a grid left with no columns after a sideways scroll throws.
            If DGVStats.ColumnCount > 0 Then DGVStats.Refresh()
        Catch ex As Exception

        End Try
    End Sub
    Private Sub ChkUTC_CheckedChanged(sender As Object, e As EventArgs) Handles ChkUTC.CheckedChanged
        ' Repainting raises CellFormatting again for the visible cells, so toggling the box
        ' switches ultimaActualizacion between stored and local time without a reload.
        DGVStats.Refresh()
    End Sub
    Private Sub DGVStats_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DGVStats.CellClick
        ' Reset first, so a click on a header (RowIndex -1) leaves delete disabled and sucId at
        ' -1.
        BtnDel.Enabled = False
        sucId = -1
        If e.RowIndex <> -1 Then
            If DGVStats.SelectedRows.Count > 0 Then
                If DGVStats.CurrentCell.RowIndex >= 0 Then
                    sucId = DGVStats.Rows(e.RowIndex).Cells(1).Value
                    BtnDel.Enabled = True
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns True only after both the database delete and the removal from dtStats finish; a
    ''' negative id returns False at once, and any exception is shown and leaves False.
    ''' </summary>
    Public Function DeleteSucData(ByVal Id As Integer) As Boolean
        DeleteSucData = False
        Try
            If Id < 0 Then
                Return False
            End If
            Dim strDel As String = "DELETE from reportsStats WHERE " &
                                    "id = @id"
            Using cnx As New SqlClient.SqlConnection(mStrBDStatCon)
                Using cmd As New SqlClient.SqlCommand
                    cmd.Connection = cnx
                    cmd.CommandType = CommandType.Text
                    cmd.CommandText = strDel
                    cmd.Parameters.Add("@id", SqlDbType.Int).Value = Id
                    cnx.Open()
                    cmd.ExecuteNonQuery()
                    cnx.Close()
                End Using
            End Using

            ' Finds the same id in the local table; deleting the row and then calling
            ' AcceptChanges detaches it, so the bound grid drops it without another database read.
            Dim delRow As DataRow() = dtStats.Select("id = '" & Id & "'", "")
            If delRow.Count > 0 Then
                For Each drow As DataRow In delRow
                    drow.Delete()
                Next
            End If
            dtStats.AcceptChanges()
            DGVStats.ClearSelection()
            BtnDel.Enabled = False
            DeleteSucData = True
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Runs for each painted cell; the column test comes first, so other columns pass through
    ''' unchanged, and with ChkUTC unchecked the stored value shows as is.
    ''' </summary>
    Private Sub DGVStats_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DGVStats.CellFormatting
        ' Comprobar si estamos formateando la columna "ultimaActualizacion"
        If e.ColumnIndex = DGVStats.Columns("ultimaActualizacion").Index Then
            ' Si hay un chkeckbox (ChkUTC)
            If ChkUTC.Checked Then
                ' Comprobar que el valor es de tipo DateTime
                If TypeOf e.Value Is DateTime Then
                    ' Only the displayed value changes; the cell keeps its stored DateTime. An
                    ' Unspecified value is taken as UTC, so in a zone at UTC-6 a stored 12:00
                    ' shows as 06:00, and a value already marked Local is left alone.
                    Dim dtValue As DateTime = CType(e.Value, DateTime)
                    Select Case dtValue.Kind
                        Case DateTimeKind.Utc
                            ' Convertir a hora local
                            e.Value = dtValue.ToLocalTime()
                        Case DateTimeKind.Unspecified
                            ' Si no está especificado asumir será UTC
                            ' Convertir a hora local
                            e.Value = DateTime.SpecifyKind(dtValue, DateTimeKind.Utc).ToLocalTime()
                        Case DateTimeKind.Local
                            ' Ya es hora local, dejar sin cambios
                        Case Else
                            ' No hacer cambios
                    End Select
                End If
            End If
        End If
    End Sub
End Class
