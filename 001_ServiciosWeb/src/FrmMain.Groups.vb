' Event handlers and helpers of the main form cover group maintenance, a user's additional
' branches, a minutes limit and a branch list filter by system. Before opening FrmSucAdicionales
' or FrmApiUsuarios, the selected user's id and name are copied into the shared Vars module. Group
' rows flow from Vars.dtGrupos into a copy with a blank first row and a combined "id -
' Descripcion" column bound to CboGpos, and BtnApiUsers_Click later splits that display text back
' apart. AddGroup inserts or updates a Grupos row in one SQL batch against mStrBDSvcConn, and the
' add button reloads groups only when it succeeds.
Imports System.Data.SqlClient
Imports Newtonsoft.Json

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    Private Sub TxbCve_TextChanged(sender As Object, e As EventArgs) Handles TxbCve.TextChanged

        ' The client selection is cleared on every edit, even when cloud reports are off and the
        ' handler exits early.
        CboClientsPol.SelectedIndex = -1

        If Not mBolCloudReps Then
            Exit Sub
        End If

        ChkRep.Checked = True

        ' A key of "42" gives the server URI followed by "/000042"; PadLeft never shortens codes
        ' longer than six characters.
        TxbRep.Text = mStrWebApiServerUri & "/" & TxbCve.Text.PadLeft(6, "0"c)

    End Sub
    Private Sub BtnSucAdicionales_Click(sender As Object, e As EventArgs) Handles BtnSucAdicionales.Click

        ' Only a user with an id (a picked one) has additional branches.
        If Not IsNumeric(TxbUserID.Text) Then Exit Sub
        Vars.mUsername = TxbUserName.Text
        Vars.mUserId = CInt(TxbUserID.Text)

        Dim Frm As New FrmSucAdicionales

        Frm.Show()

    End Sub
    Public Sub ReadSucsAdicionales(userId As Integer)

        Try

            Dim strQ As String = "SELECT * from UsuariosSucursales WHERE usuarioId = @usuarioId"
            Dim dtGrupos As New DataTable
            Using cn As New SqlConnection(mStrBDSvcConn)
                Using da As New SqlDataAdapter(strQ, cn)
                    ' The integer id is sent as a VarChar string parameter.
                    da.SelectCommand.Parameters.Add("@usuarioId", SqlDbType.VarChar).Value = CStr(userId)
                    da.Fill(dtGrupos)
                End Using
            End Using

            Dim totGrupos As Integer = dtGrupos.Rows.Count
            ' Compute returns DBNull when there are no rows or every sucursales value is null,
            ' hence the check below.
            Dim sumSuc As Object = dtGrupos.Compute("Sum(sucursales)", Nothing)

            Dim totSuc As Integer
            If IsDBNull(sumSuc) Then
                totSuc = 0
            Else
                totSuc = CInt(sumSuc)
            End If

            Dim sumSu As Integer
            If dtGrupos.Rows.Count > 0 Then
                ' SU is read from the first row only and stays 0 when the user has no rows.
                sumSu = CInt(dtGrupos.Rows(0)("SU"))
            End If

            ' Two rows with sucursales 3 and 4 and SU 1 in the first row display "G:2  S:7  SU:1".
            LblSucAd.Text = "G:" & totGrupos & "  S:" & totSuc & "  SU:" & sumSu

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub
    Private Sub ChkOnlyToday_CheckedChanged(sender As Object, e As EventArgs) Handles ChkOnlyToday.CheckedChanged

        If ChkOnlyToday.Checked Then
            ChkMinutes.Enabled = True
        Else
            ChkMinutes.Enabled = False
        End If

    End Sub
    Private Sub ChkMinutes_CheckedChanged(sender As Object, e As EventArgs) Handles ChkMinutes.CheckedChanged
        TxbMinutes.Enabled = ChkMinutes.Checked
    End Sub
    Private Sub TxbMinutes_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TxbMinutes.KeyPress

        ' Backspace (Chr(8)) is let through, and any other non-digit key is discarded.
        If Not IsNumeric(e.KeyChar) And e.KeyChar <> Chr(8) Then
            e.Handled = True
        End If

        ' Pasted text may be no number at all, or one too long for an Integer.
        If IsNumeric(TxbMinutes.Text) Then
            ' KeyPress fires before the typed character reaches the box, so this clamp to 0..1440
            ' (the minutes in a day) checks the text as it was before this key.
            If CDbl(TxbMinutes.Text) > 1440 Then
                TxbMinutes.Text = "1440"
            End If

            If CDbl(TxbMinutes.Text) < 0 Then
                TxbMinutes.Text = "0"
            End If
        End If

    End Sub
    Private Sub BtnApiUsers_Click(sender As Object, e As EventArgs) Handles BtnApiUsers.Click

        If Not IsNumeric(TxbUserID.Text) Then Exit Sub
        Vars.mUsername = TxbUserName.Text
        Vars.mUserId = CInt(TxbUserID.Text)
        ' CheckState becomes 0 for Unchecked, 1 for Checked and 2 for Indeterminate.
        Vars.mApiControl = CInt(ChkApiUsers.CheckState)

        ' Index 0 is the blank row added by FillCboGrupos, so both the blank row and no selection
        ' stop here.
        If CboGpos.SelectedIndex <= 0 Then
            Exit Sub
        End If

        Vars.mGrupoId = CInt(CboGpos.SelectedValue)
        ' Relies on the "id - Descripcion" display text, e.g. "5 - Norte-Sur" gives "Norte-Sur":
        ' only the first dash splits.
        Vars.mGrupoDescripcion = CboGpos.Text.Split({"-"c}, 2)(1).Trim

        Dim Frm As New FrmApiUsuarios
        ' The dialog is modal, so Getusers reloads users only after it closes.
        Frm.ShowDialog()

        Getusers()

    End Sub
    Private Sub BtnGroupAdd_Click(sender As Object, e As EventArgs) Handles BtnGroupAdd.Click

        If AddGroup() Then
            GetGrupos()
            TxbGroupId.Clear()
            TxbGroupDescripcion.Clear()
        End If

    End Sub
    Public Function AddGroup() As Boolean

        If String.IsNullOrEmpty(TxbGroupDescripcion.Text) Then
            Return False
        End If

        Dim blnRes As Boolean = False

        Try

            ' When no row has @id, the batch inserts a new group and selects 1; otherwise it
            ' updates the description and selects 0. ExecuteScalar's result is ignored.
            Dim strQ = vbCrLf & "IF NOT EXISTS (SELECT * FROM Grupos WHERE id = @id)" & vbCrLf &
                "BEGIN" & vbCrLf &
                "INSERT INTO Grupos (Descripcion)" & vbCrLf &
                "VALUES (@Descripcion);" & vbCrLf &
                "SELECT 1;" & vbCrLf &
                "END" & vbCrLf &
                "ELSE" & vbCrLf &
                "BEGIN" & vbCrLf &
                "UPDATE Grupos Set Descripcion = @Descripcion WHERE id = @id;" & vbCrLf &
                "SELECT 0;" & vbCrLf &
                "END" & vbCrLf

            ' A non-numeric id becomes -1, which takes the insert branch unless a Grupos row has
            ' id -1.
            Dim Id As Integer = -1
            If IsNumeric(TxbGroupId.Text) Then
                Id = CInt(TxbGroupId.Text)
            End If

            Using cn As New SqlConnection(mStrBDSvcConn)
                Using cmd As New SqlCommand
                    cmd.Connection = cn
                    cmd.CommandType = CommandType.Text
                    cmd.CommandText = strQ
                    With cmd
                        .Parameters.Add("@id", SqlDbType.Int).Value = Id
                        .Parameters.Add("@Descripcion", SqlDbType.Char).Value = TxbGroupDescripcion.Text
                        cn.Open()
                        cmd.ExecuteScalar()
                        .Parameters.Clear()
                    End With
                End Using
            End Using

            blnRes = True

        Catch ex As Exception
            ' On any exception, False means the caller neither refreshes the groups nor clears the
            ' inputs.
            blnRes = False
        End Try

        Return blnRes

    End Function
    Public Sub FillCboGrupos()

        ' It is held False while the data source is rebuilt and set True at the end, even after a
        ' swallowed exception.
        bolCboGroup = False

        Try

            CboGpos.DataSource = Nothing

            If Vars.dtGrupos.Rows.Count > 0 Then

                ' Working on a copy keeps the blank row and the extra column out of Vars.dtGrupos.
                Vars.dtGruposGpo = Vars.dtGrupos.Copy

                Dim row = Vars.dtGruposGpo.NewRow
                ' The blank row has a DBNull id, so the loop skips it and its display text stays
                ' empty.
                Vars.dtGruposGpo.Rows.InsertAt(row, 0)

                ' Putting the column at ordinal 2 is what lets dRow.Item(2) below address it; id 5
                ' with Descripcion "Norte" gives "5 - Norte".
                Vars.dtGruposGpo.Columns.Add("cve_des").SetOrdinal(2)

                For Each dRow As DataRow In Vars.dtGruposGpo.Rows
                    If Not IsDBNull(dRow.Item("id")) Then
                        dRow.Item(2) = dRow.Item("id").ToString & " - " & dRow.Item("Descripcion").ToString
                    End If
                Next

                CboGpos.DataSource = Nothing

                CboGpos.DataSource = Vars.dtGruposGpo
                CboGpos.DisplayMember = "cve_des"
                CboGpos.ValueMember = "id"

                ' Binding selects the first row, so the selection is cleared explicitly.
                CboGpos.SelectedIndex = -1

            End If

        Catch ex As Exception

        End Try

        bolCboGroup = True

    End Sub
    Private Sub BtnSaveCfgSwagger_Click(sender As Object, e As EventArgs) Handles BtnSaveCfgSwagger.Click
        SaveData()
    End Sub
    Private Sub CboSystem_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CboSystem.SelectedIndexChanged

        Select Case CboSystem.SelectedIndex
            Case 0
                bsSuc.Filter = Nothing
            Case 1
                bsSuc.Filter = "sistema = 'argus'"
            Case 2
                bsSuc.Filter = "sistema = 'sierrapdv'"
            Case 3
                ' Index 3 keeps every branch whose system is neither of the two named ones.
                bsSuc.Filter = "sistema <> 'sierrapdv' AND sistema <> 'argus'"
        End Select

        ' The count reflects the binding source after filtering.
        LblCount.Text = CStr(bsSuc.Count)

    End Sub
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
