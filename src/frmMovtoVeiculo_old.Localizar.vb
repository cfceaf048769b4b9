' Loads a vehicle movement and its related data from MySQL into this form through ADODB
' recordsets, and adds entries to its history log. Localizar is the central loader: it clears the
' form and reads the movement row. It fills the vehicle, order, time, mileage and motive fields,
' then calls LocalizarDetMovtoVeiculo and LocalizarHistorico to fill the crew, OS and history
' lists. Last, it enables or locks the form based on cancellation and the closed accounting month.
' LocalizarOrdem and LocalizarColaborador fill the order and crew-member fields by id, and their
' names are handed as strings to the modPesquisa search helpers. The code shares module-level
' database names (bd_vida, bd_veiculos), the dt_inicio/dt_fim period and gDescricao.
Imports Modulos

Partial Public Class frmMovtoVeiculo_old
    Inherits System.Windows.Forms.Form

#Region "Cadastrar"
    ''' <summary>
    ''' Every order field is cleared and chkODD is hidden before the query, so a failed query or an
    ''' unknown id leaves the order section empty. The id is concatenated into the SQL as a number.
    ''' </summary>
    Public Sub LocalizarOrdem(ByVal id As Double)
        Dim sql As String = ""
        Dim rs As New ADODB.Recordset
        txtCodigoOrdem.Text = ""
        txtOrdem.Text = ""
        txtSubOrdem.Text = ""
        txtDescricaoOrdem.Text = ""
        txtTipoOrdem.Text = ""
        chkODD.Checked = False
        chkODD.Visible = False
        sql = "select cod_ordem,sub_ordem,descricao,modelo_ordem,acoc_dt_emissao "
        sql = sql & "from " & bd_vida & ".cad_ordem "
        sql = sql & "where id_ordem=" & id
        If classMySQL.Consultar(sql, rs, True, True) Then
            If rs.RecordCount > 0 Then
                ' Codes are shown zero-padded to five digits, e.g. 42 becomes "00042". Concatenating
                ' "" turns a Null column into an empty string.
                txtCodigoOrdem.Text = Format(id, "00000")
                txtOrdem.Text = rs.Fields("cod_ordem").Value & ""
                txtSubOrdem.Text = rs.Fields("sub_ordem").Value & ""
                txtDescricaoOrdem.Text = rs.Fields("descricao").Value & ""
                txtTipoOrdem.Text = rs.Fields("modelo_ordem").Value & ""
                ' Only ODI orders show the ODD checkbox. It stays unchecked here because it was
                ' reset at the top of the method.
                If txtTipoOrdem.Text = "ODI" Then
                    chkODD.Visible = True
                End If
            End If
        End If
    End Sub
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        ' An empty bd_vida means the integration database name is not set, so the warning is shown
        ' instead of opening the order search.
        If bd_vida = "" Then
            MsgBox("Não foi possível localizar a integração com o módulo Vida.NET!" & vbNewLine & vbNewLine & _
            "Verifique a propriedade `bd.integracao.vida` na configuração.", MsgBoxStyle.Exclamation, "Vida.NET não localizado")
        Else
            ' The order search only offers ODD, ODI and ODS orders issued between dt_inicio and
            ' dt_fim, plus orders with no issue date (NULL or the zero date '0000-00-00').
            modPesquisa.PesquisarOrdem(Me, "LocalizarOrdem", bd_vida, "`modelo_ordem` IN('ODD', 'ODI', 'ODS') and (acoc_dt_emissao between '" & _
                                Format(dt_inicio, "yyyy-MM-dd") & "' and '" & Format(dt_fim, "yyyy-MM-dd") & "' or isnull(acoc_dt_emissao) or acoc_dt_emissao = '0000-00-00' )")
        End If
    End Sub
    Private Sub txtCodigoOrdem_GotFocus(sender As Object, e As EventArgs) Handles txtCodigoOrdem.GotFocus
        txtCodigoOrdem.SelectAll()
    End Sub
    ''' <summary>
    ''' F3 goes through Button3 so the same bd_vida check applies. Enter passes the typed text to a
    ''' Double parameter, so "00042" is looked up as id 42. SuppressKeyPress keeps the key from
    ''' reaching the textbox.
    ''' </summary>
    Private Sub txtCodigoOrdem_KeyDown(sender As Object, e As KeyEventArgs) Handles txtCodigoOrdem.KeyDown
        If e.KeyCode = Keys.F3 Then
            e.SuppressKeyPress = True
            Button3.PerformClick()
            Exit Sub
        End If
        If e.KeyCode = Keys.Enter And txtCodigoOrdem.Text.Length > 0 Then
            e.SuppressKeyPress = True
            LocalizarOrdem(txtCodigoOrdem.Text)
        End If
    End Sub
    Private Sub txtCodigoOrdem_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtCodigoOrdem.KeyPress
        classPrincipal.SomenteInteger(e.KeyChar, txtCodigoOrdem, False)
    End Sub
    Private Sub btLimparColaborador_Click(sender As Object, e As EventArgs) Handles btLimparColaborador.Click
        txtCodigoPrincipalColaborador.Clear()
        txtCodigoColaborador.Clear()
        txtNomeColaborador.Clear()
    End Sub
    Private Sub txtCodigoColaborador_GotFocus(sender As Object, e As EventArgs) Handles txtCodigoColaborador.GotFocus
        txtCodigoColaborador.SelectAll()
    End Sub
    ''' <summary>
    ''' Unlike the order code box, F3 here calls the search directly and neither key is suppressed.
    ''' </summary>
    Private Sub txtCodigoColaborador_KeyDown(sender As Object, e As KeyEventArgs) Handles txtCodigoColaborador.KeyDown
        If e.KeyCode = Keys.F3 Then
            modPesquisa.PesquisarColaborador(Me, "LocalizarColaborador")
        ElseIf e.KeyCode = Keys.Enter And txtCodigoColaborador.Text.Length > 0 Then
            LocalizarColaborador(txtCodigoColaborador.Text)
        End If
    End Sub
    ''' <summary>
    ''' The three crew-member fields are cleared first. On a hit, focus moves to btAdd; on a miss,
    ''' focus returns to the code box. If the query itself fails, the fields stay empty and focus
    ''' does not move.
    ''' </summary>
    Public Sub LocalizarColaborador(ByVal id As Double)
        Dim rs As New ADODB.Recordset
        Dim sql As String = "select nome from " & bd_veiculos & ".colaborador where id=" & id
        txtCodigoPrincipalColaborador.Clear()
        txtCodigoColaborador.Clear()
        txtNomeColaborador.Clear()
        If classMySQL.Consultar(sql, rs, True, True) Then
            If rs.RecordCount > 0 Then
                ' The principal field keeps the unpadded id, for example 42, while the visible
                ' code shows "00042".
                txtCodigoPrincipalColaborador.Text = id
                txtCodigoColaborador.Text = Format(id, "00000")
                txtNomeColaborador.Text = rs.Fields("nome").Value.ToString
                btAdd.Select()
            Else
                txtCodigoColaborador.Select()
                txtCodigoColaborador.SelectAll()
            End If
        End If
    End Sub
    Private Sub txtCodigoColaborador_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtCodigoColaborador.KeyPress
        classPrincipal.SomenteInteger(e.KeyChar, txtCodigoColaborador, False)
    End Sub
    ''' <summary>
    ''' Rebuilds the whole form from one movement row. If the id is not found or the query fails,
    ''' the form stays in the state LimparForm left it, and only the focus is set at the end.
    ''' </summary>
    Public Sub Localizar(ByVal id As Double)
        Dim rs As New ADODB.Recordset
        Dim sql As String = "select * from " & bd_veiculos & ".movto_veiculo where id=" & id
        Dim munck As Integer = 0, ano_mes_fechamento As Integer, ano_mes As Integer

        classPrincipal.LimparForm(Me)
        If classMySQL.Consultar(sql, rs, True, True) Then
            If rs.RecordCount > 0 Then
                ' The vehicle's munck flag decides whether the crane start and end times can be
                ' edited. Any value other than 1 disables these fields and clears them.
                munck = classPrincipal.GetValorCampoTabela("munck", bd_veiculos & ".veiculo", "id=" & rs.Fields("id_veiculo").Value, "", True)
                If munck = 1 Then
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
                txtCodigo.Text = txtCodigoPrincipal.Text
                txtCodigoVeiculo.Text = Format(rs.Fields("id_veiculo").Value, "00000")
                txtIndicativo.Text = rs.Fields("indicativo").Value.ToString
                txtDescricaoVeiculo.Text = rs.Fields("descricao_veiculo").Value & ""
                txtPlaca.Text = rs.Fields("placa").Value & ""
                txtCodigoOrdem.Text = Format(rs.Fields("id_ordem").Value, "00000")
                txtDescricaoOrdem.Text = rs.Fields("descricao_ordem").Value & ""
                txtOrdem.Text = rs.Fields("ordem").Value & ""
                txtSubOrdem.Text = rs.Fields("subordem").Value & ""
                txtTipoOrdem.Text = rs.Fields("tipo").Value & ""
                ' odd = 1 shows the box checked. odd = 0 on an ODI order shows it unchecked. Every
                ' other combination hides it.
                If rs.Fields("odd").Value = 1 Then
                    chkODD.Checked = True
                    chkODD.Visible = True
                ElseIf rs.Fields("odd").Value = 0 And rs.Fields("tipo").Value = "ODI" Then
                    chkODD.Checked = False
                    chkODD.Visible = True
                Else
                    chkODD.Checked = False
                    chkODD.Visible = False
                End If
                ' Formatting to dd/MM/yyyy and converting back drops the time of day. CDate reads
                ' the string using the current culture.
                txtData.Value = CDate(Format(rs.Fields("data").Value, "dd/MM/yyyy"))

                ' Each time field sits in its own Try, so a value that cannot be read or formatted
                ' clears only that field and the rest of the load continues.
                Try
                    txtHoraSaida.Text = IIf(Not IsDBNull(rs.Fields("hora_saida").Value), Format(rs.Fields("hora_saida").Value, "HH:mm"), "")
                Catch
                    txtHoraSaida.Clear()
                End Try

                Try
                    txtMunckInicio.Text = IIf(Not IsDBNull(rs.Fields("munck_inicio").Value), Format(rs.Fields("munck_inicio").Value, "HH:mm"), "")
                Catch ex As Exception
                    txtMunckInicio.Clear()
                End Try

                Try
                    txtMunckFim.Text = IIf(Not IsDBNull(rs.Fields("munck_fim").Value), Format(rs.Fields("munck_fim").Value, "HH:mm"), "")
                Catch ex As Exception
                    txtMunckFim.Clear()
                End Try

                ' The arrival picker is set only when hora_chegada has a value. Otherwise it keeps
                ' the value left by LimparForm, which the closed-month check below then uses.
                If Not IsDBNull(rs.Fields("hora_chegada").Value) Then
                    dtpDataChegada.Value = CDate(rs.Fields("hora_chegada").Value)
                End If

                txtKmSaida.Text = IIf(Not IsDBNull(rs.Fields("km_saida").Value), rs.Fields("km_saida").Value, "")
                If Not IsDBNull(rs.Fields("hora_chegada").Value) Then
                    txtHoraChegada.Text = Format(rs.Fields("hora_chegada").Value, "HH:mm")
                Else
                    txtHoraChegada.Text = ""
                End If
                txtKmChegada.Text = IIf(Not IsDBNull(rs.Fields("km_chegada").Value), rs.Fields("km_chegada").Value, "")
                ' Combo items are matched by a three-digit motive prefix, for example id 7 finds
                ' the item starting "007 -". FindString returns -1 when nothing matches, which
                ' leaves the combo with no selection.
                cmbMotivoSaida.SelectedIndex = cmbMotivoSaida.FindString(Format(rs.Fields("id_motivo_saida").Value, "000") & " -")
                txtDescricao.Text = rs.Fields("descricao").Value & ""
                ' gDescricao holds the description exactly as loaded.
                gDescricao = txtDescricao.Text

                ' The padded code is converted back to a number for both loaders, so "00042"
                ' becomes 42.
                Call LocalizarDetMovtoVeiculo(txtCodigoPrincipal.Text)
                Call LocalizarHistorico(txtCodigoPrincipal.Text)

                ' A set data_cancelamento marks the movement as voided, and the save, print, void,
                ' crew and entry controls are disabled.
                If Not IsDBNull(rs.Fields("data_cancelamento").Value) Then
                    Call DestravarCampos(False)
                    lblImageStatus.Image = il.Images("remove.png")
                    lblStatus.Text = "Inutilizado"
                Else
                    Call DestravarCampos(True)
                    lblImageStatus.Image = il.Images("add.png")
                    lblStatus.Text = "Editável"
                End If
                ' Months are compared as yyyyMM integers. With a closing value of 202403 and a
                ' departure on 2024-02-15, 202402 < 202403, so the form is locked and the message
                ' shows "02/2024". The arrival month is checked only when the departure month is
                ' still open.
                ano_mes_fechamento = classPrincipal.GetConfig("ano_mes", Nothing, bd_veiculos, "")
                ano_mes = CInt(Format(txtData.Value, "yyyyMM"))
                If ano_mes < ano_mes_fechamento Then
                    MsgBox("Esta movimentação não pode sofrer alterações, pois a data de saída do veículo pertence ao mês " & _
                           Microsoft.VisualBasic.Right(ano_mes, 2) & "/" & Microsoft.VisualBasic.Left(ano_mes, 4) & _
                           ", o qual está fechado!", vbExclamation)
                    Call BloquearCampos(True)
                Else
                    ano_mes = CInt(Format(dtpDataChegada.Value, "yyyyMM"))
                    If ano_mes < ano_mes_fechamento Then
                        MsgBox("Esta movimentação não pode sofrer alterações, pois a data de chegada do veículo pertence ao mês " & _
                               Microsoft.VisualBasic.Right(ano_mes, 2) & "/" & Microsoft.VisualBasic.Left(ano_mes, 4) & _
                               ", o qual está fechado!", vbExclamation)
                        Call BloquearCampos(True)
                    Else
                        Call BloquearCampos(False)
                    End If
                End If
            End If
        End If
        ' Focus returns to the code box with its text selected, ready for the next lookup.
        txtCodigo.Select()
        txtCodigo.SelectAll()
    End Sub

#End Region

#Region "Histórico"
    ''' <summary>
    ''' Builds an INSERT ... SET statement and then adds the same entry to lvHistorico, so the list
    ''' updates without a reload. Now is read once, so the stored timestamp and the displayed one
    ''' are identical.
    ''' </summary>
    Private Sub AddHistorico(id_movto As Double, historico As String)
        Dim sql As String, item As ListViewItem, dt As Date
        sql = "insert into " & bd_veiculos & ".movto_veiculo_historico set "
        dt = Now
        sql = sql & "id_movto_veiculo=" & id_movto & ","
        ' Backslashes are doubled and single quotes are doubled so the text stays inside the MySQL
        ' string literal, for example "it's" is stored from 'it''s'. The user name on the last
        ' line is escaped the same way.
        sql = sql & "historico='" & Replace(Replace(historico, "\", "\\"), "'", "''") & "',"
        sql = sql & "data='" & Format(dt, "yyyy-MM-dd HH:mm:ss") & "',"
        sql = sql & "id_usuario=" & classPrincipal.usuario.id & ","
        sql = sql & "nome_usuario='" & Replace(Replace(classPrincipal.usuario.nome, "\", "\\"), "'", "''") & "'"
        classMySQL.Executar(sql, True, True, 0)
        item = lvHistorico.Items.Add(Format(dt, "dd/MM/yyyy HH:mm:ss"))
        item.SubItems.Add(historico)
        item.SubItems.Add(classPrincipal.usuario.nome)
    End Sub
    ''' <summary>
    ''' Reloads the history oldest-first by data. It uses the same three columns (date, text, user)
    ''' that AddHistorico appends, so entries added later stay in date order at the end.
    ''' </summary>
    Private Sub LocalizarHistorico(id_movto As Double)
        Dim sql As String = "select * from " & bd_veiculos & ".movto_veiculo_historico where id_movto_veiculo=" & id_movto & " order by data"
        Dim rs As New ADODB.Recordset
        Dim item As ListViewItem
        lvHistorico.Items.Clear()
        If classMySQL.Consultar(sql, rs, True, True) Then
            If rs.RecordCount > 0 Then
                Do While Not rs.EOF
                    item = lvHistorico.Items.Add(Format(rs.Fields("data").Value, "dd/MM/yyyy HH:mm:ss"))
                    item.SubItems.Add(rs.Fields("historico").Value)
                    item.SubItems.Add(rs.Fields("nome_usuario").Value)
                    rs.MoveNext()
                Loop
            End If
        End If
    End Sub
    ''' <summary>
    ''' Switches the main action buttons and both groups together. The closed-month locking is done
    ''' separately by BloquearCampos.
    ''' </summary>
    Private Sub DestravarCampos(ByVal destravar As Boolean)
        btInutilizar.Enabled = destravar
        btSalvar.Enabled = destravar
        btImprimir.Enabled = destravar
        grpColaborador.Enabled = destravar
        grpLancto.Enabled = destravar
    End Sub
    ''' <summary>
    ''' One recordset serves both queries. It is closed after the crew query so it can be opened
    ''' again for the OS query, and each list is cleared before its own query runs.
    ''' </summary>
    Private Sub LocalizarDetMovtoVeiculo(ByVal id As Double)
        Dim rs As New ADODB.Recordset
        Dim sql As String = "select * from " & bd_veiculos & ".movto_veiculo_det where id_movto_veiculo=" & id
        Dim item As ListViewItem
        lvColaboradores.Items.Clear()
        If classMySQL.Consultar(sql, rs, True, True) Then
            If rs.RecordCount > 0 Then
                Do While Not rs.EOF
                    ' Crew codes are shown zero-padded, matching the format of the crew code box.
                    lvColaboradores.Items.Add(Format(rs.Fields("id_colaborador").Value, "00000"))
                    lvColaboradores.Items(lvColaboradores.Items.Count - 1).SubItems.Add(rs.Fields("nome_colaborador").Value.ToString)
                    rs.MoveNext()
                Loop
            End If
            rs.Close()
        End If

        lvOS.Items.Clear()
        sql = "select * from " & bd_veiculos & ".movto_veiculo_os where id_movto_veiculo=" & id
        If classMySQL.Consultar(sql, rs, True, True) Then
            If rs.RecordCount > 0 Then
                Do While Not rs.EOF
                    ' Each OS row lists protocol, sub-protocol, description and, in the fourth
                    ' column, the row's own id.
                    item = lvOS.Items.Add(rs.Fields("protocolo").Value)
                    item.SubItems.Add(rs.Fields("sub_protocolo").Value & "")
                    item.SubItems.Add(rs.Fields("descricao").Value & "")
                    item.SubItems.Add(rs.Fields("id").Value)
                    rs.MoveNext()
                Loop
            End If
            rs.Close()
        End If
    End Sub

#End Region

End Class
