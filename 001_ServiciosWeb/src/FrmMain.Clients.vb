Imports System.Data.SqlClient
Imports System.IO

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Copies the clicked client row into the edit fields and puts the form in update mode, so
    ''' BtnUpdateClient then updates this id.
    ''' </summary>
    Private Sub DGVClients_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DGVClients.CellClick

        ' Header clicks give RowIndex -1.
        If e.RowIndex < 0 Then
            Exit Sub
        End If

        Try
            Dim dgvR As DataGridViewRow = DGVClients.Rows(e.RowIndex)

            ' TxbClientsId is disabled after TxbSta runs on the group, so the id stays read-only
            ' while the rest is edited.
            TxbSta(GrpBoxClients.Controls, True)
            TxbClientsId.Enabled = False

            ' cliId is the same field GetSucursales filters on, so picking a client here also
            ' changes the branch list's next load.
            cliId = CInt(dgvR.Cells("id").Value)
            TxbClientsId.Text = CStr(cliId)
            ' TxbCve goes first: its TextChanged may set the reports URL, which the row then
            ' overwrites.
            TxbCve.Text = DGVReadNullAsEmptyString(dgvR, "cliente_cve")
            TxbClientsNomFiscal.Text = DGVReadNullAsEmptyString(dgvR, "nombre")
            TxbClientsNomCom.Text = DGVReadNullAsEmptyString(dgvR, "nombreComercial")
            TxbClientsRFC.Text = DGVReadNullAsEmptyString(dgvR, "rfc")
            TxbClientsZone.Text = DGVReadNullAsEmptyString(dgvR, "zona")
            TxbClientsOffice.Text = DGVReadNullAsEmptyString(dgvR, "oficina")

            ' Val reads the leading number of the cell text: "1" checks the box, while "0" or an
            ' empty cell leaves it unchecked.
            ChkCer.Checked = Val(DGVReadNullAsEmptyString(dgvR, "certificados")) <> 0
            TxbCer.Text = DGVReadNullAsEmptyString(dgvR, "certificadosURL")
            ChkRec.Checked = Val(DGVReadNullAsEmptyString(dgvR, "recompensas")) <> 0
            TxbRec.Text = DGVReadNullAsEmptyString(dgvR, "recompensasURL")
            ChkFac.Checked = Val(DGVReadNullAsEmptyString(dgvR, "facturacion")) <> 0
            TxbFac.Text = DGVReadNullAsEmptyString(dgvR, "facturacionURL")
            ChkOrd.Checked = Val(DGVReadNullAsEmptyString(dgvR, "ordenesWeb")) <> 0
            TxbOrd.Text = DGVReadNullAsEmptyString(dgvR, "ordenesWebURL")
            ChkRep.Checked = Val(DGVReadNullAsEmptyString(dgvR, "reportes")) <> 0
            TxbRep.Text = DGVReadNullAsEmptyString(dgvR, "reportesURL")
            TxbClientsSuc.Text = DGVReadNullAsEmptyString(dgvR, "reportesSuc")
            ' The check box handlers run only when a value changes, so TxbEnableChk is called here
            ' to match the URL boxes to the loaded flags either way.
            TxbEnableChk()

            ' ClearLogo runs first; the picture and picBytes are set below only when the row holds
            ' logo bytes, so a DBNull or empty value keeps them cleared.
            ClearLogo()
            ' The grid makes no column of the logo bytes; its row has them.
            Dim objLogo As Object = CType(dgvR.DataBoundItem, DataRowView)("logo")
            If TypeOf objLogo Is Byte() AndAlso CType(objLogo, Byte()).Length > 0 Then
                PictureBox1.Image = LogoImage(CType(objLogo, Byte()))
                ' picBytes is what BtnUpdateClient saves, so an unchanged logo is written back as
                ' it was.
                picBytes = CType(objLogo, Byte())
            End If

            ' bolUpdateClient is half of ClientPicked's test.
            bolAddNewClient = False
            bolUpdateClient = True

            BtnUpdateClient.Enabled = True
            BtnDelClient.Enabled = True
            BtnLogo.Enabled = True
            BtnCleanLogo.Enabled = True
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' A picked client shows its id; BtnClientsAddNew and BtnClientsClear empty it for a new one.
    ''' </summary>
    Function ClientPicked() As Boolean
        ' Example: after clicking the client with id 7, the id box holds "7" and this is True;
        ' once the box is emptied, "" differs from "7" and a save inserts instead.
        Return bolUpdateClient AndAlso TxbClientsId.Text = CStr(cliId)
    End Function

    ''' <summary>
    ''' A copy of the image, so the stream can be closed.
    ''' </summary>
    Function LogoImage(bytes As Byte()) As Image
        ' An Image from FromStream needs its stream for as long as it lives; the Bitmap copy
        ' doesn't, so both the stream and the first image can be disposed here.
        Using ms As New MemoryStream(bytes)
            Using img As Image = Image.FromStream(ms)
                Return New Bitmap(img)
            End Using
        End Using
    End Function

    Private Sub CboClientsPol_Click(sender As Object, e As EventArgs) Handles CboClientsPol.Click

        ' The list loads on the first click only.
        If CboClientsPol.Items.Count = 0 Then
            FillCboClientsPol()
        End If

    End Sub

    Private Sub CboClientsPol_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CboClientsPol.SelectedIndexChanged

        ' bolCbo is False while FillCboClientsPol rebinds, so the selection changes that rebinding
        ' raises fill nothing.
        If bolCbo = True Then
            ' The blank first row picks nothing. Setting TxbCve clears the combo's selection, so
            ' the row is kept here.
            Dim drv As DataRowView = TryCast(CboClientsPol.SelectedItem, DataRowView)
            If drv Is Nothing OrElse drv("cve").ToString = "" Then
                Exit Sub
            End If
            TxbCve.Text = drv("cve").ToString
            TxbClientsNomFiscal.Text = drv("nomFiscal").ToString
            TxbClientsNomCom.Text = drv("nomCom").ToString
            TxbClientsRFC.Text = drv("rfc").ToString
            TxbClientsZone.Text = drv("zona").ToString
            TxbClientsOffice.Text = drv("oficina").ToString
        End If

    End Sub

    Private Sub CboClientsPol_TextChanged(sender As Object, e As EventArgs) Handles CboClientsPol.TextChanged

        ' The suggestion list is built once, on the first text change after dtClientsPol has rows.
        If CboClientsPol.AutoCompleteCustomSource.Count = 0 AndAlso Vars.dtClientsPol.Rows.Count > 0 Then
            CboClientsPol.AutoCompleteCustomSource = LoadAutoComplete()
            CboClientsPol.AutoCompleteSource = AutoCompleteSource.CustomSource
            CboClientsPol.AutoCompleteMode = AutoCompleteMode.Suggest
        End If

        If bolCbo = True Then
            ' A typed key ("001") or a suggestion ("001 - Tienda") picks the client with that key.
            Dim key As String = CboClientsPol.Text.Split({" - "}, StringSplitOptions.None)(0).Trim
            If key <> "" AndAlso Vars.idxClientsPol.ContainsKey(key) Then
                ' Setting SelectedIndex rewrites Text and raises TextChanged again; this
                ' comparison ends that second pass without another assignment.
                If CboClientsPol.SelectedIndex <> Vars.idxClientsPol(key) Then
                    CboClientsPol.SelectedIndex = Vars.idxClientsPol(key)
                End If
            End If
        End If

    End Sub

    Private Sub ChkSort_CheckedChanged(sender As Object, e As EventArgs) Handles ChkSort.CheckedChanged
        ' Rebinding resorts dtClientsPol and rebuilds idxClientsPol, so keys still map to the
        ' right rows.
        FillCboClientsPol()
    End Sub

    Private Sub TxbClientsSuc_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TxbClientsSuc.KeyPress

        ' Only digits and backspace (Chr(8)) get through; every other typed character is dropped.
        If Not IsNumeric(e.KeyChar) And e.KeyChar <> Chr(8) Then
            e.Handled = True
        End If

    End Sub

    Private Sub TxbClientsSuc_TextChanged(sender As Object, e As EventArgs) Handles TxbClientsSuc.TextChanged

        ' Pasted text skips KeyPress: only its digits are kept.
        Dim strSuc As String = New String(TxbClientsSuc.Text.Where(Function(c) c >= "0"c AndAlso c <= "9"c).ToArray)
        ' Example: pasting "12a3" leaves "123" with the caret at the end; that assignment raises
        ' TextChanged once more, finds nothing to strip and stops.
        If strSuc <> TxbClientsSuc.Text Then
            TxbClientsSuc.Text = strSuc
            TxbClientsSuc.SelectionStart = strSuc.Length
        End If

    End Sub

    Private Sub BtnLogo_Click(sender As Object, e As EventArgs) Handles BtnLogo.Click

        Try
            ' Clearing FileName keeps the last picked file from being offered again.
            OpenFileDialog1.FileName = String.Empty
            OpenFileDialog1.Filter = "Imágenes|*.png;*.jpg;*.jpeg;*.gif;*.bmp|Todos|*.*"
            If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
                ' If LogoImage throws on a file that isn't an image, the Catch shows it and the
                ' picture, strLogoPath and picBytes keep their old values.
                Dim bytes As Byte() = File.ReadAllBytes(OpenFileDialog1.FileName)
                PictureBox1.Image = LogoImage(bytes)
                strLogoPath = OpenFileDialog1.FileName
                picBytes = bytes
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    Private Sub BtnCleanLogo_Click(sender As Object, e As EventArgs) Handles BtnCleanLogo.Click
        ClearLogo()
    End Sub

    Private Sub BtnUpdateClient_Click(sender As Object, e As EventArgs) Handles BtnUpdateClient.Click

        ' A key of only spaces counts as missing, since the key is saved trimmed.
        If TxbCve.Text.Trim = "" Then
            MsgBox("Falta la clave del cliente!", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        Try
            ' Each query answers 1 when it saved and 0 when another client has the key.
            Dim strQ As String
            ' ClientPicked chooses update or insert; either way the key is first checked against
            ' the other rows.
            If ClientPicked() Then
                ' The id <> @id test lets a client keep its own key while still refusing another
                ' client's.
                strQ = "IF NOT EXISTS (SELECT * FROM servicios WHERE cliente_cve = @cliente_cve AND id <> @id)
BEGIN
UPDATE servicios SET cliente_cve = @cliente_cve, nombre = @nombre, nombreComercial = @nombreComercial, rfc = @rfc, zona = @zona,
oficina = @oficina, certificados = @certificados, certificadosURL = @certificadosURL, recompensas = @recompensas,
recompensasURL = @recompensasURL, facturacion = @facturacion, facturacionURL = @facturacionURL, ordenesWeb = @ordenesWeb,
ordenesWebURL = @ordenesWebURL, reportes = @reportes, reportesURL = @reportesURL, logo = @logo, reportesSuc = @reportesSuc
WHERE id = @id;
SELECT 1;
END
ELSE
BEGIN
SELECT 0;
END"
            Else
                strQ = "IF NOT EXISTS (SELECT * FROM servicios WHERE cliente_cve = @cliente_cve)
BEGIN
INSERT INTO servicios (cliente_cve, nombre, nombreComercial, rfc, zona, oficina, certificados, certificadosURL, recompensas,
recompensasURL, facturacion, facturacionURL, ordenesWeb, ordenesWebURL, reportes, reportesURL, logo, reportesSuc)
VALUES (@cliente_cve, @nombre, @nombreComercial, @rfc, @zona, @oficina, @certificados, @certificadosURL, @recompensas,
@recompensasURL, @facturacion, @facturacionURL, @ordenesWeb, @ordenesWebURL, @reportes, @reportesURL, @logo, @reportesSuc);
SELECT 1;
END
ELSE
BEGIN
SELECT 0;
END"
            End If

            Dim intRes As Integer
            Using cn As New SqlConnection(mStrBDSvcConn)
                Using cmd As New SqlCommand(strQ, cn)
                    With cmd.Parameters
                        ' @id goes with both queries; only the update's text uses it.
                        .Add("@id", SqlDbType.Int).Value = cliId
                        .Add("@cliente_cve", SqlDbType.NVarChar).Value = TxbCve.Text.Trim
                        .Add("@nombre", SqlDbType.NVarChar).Value = TxbClientsNomFiscal.Text.Trim
                        .Add("@nombreComercial", SqlDbType.NVarChar).Value = TxbClientsNomCom.Text.Trim
                        .Add("@rfc", SqlDbType.NVarChar).Value = TxbClientsRFC.Text.Trim
                        .Add("@zona", SqlDbType.NVarChar).Value = TxbClientsZone.Text.Trim
                        .Add("@oficina", SqlDbType.NVarChar).Value = TxbClientsOffice.Text.Trim
                        ' Check boxes are saved as 1 or 0, which the row click reads back through
                        ' Val.
                        .Add("@certificados", SqlDbType.Int).Value = If(ChkCer.Checked, 1, 0)
                        .Add("@certificadosURL", SqlDbType.NVarChar).Value = TxbCer.Text.Trim
                        .Add("@recompensas", SqlDbType.Int).Value = If(ChkRec.Checked, 1, 0)
                        .Add("@recompensasURL", SqlDbType.NVarChar).Value = TxbRec.Text.Trim
                        .Add("@facturacion", SqlDbType.Int).Value = If(ChkFac.Checked, 1, 0)
                        .Add("@facturacionURL", SqlDbType.NVarChar).Value = TxbFac.Text.Trim
                        .Add("@ordenesWeb", SqlDbType.Int).Value = If(ChkOrd.Checked, 1, 0)
                        .Add("@ordenesWebURL", SqlDbType.NVarChar).Value = TxbOrd.Text.Trim
                        .Add("@reportes", SqlDbType.Int).Value = If(ChkRep.Checked, 1, 0)
                        .Add("@reportesURL", SqlDbType.NVarChar).Value = TxbRep.Text.Trim
                        ' Size -1 is VarBinary(max); with no picBytes the logo column is set to
                        ' NULL.
                        .Add("@logo", SqlDbType.VarBinary, -1).Value = If(picBytes Is Nothing, DBNull.Value, CObj(picBytes))
                        ' An empty count takes the column's default, 1.
                        .Add("@reportesSuc", SqlDbType.Int).Value = If(TxbClientsSuc.Text = "", 1, CInt(TxbClientsSuc.Text))
                    End With
                    cn.Open()
                    ' ExecuteScalar returns the first column of the first result set, which is the
                    ' SELECT 1 or SELECT 0.
                    intRes = CInt(cmd.ExecuteScalar)
                End Using
            End Using

            ' On a duplicate key the fields stay filled, so the key can be changed and saved
            ' again.
            If intRes = 0 Then
                MsgBox("Ya existe un cliente con la clave " & TxbCve.Text.Trim & "!", MsgBoxStyle.Exclamation)
                Exit Sub
            End If

            ' Only a successful save clears the form and reloads the clients.
            EndClientEdit()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    Private Sub BtnDelClient_Click(sender As Object, e As EventArgs) Handles BtnDelClient.Click

        ' Delete uses the same picked-client test as update, so a cleared or new form deletes
        ' nothing.
        If Not ClientPicked() Then
            Exit Sub
        End If

        Try
            Using cn As New SqlConnection(mStrBDSvcConn)
                Using cmd As New SqlCommand("DELETE FROM servicios WHERE id = @id", cn)
                    cmd.Parameters.Add("@id", SqlDbType.Int).Value = cliId
                    cn.Open()
                    cmd.ExecuteNonQuery()
                End Using
            End Using

            ' After deleting, the form returns to its state after loading, as after a save.
            EndClientEdit()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Leaves the clients group as after loading, with the grids and combos read again.
    ''' </summary>
    Sub EndClientEdit()
        ' A box that was checked raises CheckedChanged, whose handler calls TxbEnableChk.
        For Each chk As CheckBox In {ChkCer, ChkRec, ChkFac, ChkOrd, ChkRep}
            chk.Checked = False
        Next
        Clrdata(GrpBoxClients.Controls)
        ClearLogo()
        ' The group is disabled after it is cleared, leaving nothing editable.
        TxbSta(GrpBoxClients.Controls, False)
        BtnUpdateClient.Enabled = False
        BtnDelClient.Enabled = False
        BtnLogo.Enabled = False
        BtnCleanLogo.Enabled = False
        bolAddNewClient = False
        bolUpdateClient = False
        ' cliId 0 also makes the next GetSucursales call list every client's branches.
        cliId = 0
        GetClients()
    End Sub

End Class
