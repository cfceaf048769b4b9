' Saves a vehicle trip record from the form into the vehicle database, along with its driver list
' and linked service-order entries. Salvar checks required fields, time and mileage order, and the
' closed-billing cutoff. It then builds one insert or update statement by concatenation through
' EscaparSQL and NumeroSQL, runs it, reads back the new id and writes history. SalvarColaborador
' and SalvarOS both need the trip's id in txtCodigoPrincipal, so they call Salvar(False) first
' when it is empty. The masked time boxes are shared state: each step switches their
' TextMaskFormat before reading Text and leaves it switched for the next reader.
Imports System.Globalization
Imports ADODB
Imports Modulos.classPrincipal
Imports Modulos.classMySQL

Partial Public Class frmMovtoVeiculo
    Inherits Form

    ''' <summary>
    ''' Doubles each backslash and then turns each single quote into two, so the result can sit
    ''' between single quotes in the concatenated statements; for example a\'b becomes a\\''b.
    ''' </summary>
    Private Function EscaparSQL(valor As String) As String
        Return Replace(Replace(valor, "\", "\\"), "'", "''")

    End Function

    ''' <summary>
    ''' Emits a bare numeric literal when the text parses as a decimal in invariant culture, and
    ''' otherwise a quoted, escaped string. With NumberStyles.Float, "12.5" and "-3e2" come out as
    ''' 12.5 and -300, while "1,5" fails because Float allows no thousands comma, so it comes out as
    ''' '1,5'. An empty text becomes ''.
    ''' </summary>
    Private Function NumeroSQL(valor As String) As String
        Dim numero As Decimal
        If Decimal.TryParse(valor, NumberStyles.Float, CultureInfo.InvariantCulture, numero) Then
            Return numero.ToString(CultureInfo.InvariantCulture)
        End If
        Return "'" & EscaparSQL(valor) & "'"

    End Function

    ''' <summary>
    ''' Validates the form, writes the trip with one insert or update, then records history and the
    ''' vehicle's latest mileage. Whether it inserts or updates depends only on txtCodigoPrincipal
    ''' being filled. Each failed check shows a message and leaves before anything is written.
    ''' limpar decides whether LimparForm runs at the end; the callers in this class pass False.
    ''' </summary>
    Private Sub Salvar(Optional limpar As Boolean = True)
        Dim qtdeRegistros As Integer
        Dim anoMesDocumento As Integer
        Dim anoMesCorteFaturamento As Integer
        Dim sSQL As String

        '*conferência dos campos requeridos
        Dim vMensagem As String = TestarCampos(New Control() {txtCodigoVeiculo,
                                                              cmbMotivoSaida})
        ' A non-empty message means TestarCampos reported one of the listed controls as unfilled,
        ' and no later check runs.
        If vMensagem.Length > 0 Then
            MsgBox(vMensagem, MsgBoxStyle.Exclamation, "Informação requerida")
            Exit Sub

        End If

        ' The order is checked only when both times parse against the departure date, so a blank
        ' or partial time skips it. Equal times are rejected too, so arrival must be strictly
        ' later. The times are read with their literals, as a previous save may have left a blank
        ' one excluding them, and "" would parse as midnight.
        txtHoraSaida.TextMaskFormat = MaskFormat.IncludeLiterals
        txtHoraChegada.TextMaskFormat = MaskFormat.IncludeLiterals
        If IsDate(Format(txtData.Value, "dd/MM/yyyy") & " " & txtHoraSaida.Text) And
           IsDate(Format(txtData.Value, "dd/MM/yyyy") & " " & txtHoraChegada.Text) Then
            ' Each string converts to DateTime implicitly. The arrival time is paired with the
            ' arrival date, so a trip leaving at 23:00 and arriving at 01:00 the next day passes
            ' because dtH2 is later.
            Dim dtH1 As DateTime = Format(txtData.Value, "dd/MM/yyyy") & " " & txtHoraSaida.Text
            Dim dtH2 As DateTime = Format(dtpDataChegada.Value, "dd/MM/yyyy") & " " & txtHoraChegada.Text

            If dtH2 < dtH1 Then
                MsgBox("A hora de chegada não pode ser anterior a hora de saída!", MsgBoxStyle.Exclamation)
                Exit Sub

            ElseIf dtH1 = dtH2 Then
                MsgBox("É necessário informar a hora de chegada maior do que a de saída", MsgBoxStyle.Exclamation)
                Exit Sub

            End If

        End If

        ' The cutoff is compared below with integers formatted as yyyyMM, so both month checks are
        ' plain integer comparisons.
        anoMesCorteFaturamento = GetConfig("ano_mes", Nothing, strBD_Veiculos, "")

        '*verificação da data para o mês que já está ou não fechado com faturamento
        anoMesDocumento = Format(txtData.Value, "yyyyMM")

        ' A month number below the cutoff counts as closed; the cutoff month itself and later
        ' months pass. The message splits the six digits with Right and Left to show them as
        ' month/year.
        If anoMesDocumento < anoMesCorteFaturamento Then
            MsgBox("A data de saída do veículo pertence ao mês " & Microsoft.VisualBasic.Right(anoMesDocumento, 2) & "/" & Microsoft.VisualBasic.Left(anoMesDocumento, 4) & ", o qual está fechado!", MsgBoxStyle.Exclamation)
            Exit Sub

        End If

        '*verificação da data para o mês que já está ou não fechado com faturamento
        anoMesDocumento = Format(dtpDataChegada.Value, "yyyyMM")

        ' The arrival date is picked separately and is not tied to the departure month when the
        ' times are blank, so it gets the same check.
        If anoMesDocumento < anoMesCorteFaturamento Then
            MsgBox("A data de entrada do veículo pertence ao mês " & Microsoft.VisualBasic.Right(anoMesDocumento, 2) & "/" & Microsoft.VisualBasic.Left(anoMesDocumento, 4) & ", o qual está fechado!", MsgBoxStyle.Exclamation)
            Exit Sub

        End If

        If txtKmChegada.Text.Length > 0 And txtKmSaida.Text.Length > 0 Then
            ' When both are given, arrival mileage must be strictly greater than departure
            ' mileage, and both are parsed with the current culture.
            If Convert.ToDouble(txtKmChegada.Text) < Convert.ToDouble(txtKmSaida.Text) Then
                MsgBox("A KM de chegada é menor que a de saída." & vbNewLine & "Por favor verifique antes de continuar.", MsgBoxStyle.Exclamation, "Inconsistência")
                txtKmChegada.Focus()
                Exit Sub

            ElseIf Convert.ToDouble(txtKmChegada.Text) = Convert.ToDouble(txtKmSaida.Text) Then
                MsgBox("A KM de chegada é igual que a de saída." & vbNewLine & "Por favor verifique antes de continuar.", MsgBoxStyle.Exclamation, "Inconsistência")
                txtKmChegada.Focus()
                Exit Sub

            End If

        End If

        ' Every piece appended below ends with a comma except the final fixed one, data_usuario,
        ' so optional fields can be skipped without leaving a stray comma. MySQL's insert ... set
        ' form lets the insert and the update share one field list.
        sSQL = "insert into " & strBD_Veiculos & ".movto_veiculo set "
        If txtCodigoPrincipal.Text.Length > 0 Then
            sSQL = "update " & strBD_Veiculos & ".movto_veiculo set "

        End If

        ' The shared gDescricao is set before the statement runs, so it holds the typed
        ' description even when the save later fails.
        gDescricao = txtDescricao.Text

        ' id_ordem falls back to 0 when no order is linked, indicativo is stored upper-cased, and
        ' odd receives the Boolean as bare True or False text.
        sSQL &= "data='" & Format(txtData.Value, "yyyy-MM-dd") & "'," &
                "descricao='" & EscaparSQL(txtDescricao.Text) & "'," &
                "id_ordem=" & NumeroSQL(If(txtCodigoOrdem.Text.Length > 0, txtCodigoOrdem.Text, "0")) & "," &
                "ordem='" & EscaparSQL(txtOrdem.Text) & "'," &
                "subordem='" & EscaparSQL(txtSubOrdem.Text) & "'," &
                "descricao_ordem='" & EscaparSQL(txtDescricaoOrdem.Text) & "'," &
                "id_veiculo=" & NumeroSQL(txtCodigoVeiculo.Text) & "," &
                "descricao_veiculo='" & EscaparSQL(txtDescricaoVeiculo.Text) & "'," &
                "indicativo='" & EscaparSQL(UCase(txtIndicativo.Text)) & "'," &
                "placa='" & EscaparSQL(txtPlaca.Text) & "'," &
                "tipo='" & EscaparSQL(txtTipoOrdem.Text) & "'," &
                "odd=" & chkODD.Checked & ","

        ' With literals excluded, an untouched mask reads as an empty string, so the length test
        ' means a time was typed. The literals are then put back so the time reads as hh:mm:ss and
        ' can be joined to the date.
        txtHoraSaida.TextMaskFormat = MaskFormat.ExcludePromptAndLiterals 'para sempre limpar as máscaras e deixar apenas certo: 10:25:00
        If txtHoraSaida.Text.Length > 0 Then
            txtHoraSaida.TextMaskFormat = MaskFormat.IncludeLiterals ''para sempre colocar as máscaras incluídas
            ' The combined value is re-formatted as yyyy-MM-dd HH:mm:ss, giving the column a full
            ' timestamp on the departure date.
            sSQL &= "hora_saida='" & Format(Convert.ToDateTime(Format(txtData.Value, "yyyy-MM-dd") & " " & txtHoraSaida.Text), "yyyy-MM-dd HH:mm:ss") & "',"

        End If

        If txtKmSaida.Text.Length > 0 Then
            ' Thousands dots are removed and the decimal comma becomes a point, so 12.345,6
            ' becomes 12345.6, which NumeroSQL writes unquoted.
            sSQL &= "km_saida=" & NumeroSQL(Replace(Replace(txtKmSaida.Text, ".", ""), ",", ".")) & ","

        End If

        txtHoraChegada.TextMaskFormat = MaskFormat.ExcludePromptAndLiterals 'para sempre limpar as máscaras e deixar apenas certo: 10:25:00
        If txtHoraChegada.Text.Length > 0 Then
            txtHoraChegada.TextMaskFormat = MaskFormat.IncludeLiterals ''para sempre colocar as máscaras incluídas
            ' The arrival time is joined to the arrival date, not the departure date.
            sSQL &= "hora_chegada='" & Format(Convert.ToDateTime(Format(dtpDataChegada.Value, "yyyy-MM-dd") & " " & txtHoraChegada.Text), "yyyy-MM-dd HH:mm:ss") & "',"

        End If

        txtMunckInicio.TextMaskFormat = MaskFormat.ExcludePromptAndLiterals 'para sempre limpar as máscaras e deixar apenas certo: 10:25:00
        If txtMunckInicio.Text.Length > 0 Then
            txtMunckInicio.TextMaskFormat = MaskFormat.IncludeLiterals ''para sempre colocar as máscaras incluídas
            ' munck_inicio takes the departure date and munck_fim below takes the arrival date,
            ' the same pairing as hora_saida and hora_chegada.
            sSQL &= "munck_inicio='" & Format(Convert.ToDateTime(Format(txtData.Value, "yyyy-MM-dd") & " " & txtMunckInicio.Text), "yyyy-MM-dd HH:mm:ss") & "',"

        End If

        txtMunckFim.TextMaskFormat = MaskFormat.ExcludePromptAndLiterals 'para sempre limpar as máscaras e deixar apenas certo: 10:25:00
        If txtMunckFim.Text.Length > 0 Then
            txtMunckFim.TextMaskFormat = MaskFormat.IncludeLiterals ''para sempre colocar as máscaras incluídas
            sSQL &= "munck_fim='" & Format(Convert.ToDateTime(Format(dtpDataChegada.Value, "yyyy-MM-dd") & " " & txtMunckFim.Text), "yyyy-MM-dd HH:mm:ss") & "',"

        End If

        If txtKmChegada.Text.Length > 0 Then
            sSQL &= "km_chegada=" & NumeroSQL(Replace(Replace(txtKmChegada.Text, ".", ""), ",", ".")) & ","

        End If

        ' The combo text is split by position: its first three characters give the id and
        ' everything from the seventh on gives the description. For a text such as 001 - TRANSFER
        ' the id is written as 1 and the description as TRANSFER.
        sSQL &= "id_motivo_saida=" & NumeroSQL(Mid(cmbMotivoSaida.Text, 1, 3)) & "," &
                "descricao_motivo_saida='" & EscaparSQL(Mid(cmbMotivoSaida.Text, 7)) & "'," &
                "id_usuario=" & usuario.id & "," &
                "nome_usuario='" & EscaparSQL(usuario.nome) & "'," &
                "data_usuario='" & Format(Now, "yyyy-MM-dd HH:mm:ss") & "'"

        If txtCodigoPrincipal.Text.Length > 0 Then
            ' Only the update gets a where clause, keyed on the trip id.
            sSQL = sSQL & " where id=" & NumeroSQL(txtCodigoPrincipal.Text)

        End If

        '*antes de salvar, devemos fazer a conferência
        '*para ver se o usuário não está tentando salvar
        '*o docuento com uma data anterior ao mês que já está
        '*com o faturamento encerrado
        ' A failed statement has shown its error: nothing is read back, written to the history or
        ' reported as saved.
        If Not Executar(sSQL, True, True, qtdeRegistros) Then Exit Sub
        ' An empty id here means the statement was an insert. The new id is read back and
        ' zero-padded to five digits (42 becomes 00042) before the history calls, which read it
        ' from txtCodigoPrincipal.
        If txtCodigoPrincipal.Text.Length <= 0 Then
            txtCodigoPrincipal.Text = Format(GetLastInsertID(strBD_Veiculos & ".movto_veiculo"), "00000")
            txtCodigo.Text = txtCodigoPrincipal.Text
            AddHistorico(txtCodigoPrincipal.Text, "INCLUSÃO")
            AddHistoricoLinkCenter("MOVTO DE VEÍCULO " & txtCodigoPrincipal.Text & " ADICIONADA")

        Else
            AddHistorico(txtCodigoPrincipal.Text, "ALTERAÇÃO/ATUALIZAÇÃO")
            AddHistoricoLinkCenter("MOVTO DE VEÍCULO " & txtCodigoPrincipal.Text & " ALTERADA/ATUALIZADA")

        End If
        '--------------------------------------------------------------------------------------------------------------------

        MsgBox("Registro salvo com sucesso.", MsgBoxStyle.Information, "Salvo")

        'atualizar o veículo com a última KM
        If txtKmChegada.Text.Length > 0 And txtCodigoVeiculo.Text.Length > 0 Then
            ' Runs only after the trip is saved and the success message shown. Its result is not
            ' checked, so a failure here leaves the trip as saved. The mileage goes through the
            ' same dot and comma conversion.
            sSQL = "update " & strBD_Veiculos & ".veiculo set km=" & NumeroSQL(Replace(Replace(txtKmChegada.Text, ".", ""), ",", ".")) & " where id=" & NumeroSQL(txtCodigoVeiculo.Text)
            Call Executar(sSQL, True, True, qtdeRegistros)

        End If

        If limpar Then
            LimparForm(Me)

        End If

    End Sub

    Private Sub AddHistoricoLinkCenter(historico As String)

        Dim sSQL As String
        sSQL = "select protocolo as id,sub_protocolo as id_sub from " & strBD_Veiculos & ".movto_veiculo_os where id_movto_veiculo=" & NumeroSQL(txtCodigoPrincipal.Text)
        Dim rs As New ADODB.Recordset

        If Consultar(sSQL, rs, True, True) Then
            If rs.RecordCount > 0 Then
                While Not rs.EOF
                    '200120*org_uc_historico------------------------------------------
                    Dim qtdeRegistros As Integer
                    sSQL = "insert into os_historico set "
                    sSQL &= "historico='" & EscaparSQL(historico) & "',"
                    sSQL &= "data='" & Format(Now, "yyyy-MM-dd HH:mm:ss") & "',"
                    sSQL &= "id_uc=(select id_uc from os where id=@id and id_sub=@id_sub),"
                    sSQL &= "id_consumidor=(select id_consumidor from os where id=@id and id_sub=@id_sub),"
                    sSQL &= "id_reclamante=(select id_reclamante from os where id=@id and id_sub=@id_sub),"
                    sSQL &= "id_atendimento=@id,"
                    sSQL &= "id_sub=@id_sub,"
                    sSQL &= "id_usuario=" & usuario.id & ","
                    sSQL &= "data_hora_usuario='" & Format(Now, "yyyy-MM-dd HH:mm:ss") & "'"
                    ' The protocol and sub-protocol stored with the trip go as parameters.
                    Call Executar(Comando(sSQL, "@id", rs.Fields("id").Value, "@id_sub", rs.Fields("id_sub").Value), qtdeRegistros)
                    ' The same mask switching as in Salvar, so data_atend_alocacao is set only
                    ' when a departure time was typed.
                    txtHoraSaida.TextMaskFormat = MaskFormat.ExcludePromptAndLiterals
                    If txtHoraSaida.Text.Length > 0 Then
                        txtHoraSaida.TextMaskFormat = MaskFormat.IncludeLiterals
                        ' The departure date with the typed departure time, as Salvar writes it.
                        Call Executar(Comando("update os set data_atend_alocacao='" & Format(Convert.ToDateTime(Format(txtData.Value, "yyyy-MM-dd") & " " & txtHoraSaida.Text), "yyyy-MM-dd HH:mm:ss") & "' where id=@id and id_sub=@id_sub", "@id", rs.Fields("id").Value, "@id_sub", rs.Fields("id_sub").Value), qtdeRegistros)
                    End If
                    If txtKmSaida.Text.Length > 0 Then sSQL &= "km_saida=" & NumeroSQL(Replace(Replace(txtKmSaida.Text, ".", ""), ",", ".")) & ","
                    txtHoraChegada.TextMaskFormat = MaskFormat.ExcludePromptAndLiterals
                    ' data_atend_fim is likewise set only when an arrival time was typed.
                    If txtHoraChegada.Text.Length > 0 Then
                        txtHoraChegada.TextMaskFormat = MaskFormat.IncludeLiterals
                        ' The arrival date with the typed arrival time.
                        Call Executar(Comando("update os set data_atend_fim='" & Format(Convert.ToDateTime(Format(dtpDataChegada.Value, "yyyy-MM-dd") & " " & txtHoraChegada.Text), "yyyy-MM-dd HH:mm:ss") & "' where id=@id and id_sub=@id_sub", "@id", rs.Fields("id").Value, "@id_sub", rs.Fields("id_sub").Value), qtdeRegistros)
                    End If
                    '--------------------------------------------------------------------------------------------------------------------
                    rs.MoveNext()

                End While

            End If
            ' The recordset is closed only on the path where the query succeeded.
            rs.Close()

        End If

    End Sub

    ''' <summary>
    ''' Adds the driver in the collaborator fields to the trip, replacing any earlier row for the
    ''' same driver, and mirrors it in lvColaboradores. The trip needs an id first. If the user
    ''' agrees, Salvar(False) runs, and if that save fails the id stays empty and the field check
    ''' below stops the method.
    ''' </summary>
    Private Sub SalvarColaborador()

        If txtCodigoPrincipal.Text = "" Then
            If MsgBox("É necessário salvar o documento antes de continuar." & vbNewLine & "Deseja salvar agora?", vbQuestion + vbYesNo, "Salvamento requerido") = vbNo Then
                Exit Sub

            End If
            Salvar(False)

        End If

        ' The driver must have been located, which fills its internal code.
        Dim vMensagem As String = TestarCampos(New Control() {txtCodigoPrincipal,
                                                              txtCodigoColaborador,
                                                              txtCodigoPrincipalColaborador})
        If vMensagem.Length > 0 Then
            MsgBox(vMensagem, MsgBoxStyle.Exclamation, "Informação requerida")
            Exit Sub

        End If

        ' Codes are compared as numbers, so a list entry 00042 matches a typed 42. The list item
        ' is removed only when the database delete succeeds.
        For Each item As ListViewItem In lvColaboradores.Items
            '*é necessário remover o registro coomo pode
            '*ter incluído o mesmo colaborador novamente como motorista,
            '*fará do registro único para evitar uma possível cópia
            '*que possa ocorrer inadvertidamente
            If Convert.ToDouble(item.SubItems(0).Text) = Convert.ToDouble(txtCodigoPrincipalColaborador.Text) Then
                Dim sSQL1 As String = "DELETE FROM " & strBD_Veiculos & ".`movto_veiculo_det` WHERE `id_movto_veiculo` = " & NumeroSQL(txtCodigoPrincipal.Text) & " AND `id_colaborador` = " & NumeroSQL(txtCodigoPrincipalColaborador.Text) & " "
                Dim qtdeRegistros As Integer
                If Executar(sSQL1, True, True, qtdeRegistros) Then item.Remove()

            End If

        Next

        Dim sSQL2 As String = ""
        If txtCodigoPrincipalColaborador.Text.Length > 0 Then
            ' A failed insert exits before the history entry and the list row are added.
            sSQL2 = "insert " & strBD_Veiculos & ".movto_veiculo_det set "
            sSQL2 = sSQL2 & "id_movto_veiculo=" & NumeroSQL(txtCodigoPrincipal.Text) & ", "
            sSQL2 = sSQL2 & "id_colaborador=" & NumeroSQL(txtCodigoPrincipalColaborador.Text) & ", "    'codigo do colaborador (motorista) no LC
            sSQL2 = sSQL2 & "nome_colaborador='" & EscaparSQL(txtNomeColaborador.Text) & "', "        'nome do colaborador (motorista) no LC
            sSQL2 = sSQL2 & "id_usuario=" & usuario.id & ", "        'codigo do usuario logado no EVLANEX
            sSQL2 = sSQL2 & "nome_usuario='" & EscaparSQL(usuario.nome) & "', "        'nome do usuario logado no EVLANEX
            sSQL2 = sSQL2 & "data_usuario='" & Format(Now, "yyyy-MM-dd HH:mm:ss") & "' "
            Dim qtdeRegistros As Integer
            If Not Executar(sSQL2, True, True, qtdeRegistros) Then Exit Sub

        End If

        ' The new list row shows the code padded to five digits with the name as its second
        ' column. The fields are then cleared and focus returned for the next driver.
        AddHistorico(txtCodigoPrincipal.Text, "INCLUSÃO DE COLABORADOR (" & txtNomeColaborador.Text & ")")
        lvColaboradores.Items.Add(Format(Convert.ToInt32(txtCodigoPrincipalColaborador.Text), "00000"))
        lvColaboradores.Items(lvColaboradores.Items.Count - 1).SubItems.Add(txtNomeColaborador.Text)
        txtCodigoPrincipalColaborador.Text = ""
        txtCodigoColaborador.Text = ""
        txtNomeColaborador.Text = ""
        txtCodigoColaborador.Select()

    End Sub

    ''' <summary>
    ''' Inserts or updates one service-order link for the trip, chosen by whether txtCodigoMovto_OS
    ''' holds an id, and keeps lvOS in step. As in SalvarColaborador, an unsaved trip is saved first
    ''' with Salvar(False), and the field check stops the method if the trip still has no id.
    ''' </summary>
    Private Sub SalvarOS()

        If txtCodigoPrincipal.Text.Length < 1 Then
            If MsgBox("É necessário salvar o documento antes de continuar." & vbNewLine & "Deseja salvar agora?", vbQuestion + vbYesNo, "Salvamento requerido") = vbNo Then
                Exit Sub

            End If
            Salvar(False)

        End If

        Dim vMensagem As String = TestarCampos(New Control() {txtCodigoPrincipal,
                                                              txtProtocoloOS})
        If vMensagem.Length > 0 Then
            MsgBox(vMensagem, MsgBoxStyle.Exclamation, "Informação requerida")
            Exit Sub

        End If

        Dim item As ListViewItem
        Dim sSQL As String = "insert into " & strBD_Veiculos & ".movto_veiculo_os set "
        If txtCodigoMovto_OS.Text.Length > 0 Then
            sSQL = "update " & strBD_Veiculos & ".movto_veiculo_os set "
        End If

        sSQL = sSQL & "id_movto_veiculo=" & NumeroSQL(txtCodigoPrincipal.Text) & "," &
                       "sub_protocolo=" & NumeroSQL(txtSubProtocoloOS.Text) & "," &
                       "protocolo='" & EscaparSQL(txtProtocoloOS.Text) & "'," &
                       "descricao='" & EscaparSQL(txtDescricaoOS.Text) & "'"
        If txtCodigoMovto_OS.Text.Length > 0 Then
            sSQL = sSQL & " where id=" & NumeroSQL(txtCodigoMovto_OS.Text)

        End If

        Dim qtdeRegistros As Integer
        If Not Executar(sSQL, True, True, qtdeRegistros) Then Exit Sub
        If txtCodigoMovto_OS.Text.Length <= 0 Then
            ' A new link takes its id from the insert, and that id becomes the first column of its
            ' list row.
            txtCodigoMovto_OS.Text = GetLastInsertID(strBD_Veiculos & ".movto_veiculo_os")

        Else
            '*se estamos editando um item já existente, então removemos ele antes de incluir a edição
            For Each item2 As ListViewItem In lvOS.Items
                ' The edited link's old row is matched by numeric id and dropped, then re-added
                ' below with the new values.
                If Convert.ToDouble(item2.SubItems.Item(0).Text) = Convert.ToDouble(txtCodigoMovto_OS.Text) Then item2.Remove()

            Next

        End If

        ' Columns are id, protocol, description and sub-protocol, in that order. All entry fields
        ' are cleared afterwards, so the next save starts as an insert.
        item = lvOS.Items.Add(txtCodigoMovto_OS.Text)
        item.SubItems.Add(txtProtocoloOS.Text)
        item.SubItems.Add(txtDescricaoOS.Text)
        item.SubItems.Add(txtSubProtocoloOS.Text)

        txtCodigoMovto_OS.Text = ""
        txtProtocoloOS.Text = ""
        txtDescricaoOS.Text = ""
        txtSubProtocoloOS.Text = ""

    End Sub


#Region "botões"

    Private Sub btAdd_Click(sender As Object, e As EventArgs) Handles btAdd.Click
        SalvarColaborador()

    End Sub

    Private Sub btSalvar_Click(sender As Object, e As EventArgs) Handles btSalvar.Click
        ' Passes False, so LimparForm does not run after a save started from this button.
        Salvar(False)

    End Sub

#End Region

#Region "GotFocus"

    Private Sub txtHoraSaida_GotFocus(sender As Object, e As EventArgs) Handles txtHoraSaida.GotFocus
        ' Selecting all on focus lets typing replace the whole previous value.
        txtHoraSaida.SelectAll()

    End Sub

    Private Sub txtKmSaida_GotFocus(sender As Object, e As EventArgs) Handles txtKmSaida.GotFocus
        txtKmSaida.SelectAll()

    End Sub

#End Region

End Class
