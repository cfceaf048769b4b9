' Loads a vehicle movement and its linked data from MySQL through ADODB and fills this form, looks
' up work orders and collaborators, and records history entries. Localizar is the main load path:
' it clears the form and reads the movement row. It then configures the crane (munck) fields,
' fills the controls, loads the crew, OS and history lists, and decides whether the record can
' still be edited. The order and collaborator code boxes resolve a typed id on Enter, or open a
' search on F3 that is passed the form and the name of the lookup method. Every query is built by
' concatenation, with table names prefixed by the database names held in strBD_Vida or
' strBD_Veiculos.
Imports Modulos.classPrincipal
Imports Modulos.classMySQL
Imports ADODB

Partial Public Class frmMovtoVeiculo
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Every order field is cleared first, so a missing order, a failed query or a blocked order
    ''' leaves the order section empty.
    ''' </summary>
    Sub LocalizarOrdem(ByVal id As Double)
        Dim sSQL As String
        Dim rs As New ADODB.Recordset
        txtCodigoOrdem.Text = ""
        txtOrdem.Text = ""
        txtSubOrdem.Text = ""
        txtDescricaoOrdem.Text = ""
        txtTipoOrdem.Text = ""
        chkODD.Checked = False
        ' The ODD checkbox starts hidden and unchecked and is shown only when the loaded order's
        ' type is ODI.
        chkODD.Visible = False

        sSQL = "select cod_ordem,sub_ordem,descricao,modelo_ordem,acoc_dt_emissao "
        sSQL &= "from " & strBD_Vida & ".cad_ordem "
        sSQL &= "where id_ordem=" & id

        If Consultar(sSQL, rs) Then
            If rs.RecordCount > 0 Then
                ' A Null emission date skips the block check; otherwise OrdemBloqueada decides
                ' from that date whether the order may still be used.
                If IsDBNull(rs("acoc_dt_emissao").Value) = False Then
                    If OrdemBloqueada(rs("acoc_dt_emissao").Value, strBD_Vida) Then
                        MsgBox("Esta ordem não pode ser utilizada pois o ACOC já foi emitido!", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
                        Exit Sub
                    End If
                End If
                ' The id is zero-padded to five digits, so 42 is shown as 00042.
                txtCodigoOrdem.Text = Format(id, "00000")
                ' Concatenating "" turns a Null column into an empty string.
                txtOrdem.Text = rs("cod_ordem").Value & ""
                txtSubOrdem.Text = rs("sub_ordem").Value & ""
                txtDescricaoOrdem.Text = rs("descricao").Value & ""
                txtTipoOrdem.Text = rs("modelo_ordem").Value & ""

                If txtTipoOrdem.Text = "ODI" Then chkODD.Visible = True

            End If
        End If
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ' The search is limited to ODD, ODI and ODS orders whose ACOC emission date lies between
        ' dt_inicio and dt_fim, is Null or is the zero date; the parentheses make the model filter
        ' apply to all three date cases.
        PesquisarOrdem(Me, "LocalizarOrdem", strBD_Vida, "`modelo_ordem` IN('ODD', 'ODI', 'ODS') and (acoc_dt_emissao between '" & Format(dt_inicio, "yyyy-MM-dd") & "' and '" & Format(dt_fim, "yyyy-MM-dd") & "' or isnull(acoc_dt_emissao) or acoc_dt_emissao = '0000-00-00' )")

    End Sub

    Private Sub txtCodigoOrdem_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCodigoOrdem.GotFocus
        txtCodigoOrdem.SelectAll()
    End Sub

    Private Sub txtCodigoOrdem_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCodigoOrdem.KeyDown
        If e.KeyCode = Keys.F3 Then
            ' Suppressing the key stops F3 or Enter from reaching the text box after the action
            ' runs.
            e.SuppressKeyPress = True
            Button3.PerformClick()
        ElseIf e.KeyCode = Keys.Return And txtCodigoOrdem.Text.Length > 0 Then
            e.SuppressKeyPress = True
            ' The text is converted implicitly to the Double parameter.
            LocalizarOrdem(txtCodigoOrdem.Text)
        End If
    End Sub

    Private Sub txtCodigoOrdem_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCodigoOrdem.KeyPress
        SomenteInteger(e.KeyChar, txtCodigoOrdem)
    End Sub

    Private Sub btLimparColaborador_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btLimparColaborador.Click
        txtCodigoPrincipalColaborador.Clear() : txtCodigoColaborador.Clear() : txtNomeColaborador.Clear()
    End Sub

    Private Sub txtCodigoColaborador_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCodigoColaborador.GotFocus
        txtCodigoColaborador.SelectAll()
    End Sub

    Private Sub txtCodigoColaborador_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCodigoColaborador.KeyDown
        ' Unlike the order box, the key press is not suppressed here.
        If e.KeyCode = Keys.F3 Then
            PesquisarColaborador(Me, "LocalizarColaborador")
        ElseIf e.KeyCode = Keys.Enter And txtCodigoColaborador.Text.Length > 0 Then
            LocalizarColaborador(txtCodigoColaborador.Text)
        End If
    End Sub

    ''' <summary>
    ''' The three collaborator boxes are cleared first. On a match, the hidden box gets the raw id,
    ''' the visible one the padded id, and focus moves to btAdd. With no match, the code is
    ''' reselected so the user can retype it.
    ''' </summary>
    Sub LocalizarColaborador(ByVal id As Double)
        Dim sSQL As String
        Dim rs As New ADODB.Recordset
        sSQL = "select nome from " & strBD_Veiculos & ".colaborador where id=" & id
        txtCodigoPrincipalColaborador.Clear()
        txtCodigoColaborador.Clear() : txtNomeColaborador.Clear()
        If Consultar(sSQL, rs) Then
            If rs.RecordCount > 0 Then
                txtCodigoPrincipalColaborador.Text = id
                txtCodigoColaborador.Text = Format(id, "00000")
                txtNomeColaborador.Text = rs("nome").Value.ToString
                btAdd.Select()
            Else
                txtCodigoColaborador.Select()
                txtCodigoColaborador.SelectAll()
            End If
        End If
    End Sub

    Private Sub txtCodigoColaborador_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCodigoColaborador.KeyPress
        SomenteInteger(e.KeyChar, txtCodigoColaborador)
    End Sub

    Sub Localizar(ByVal id As Double)
        Dim sSQL As String
        Dim rs As New ADODB.Recordset
        Dim tipo_veiculo As Integer = 0

        sSQL = "select * from " & strBD_Veiculos & ".movto_veiculo where id=" & id

        ' The whole form is reset before loading, so an id with no matching row leaves no data
        ' from the previously shown movement.
        LimparForm(Me)

        If Consultar(sSQL, rs) Then

            If rs.RecordCount > 0 Then

                ' The vehicle's munck flag decides the crane time fields: 1 enables them, and any
                ' other value disables and clears them.
                tipo_veiculo = GetValorCampoTabela("munck", strBD_Veiculos & ".veiculo", "id=" & rs("id_veiculo").Value)

                If tipo_veiculo = 1 Then
                    txtMunckInicio.Enabled = True
                    btHoraInicioMunck.Enabled = True
                    txtMunckFim.Enabled = True
                    btHoraFimMunck.Enabled = True
                Else
                    txtMunckInicio.Enabled = False
                    btHoraInicioMunck.Enabled = False
                    txtMunckFim.Enabled = False
                    btHoraFimMunck.Enabled = False
                    txtMunckFim.Clear()
                    txtMunckInicio.Clear()
                End If


                txtCodigoPrincipal.Text = Format(id, "00000")
                ' txtCodigo mirrors the padded id kept in txtCodigoPrincipal.
                txtCodigo.Text = txtCodigoPrincipal.Text
                txtCodigoVeiculo.Text = Format(rs("id_veiculo").Value, "00000")
                txtIndicativo.Text = rs("indicativo").Value.ToString
                txtDescricaoVeiculo.Text = rs("descricao_veiculo").Value & ""
                txtPlaca.Text = rs("placa").Value & ""
                txtCodigoOrdem.Text = Format(rs("id_ordem").Value, "00000")
                txtDescricaoOrdem.Text = rs("descricao_ordem").Value & ""
                txtOrdem.Text = rs("ordem").Value & ""
                txtSubOrdem.Text = rs("subordem").Value & ""
                txtTipoOrdem.Text = rs("tipo").Value & ""

                ' This mirrors the rule in LocalizarOrdem. A stored odd of 1 shows the box
                ' checked, odd 0 on an ODI order shows it unchecked, and every other case hides
                ' it.
                If rs("odd").Value = 1 Then
                    chkODD.Checked = True
                    chkODD.Visible = True
                ElseIf rs("odd").Value = 0 And rs("tipo").Value = "ODI" Then
                    chkODD.Checked = False
                    chkODD.Visible = True
                Else
                    chkODD.Checked = False
                    chkODD.Visible = False
                End If


                txtData.Value = Format(rs("data").Value, "dd/MM/yyyy")
                Try
                    ' IIf evaluates both branches, so Format runs even for a Null value; the Catch
                    ' covers any failure by leaving the box empty instead of aborting the load.
                    txtHoraSaida.Text = IIf(IsDBNull(rs("hora_saida").Value) = False, Format(rs("hora_saida").Value, "HH:mm"), "")
                Catch
                    txtHoraSaida.Clear()
                End Try
                Try
                    txtMunckInicio.Text = IIf(IsDBNull(rs("munck_inicio").Value) = False, Format(rs("munck_inicio").Value, "HH:mm"), "")
                Catch ex As Exception
                    txtMunckInicio.Clear()
                End Try
                Try
                    txtMunckFim.Text = IIf(IsDBNull(rs("munck_fim").Value) = False, Format(rs("munck_fim").Value, "HH:mm"), "")
                Catch ex As Exception
                    txtMunckFim.Clear()
                End Try
                ' When the arrival is Null, the date picker keeps the value left by LimparForm,
                ' and that value is used in the closed-month check below.
                If IsDBNull(rs("hora_chegada").Value) = False Then
                    dtpDataChegada.Value = rs("hora_chegada").Value
                End If
                txtKmSaida.Text = IIf(IsDBNull(rs("km_saida").Value) = False, rs("km_saida").Value, "")
                If IsDBNull(rs("hora_chegada").Value) = False Then
                    txtHoraChegada.Text = Format(rs("hora_chegada").Value, "HH:mm")
                Else
                    txtHoraChegada.Text = ""
                End If
                txtKmChegada.Text = IIf(IsDBNull(rs("km_chegada").Value) = False, rs("km_chegada").Value, "")

                ' Combo items are matched by a three-digit id followed by " -", so reason 7
                ' searches for "007 -". FindString returns -1 when nothing matches, which leaves
                ' no selection.
                cmbMotivoSaida.SelectedIndex = cmbMotivoSaida.FindString(Format(rs("id_motivo_saida").Value, "000") & " -")

                txtDescricao.Text = rs("descricao").Value & ""
                gDescricao = txtDescricao.Text

                ' The padded text is converted back to a number for the detail and history
                ' queries.
                LocalizarDetMovtoVeiculo(txtCodigoPrincipal.Text)

                LocalizarHistorico(txtCodigoPrincipal.Text)

                ' A cancellation date makes the record read-only and marks it Inutilizado;
                ' otherwise buttons and groups are unlocked and it is marked Editável.
                If IsDBNull(rs("data_cancelamento").Value) = False Then
                    DestravarCampos(False)
                    lblImageStatus.Image = il.Images("remove.png")
                    lblStatus.Text = "Inutilizado"
                Else
                    DestravarCampos(True)
                    lblImageStatus.Image = il.Images("add.png")
                    lblStatus.Text = "Editável"
                End If

                ' The closed month comes from configuration as a yyyyMM integer. A departure month
                ' before it blocks editing, and the message shows the last two digits as the month
                ' and the first four as the year.
                Dim ano_mes As Integer = GetConfig("ano_mes", Nothing, strBD_Veiculos, "")
                Dim ano_mes_saida As Integer = Format(txtData.Value, "yyyyMM")

                If ano_mes_saida < ano_mes Then
                    MsgBox("Esta movimentação não pode sofrer alterações, pois a data de saída do veículo pertence ao mês " & Strings.Right(ano_mes_saida, 2) & "/" & Strings.Left(ano_mes_saida, 4) & ", o qual está fechado!", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
                    BloquearCampos(True)
                Else
                    ' The arrival month is checked only when the departure month passed, so at
                    ' most one message appears.
                    ano_mes_saida = Format(dtpDataChegada.Value, "yyyyMM")
                    If ano_mes_saida < ano_mes Then
                        MsgBox("Esta movimentação não pode sofrer alterações, pois a data de chegada do veículo pertence ao mês " & Strings.Right(ano_mes_saida, 2) & "/" & Strings.Left(ano_mes_saida, 4) & ", o qual está fechado!", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
                        BloquearCampos(True)
                    Else
                        BloquearCampos(False)
                    End If
                End If

            End If

        End If


        ' Focus returns to the code box whether or not a record was found.
        txtCodigo.Select() : txtCodigo.SelectAll()

    End Sub

    ''' <summary>
    ''' Backslashes and single quotes are doubled so the text stays inside the MySQL string literal.
    ''' A single timestamp is used for both the database row and the list row, so the two show the
    ''' same time.
    ''' </summary>
    Private Sub AddHistorico(ByVal id_movto As Double, ByVal historico As String)
        Dim sSQL As String

        sSQL = "insert into " & strBD_Veiculos & ".movto_veiculo_historico set "
        Dim item As ListViewItem
        Dim now_ As Date = Now

        sSQL &= "id_movto_veiculo=" & id_movto & ","
        sSQL &= "historico='" & Replace(Replace(historico, "\", "\\"), "'", "''") & "',"
        sSQL &= "data='" & Format(now_, "yyyy-MM-dd HH:mm:ss") & "',"
        sSQL &= "id_usuario=" & usuario.id & ","
        sSQL &= "nome_usuario='" & Replace(Replace(usuario.nome, "\", "\\"), "'", "''") & "'"

        Executar(sSQL)

        ' The new entry is appended to the list directly, so it appears without requerying the
        ' history.
        item = lvHistorico.Items.Add(Format(now_, "dd/MM/yyyy HH:mm:ss"))
        item.SubItems.Add(historico)
        item.SubItems.Add(usuario.nome)

    End Sub

    ''' <summary>
    ''' The list is cleared and refilled from the database, ordered by date, so entries appear
    ''' chronologically.
    ''' </summary>
    Private Sub LocalizarHistorico(ByVal id_movto As Double)
        Dim sSQL As String

        sSQL = "select * from " & strBD_Veiculos & ".movto_veiculo_historico where id_movto_veiculo=" & id_movto & " order by data"

        Dim rs As New ADODB.Recordset
        Dim item As ListViewItem
        lvHistorico.Items.Clear()

        If Consultar(sSQL, rs) Then
            If rs.RecordCount > 0 Then
                While Not rs.EOF
                    item = lvHistorico.Items.Add(Format(rs("data").Value, "dd/MM/yyyy HH:mm:ss"))
                    item.SubItems.Add(rs("historico").Value)
                    item.SubItems.Add(rs("nome_usuario").Value)
                    rs.MoveNext()
                End While
            End If
        End If

    End Sub

    ''' <summary>
    ''' A single flag enables or disables the action buttons and both input groups together.
    ''' </summary>
    Private Sub DestravarCampos(ByVal destravar As Boolean)
        btInutilizar.Enabled = destravar
        btSalvar.Enabled = destravar
        btImprimir.Enabled = destravar
        grpColaborador.Enabled = destravar
        grpLancto.Enabled = destravar
    End Sub

    ''' <summary>
    ''' Fills the crew list from movto_veiculo_det and the OS list from movto_veiculo_os, reusing
    ''' one Recordset for both queries. Each list is cleared before its query, so a failed query
    ''' leaves it empty.
    ''' </summary>
    Private Sub LocalizarDetMovtoVeiculo(ByVal id As Double)

        Dim sSQL As String

        sSQL = "select * from " & strBD_Veiculos & ".movto_veiculo_det where id_movto_veiculo=" & id
        Dim rs As New ADODB.Recordset

        lvColaboradores.Items.Clear()

        If Consultar(sSQL, rs) Then

            If rs.RecordCount > 0 Then

                While Not rs.EOF
                    lvColaboradores.Items.Add(Format(rs("id_colaborador").Value, "00000"))
                    lvColaboradores.Items(lvColaboradores.Items.Count - 1).SubItems.Add(rs("nome_colaborador").Value.ToString)
                    rs.MoveNext()
                End While

            End If

            ' The Recordset is closed so it can be reused for the OS query.
            rs.Close()

        End If

        lvOS.Items.Clear()

        sSQL = "select * from " & strBD_Veiculos & ".movto_veiculo_os where id_movto_veiculo=" & id
        Dim item As ListViewItem

        If Consultar(sSQL, rs) Then

            If rs.RecordCount > 0 Then

                While Not rs.EOF
                    ' The first column holds the OS row id, followed by protocol, description and
                    ' sub-protocol.
                    item = lvOS.Items.Add(rs("id").Value)
                    item.SubItems.Add(rs("protocolo").Value & "")
                    item.SubItems.Add(rs("descricao").Value & "")
                    item.SubItems.Add(rs("sub_protocolo").Value)
                    rs.MoveNext()
                End While

            End If

            rs.Close()

        End If

    End Sub

End Class
