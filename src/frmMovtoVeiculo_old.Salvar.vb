' Saves a vehicle trip record and the crew members and service orders attached to it. Salvar
' checks required fields, time order, closed months and odometer readings, then builds one MySQL
' insert or update by concatenation, passing text through EscaparSql and numbers through
' NumeroSql. After a successful save it writes history, updates the vehicle's odometer and copies
' the trip times to the listed service orders. SalvarColaborador and SalvarOS need the trip's key,
' so each first offers Salvar(False) when txtCodigoPrincipal is empty. That key is the shared
' state: empty means the next save inserts, filled means it updates.
Imports System.Globalization
Imports Modulos.classPrincipal
Imports Modulos.classMySQL

Partial Public Class frmMovtoVeiculo_old
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Doubles backslashes, then single quotes, so the value can sit inside a single-quoted
    ''' literal; for example O'Neil\x becomes O''Neil\\x.
    ''' </summary>
    Private Function EscaparSql(ByVal valor As String) As String
        Return Replace(Replace(valor, "\", "\\"), "'", "''")
    End Function

    ''' <summary>
    ''' Accepts only an optional sign, a decimal point and surrounding spaces, read with the
    ''' invariant culture. So " -12.50 " is emitted unquoted as -12.50. Anything else, such as "1,5"
    ''' or "", is emitted as a quoted, escaped literal like '1,5' or ''.
    ''' </summary>
    Private Function NumeroSql(ByVal valor As String) As String
        Dim numero As Decimal
        If Decimal.TryParse(valor, NumberStyles.AllowLeadingSign Or NumberStyles.AllowDecimalPoint Or NumberStyles.AllowLeadingWhite Or NumberStyles.AllowTrailingWhite, CultureInfo.InvariantCulture, numero) Then
            Return numero.ToString(CultureInfo.InvariantCulture)
        End If
        Return "'" & EscaparSql(valor) & "'"
    End Function

    ''' <summary>
    ''' The limpar argument decides whether LimparForm clears the form at the end. Every call in
    ''' this file passes False, so the form keeps its values and its key after a save.
    ''' </summary>
    Private Sub Salvar(Optional ByVal limpar As Boolean = True)

        Dim ctrls(1) As Control
        ctrls(0) = txtCodigoVeiculo
        ctrls(1) = cmbMotivoSaida

        ' A non-empty result lists the missing fields and stops the save before any database work.
        Dim fail As String = TestarCampos(ctrls)

        If fail.Length > 0 Then
            MsgBox(fail, MsgBoxStyle.Exclamation, "Informação requerida")
            Exit Sub
        End If

        ' The order of the times is checked only when both hours form valid dates. If either does
        ' not, the check is skipped. The hours are read with their literals, as a previous save
        ' may have left a blank one excluding them, and "" would parse as midnight.
        txtHoraSaida.TextMaskFormat = MaskFormat.IncludeLiterals
        txtHoraChegada.TextMaskFormat = MaskFormat.IncludeLiterals
        ' Both validity tests use the departure date, since only the hours matter here. The
        ' compared values then use each side's own date: leaving on 10/03 at 22:00 and arriving on
        ' 11/03 at 01:00 passes.
        If IsDate(Format(txtData.Value, "dd/MM/yyyy") & " " & txtHoraSaida.Text) And IsDate(Format(txtData.Value, "dd/MM/yyyy") & " " & txtHoraChegada.Text) Then
            ' The dd/MM/yyyy HH:mm string is converted to Date implicitly.
            Dim dataSaidaTemp As Date = Format(txtData.Value, "dd/MM/yyyy") & " " & txtHoraSaida.Text
            Dim dataChegadaTemp As Date = Format(dtpDataChegada.Value, "dd/MM/yyyy") & " " & txtHoraChegada.Text

            If dataChegadaTemp < dataSaidaTemp Then
                MsgBox("A hora de chegada não pode ser anterior a hora de saída!", MsgBoxStyle.Exclamation)
                Exit Sub
            End If

            ' Equal times are rejected with their own message, so the arrival must be strictly
            ' later.
            If dataSaidaTemp = dataChegadaTemp Then
                MsgBox("É necessário informar a hora de chegada maior do que a de saída", MsgBoxStyle.Exclamation)
                Exit Sub
            End If
        End If

        ' The closing month comes from configuration as a yyyyMM integer, e.g. 202403. Any date
        ' whose yyyyMM is smaller falls in a closed month: 2024-02-28 gives 202402 and is refused,
        ' while 2024-03-01 is accepted.
        Dim anoMes As Integer = GetConfig("ano_mes", Nothing, bd_veiculos, "")
        Dim anoMesTemp As Integer = Format(txtData.Value, "yyyyMM")

        If anoMesTemp < anoMes Then
            Dim mes As String

            ' Rebuilds month/year from the integer: 202402 gives "02/2024".
            mes = Strings.Right(anoMesTemp, 2) & "/" & Strings.Left(anoMesTemp, 4)
            MsgBox("A data de saída do veículo pertence ao mês " & mes & ", o qual está fechado!", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        ' The arrival date is checked against the same closing month.
        anoMesTemp = Format(dtpDataChegada.Value, "yyyyMM")

        If anoMesTemp < anoMes Then
            Dim mes As String

            mes = Strings.Right(anoMesTemp, 2) & "/" & Strings.Left(anoMesTemp, 4)
            MsgBox("A data de entrada do veículo pertence ao mês " & mes & ", o qual está fechado!", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        ' The odometer is checked only when both readings are given. Arrival must be strictly
        ' greater than departure.
        If txtKmChegada.Text.Length > 0 And txtKmSaida.Text.Length > 0 Then
            ' Both readings are compared as numbers. A lower or equal arrival reading stops the
            ' save and returns focus to the arrival field.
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

        ' MySQL's "insert ... set" form lets insert and update share the same column list. The
        ' statement type follows from whether the record already has a key.
        Dim sql As String = "insert into " & bd_veiculos & ".movto_veiculo set "

        If txtCodigoPrincipal.Text.Length > 0 Then
            sql = "update " & bd_veiculos & ".movto_veiculo set "
        End If

        ' gDescricao is set before the statement runs, so it changes even if the save then fails.
        gDescricao = txtDescricao.Text

        ' id_ordem becomes 0 when no order is chosen. The checkbox concatenates as True or False,
        ' which MySQL reads as its boolean literals.
        sql = sql & "data='" & Format(txtData.Value, "yyyy-MM-dd") & "'," & _
                    "descricao='" & EscaparSql(txtDescricao.Text) & "'," & _
                    "id_ordem=" & IIf(txtCodigoOrdem.Text.Length > 0, NumeroSql(txtCodigoOrdem.Text), "0") & "," & _
                    "ordem='" & EscaparSql(txtOrdem.Text) & "'," & _
                    "subordem='" & EscaparSql(txtSubOrdem.Text) & "'," & _
                    "descricao_ordem='" & EscaparSql(txtDescricaoOrdem.Text) & "'," & _
                    "id_veiculo=" & NumeroSql(txtCodigoVeiculo.Text) & "," & _
                    "descricao_veiculo='" & EscaparSql(txtDescricaoVeiculo.Text) & "'," & _
                    "indicativo='" & EscaparSql(UCase(txtIndicativo.Text)) & "'," & _
                    "placa='" & EscaparSql(txtPlaca.Text) & "'," & _
                    "tipo='" & EscaparSql(txtTipoOrdem.Text) & "'," & _
                    "odd=" & chkODD.Checked & ","

        ' Without literals, an untouched mask yields "", so the length test shows whether an hour
        ' was typed. Blank hours leave their column out of the statement, and an update then keeps
        ' the stored value.
        txtHoraSaida.TextMaskFormat = MaskFormat.ExcludePromptAndLiterals

        If txtHoraSaida.Text.Length > 0 Then
            txtHoraSaida.TextMaskFormat = MaskFormat.IncludeLiterals
            sql = sql & "hora_saida='" & Format(Convert.ToDateTime(Format(txtData.Value, "yyyy-MM-dd") & " " & txtHoraSaida.Text), "yyyy-MM-dd HH:mm:ss") & "',"
        End If

        If txtKmSaida.Text.Length > 0 Then
            ' Converts the displayed reading to a plain number: "12.345,6" loses its points to
            ' become "12345,6", then the comma turns into a point, giving 12345.6.
            sql = sql & "km_saida=" & NumeroSql(Replace(Replace(txtKmSaida.Text, ".", ""), ",", ".")) & ","
        End If

        txtHoraChegada.TextMaskFormat = MaskFormat.ExcludePromptAndLiterals

        If txtHoraChegada.Text.Length > 0 Then
            txtHoraChegada.TextMaskFormat = MaskFormat.IncludeLiterals
            sql = sql & "hora_chegada='" & Format(Convert.ToDateTime(Format(dtpDataChegada.Value, "yyyy-MM-dd") & " " & txtHoraChegada.Text), "yyyy-MM-dd HH:mm:ss") & "',"
        End If

        txtMunckInicio.TextMaskFormat = MaskFormat.ExcludePromptAndLiterals

        If txtMunckInicio.Text.Length > 0 Then
            txtMunckInicio.TextMaskFormat = MaskFormat.IncludeLiterals
            ' The crane start time is combined with the departure date, and the crane end time
            ' with the arrival date.
            sql = sql & "munck_inicio='" & Format(Convert.ToDateTime(Format(txtData.Value, "yyyy-MM-dd") & " " & txtMunckInicio.Text), "yyyy-MM-dd HH:mm:ss") & "',"
        End If

        txtMunckFim.TextMaskFormat = MaskFormat.ExcludePromptAndLiterals

        If txtMunckFim.Text.Length > 0 Then
            txtMunckFim.TextMaskFormat = MaskFormat.IncludeLiterals
            sql = sql & "munck_fim='" & Format(Convert.ToDateTime(Format(dtpDataChegada.Value, "yyyy-MM-dd") & " " & txtMunckFim.Text), "yyyy-MM-dd HH:mm:ss") & "',"
        End If

        If txtKmChegada.Text.Length > 0 Then
            sql = sql & "km_chegada=" & NumeroSql(Replace(Replace(txtKmChegada.Text, ".", ""), ",", ".")) & ","
        End If

        ' The combo text gives the reason's id from its first three characters and its description
        ' from the seventh character on; "001 - FALHA" gives 001 and FALHA. This segment has no
        ' trailing comma, so it closes the set list.
        sql = sql & "id_motivo_saida=" & NumeroSql(Mid(cmbMotivoSaida.Text, 1, 3)) & ",descricao_motivo_saida='" & EscaparSql(Mid(cmbMotivoSaida.Text, 7)) & "',id_usuario=" & usuario.id & ",nome_usuario='" & EscaparSql(usuario.nome) & "',data_usuario='" & Format(Now, "yyyy-MM-dd HH:mm:ss") & "'"

        If txtCodigoPrincipal.Text.Length > 0 Then
            sql = sql & " where id=" & NumeroSql(txtCodigoPrincipal.Text)
        End If

        ' A failed statement has shown its error, and nothing is saved.
        If Not Executar(sql) Then Exit Sub

        ' For a new record, the generated id is read back and padded to five digits, so 42 becomes
        ' "00042". With the key filled in, later saves update this row, and AddHistoricoLinkCenter
        ' can find the trip's linked orders.
        If txtCodigoPrincipal.Text.Length <= 0 Then
            txtCodigoPrincipal.Text = Format(GetLastInsertID(bd_veiculos & ".movto_veiculo"), "00000")
            txtCodigo.Text = txtCodigoPrincipal.Text

            AddHistorico(txtCodigoPrincipal.Text, "INCLUSÃO")

            ' LinkCenter history is written only when a LinkCenter schema is configured.
            If bd_linkcenter.Length > 0 Then
                AddHistoricoLinkCenter("MOVTO DE VEÍCULO " & txtCodigoPrincipal.Text & " ADICIONADA")
            End If
        Else
            AddHistorico(txtCodigoPrincipal.Text, "ALTERAÇÃO/ATUALIZAÇÃO")

            If bd_linkcenter.Length > 0 Then
                AddHistoricoLinkCenter("MOVTO DE VEÍCULO " & txtCodigoPrincipal.Text & " ALTERADA/ATUALIZADA")
            End If
        End If

        MsgBox("Registro salvo com sucesso.", MsgBoxStyle.Information, "Salvo")

        ' Copies the arrival reading to the vehicle as its current odometer. This runs after the
        ' success message, and its result is not checked.
        If txtKmChegada.Text.Length > 0 And txtCodigoVeiculo.Text.Length > 0 Then
            Executar("update " & bd_veiculos & ".veiculo set km=" & NumeroSql(Replace(Replace(txtKmChegada.Text, ".", ""), ",", ".")) & " where id=" & NumeroSql(txtCodigoVeiculo.Text))
        End If

        ' Each order row holds the protocol in SubItems(0), which is the item text, and the
        ' sub-protocol in SubItems(1), as SalvarOS adds them.
        If lvOS.Items.Count > 0 Then
            Dim item As ListViewItem
            For Each item In lvOS.Items
                sql = "update " & bd_linkcenter & ".os set "

                txtHoraSaida.TextMaskFormat = MaskFormat.ExcludePromptAndLiterals

                If txtHoraSaida.Text.Length > 0 Then
                    txtHoraSaida.TextMaskFormat = MaskFormat.IncludeLiterals
                    sql = sql & "data_atend_alocacao='" & Format(Convert.ToDateTime(Format(txtData.Value, "yyyy-MM-dd") & " " & txtHoraSaida.Text), "yyyy-MM-dd HH:mm:ss") & "'"
                End If

                txtHoraChegada.TextMaskFormat = MaskFormat.ExcludePromptAndLiterals

                If txtHoraChegada.Text.Length > 0 Then
                    txtHoraChegada.TextMaskFormat = MaskFormat.IncludeLiterals
                    ' A comma is added only when the departure time already follows " set ".
                    sql = sql & If(sql.EndsWith(" set "), "", ",") & "data_atend_fim='" & Format(Convert.ToDateTime(Format(dtpDataChegada.Value, "yyyy-MM-dd") & " " & txtHoraChegada.Text), "yyyy-MM-dd HH:mm:ss") & "'"
                End If

                ' With neither time typed there is nothing to update.
                If Not sql.EndsWith(" set ") Then
                    sql = sql & " where id=" & NumeroSql(item.SubItems(0).Text) & " and id_sub=" & NumeroSql(item.SubItems(1).Text)

                    Executar(sql)
                End If
            Next
        End If

        If limpar Then
            LimparForm(Me)
        End If

    End Sub

    ''' <summary>
    ''' For each protocol and sub-protocol pair linked to this trip in movto_veiculo_os, inserts one
    ''' LinkCenter history row. The customer ids are copied from the matching os row through
    ''' subqueries. The query aliases its columns as id and id_sub to match the parameter names.
    ''' </summary>
    Private Sub AddHistoricoLinkCenter(ByVal historico As String)
        Dim rc As New ADODB.Recordset
        Dim sql As String = "select sub_protocolo as id_sub,protocolo as id from " & bd_veiculos & ".movto_veiculo_os where id_movto_veiculo=" & NumeroSql(txtCodigoPrincipal.Text)

        If Consultar(sql, rc) Then
            If rc.RecordCount > 0 Then
                Do While Not rc.EOF
                    sql = "insert into " & bd_linkcenter & ".os_historico set "
                    sql = sql & "historico='" & EscaparSql(historico) & "',"
                    sql = sql & "data='" & Format(Now, "yyyy-MM-dd HH:mm:ss") & "',"
                    sql = sql & "id_uc=(select id_uc from " & bd_linkcenter & ".os where id=@id and id_sub=@id_sub),"
                    sql = sql & "id_consumidor=(select id_consumidor from " & bd_linkcenter & ".os where id=@id and id_sub=@id_sub),"
                    sql = sql & "id_reclamante=(select id_reclamante from " & bd_linkcenter & ".os where id=@id and id_sub=@id_sub),"
                    sql = sql & "id_atendimento=@id,"
                    sql = sql & "id_sub=@id_sub,"
                    sql = sql & "id_usuario=" & usuario.id & ","
                    sql = sql & "data_hora_usuario='" & Format(Now(), "yyyy-MM-dd HH:mm:ss") & "'"

                    ' The protocol and sub-protocol stored with the trip go as parameters.
                    Executar(Comando(sql, "@id", rc.Fields("id").Value, "@id_sub", rc.Fields("id_sub").Value))

                    rc.MoveNext()
                Loop
            End If
            ' The recordset is closed only when the query succeeded.
            rc.Close()
        End If
    End Sub

    ''' <summary>
    ''' Adds the located crew member to the trip. When there is no key yet, answering Yes runs
    ''' Salvar(False). If that save fails its checks, the key stays empty and the required-field
    ''' test below stops here.
    ''' </summary>
    Private Sub SalvarColaborador()
        If txtCodigoPrincipal.Text = "" Then
            If MsgBox("É necessário salvar o documento antes de continuar." & vbNewLine & "Deseja salvar agora?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Salvamento requerido") = MsgBoxResult.No Then
                Exit Sub
            End If

            Salvar(False)
        End If

        ' The colaborador must have been located, which fills its internal key.
        Dim ctrls(2) As Control
        ctrls(0) = txtCodigoPrincipal
        ctrls(1) = txtCodigoColaborador
        ctrls(2) = txtCodigoPrincipalColaborador

        Dim fail As String = TestarCampos(ctrls)

        If fail.Length > 0 Then
            MsgBox(fail, MsgBoxStyle.Exclamation, "Informação requerida")
            Exit Sub
        End If

        Dim item As ListViewItem

        ' Codes are compared as numbers, so "00007" matches "7". An existing entry for the same
        ' crew member is deleted from the database and the list, so adding again replaces it
        ' instead of duplicating it.
        For Each item In lvColaboradores.Items
            If Convert.ToDouble(item.SubItems(0).Text) = Convert.ToDouble(txtCodigoPrincipalColaborador.Text) Then
                If Executar("DELETE FROM " & bd_veiculos & ".`movto_veiculo_det` WHERE `id_movto_veiculo` = " & NumeroSql(txtCodigoPrincipal.Text) & " AND `id_colaborador` = " & NumeroSql(txtCodigoPrincipalColaborador.Text) & " ") Then
                    item.Remove()
                End If
            End If
        Next

        Dim sql As String = ""

        ' The insert runs only when a colaborador key is set, and stores that key, which the list
        ' row and the delete above use too.
        If txtCodigoPrincipalColaborador.Text.Length > 0 Then
            sql = "insert into " & bd_veiculos & ".movto_veiculo_det set "
            sql = sql & "id_movto_veiculo=" & NumeroSql(txtCodigoPrincipal.Text) & ", "
            sql = sql & "id_colaborador=" & NumeroSql(txtCodigoPrincipalColaborador.Text) & ", "
            sql = sql & "nome_colaborador='" & EscaparSql(txtNomeColaborador.Text) & "', "
            sql = sql & "id_usuario=" & usuario.id & ", "
            sql = sql & "nome_usuario='" & EscaparSql(usuario.nome) & "', "
            sql = sql & "data_usuario='" & Format(Now(), "yyyy-MM-dd HH:mm:ss") & "' "

            If Not Executar(sql) Then Exit Sub
        End If

        ' The history names the added crew member.
        AddHistorico(txtCodigoPrincipal.Text, "INCLUSÃO DE COLABORADOR" & " (" & txtNomeColaborador.Text & ")")

        ' The list shows the code padded to five digits, which the numeric comparison above still
        ' matches.
        lvColaboradores.Items.Add(Format(Convert.ToInt32(txtCodigoPrincipalColaborador.Text), "00000"))
        lvColaboradores.Items(lvColaboradores.Items.Count - 1).SubItems.Add(txtNomeColaborador.Text)

        ' Clears the entry fields and returns focus to the code box for the next crew member.
        txtCodigoPrincipalColaborador.Text = ""
        txtCodigoColaborador.Text = ""
        txtNomeColaborador.Text = ""

        txtCodigoColaborador.Select()
    End Sub

    ''' <summary>
    ''' Links a service order protocol to the trip. It inserts when txtCodigoMovto_OS is empty and
    ''' updates that link row otherwise, and saves the trip first when needed, as SalvarColaborador
    ''' does.
    ''' </summary>
    Private Sub SalvarOS()
        If txtCodigoPrincipal.Text.Length < 1 Then
            If MsgBox("É necessário salvar o documento antes de continuar." & vbNewLine & "Deseja salvar agora?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Salvamento requerido") = MsgBoxResult.No Then
                Exit Sub
            End If

            Salvar(False)
        End If

        Dim ctrls(1) As Control
        ctrls(0) = txtCodigoPrincipal
        ctrls(1) = txtProtocolo

        Dim fail As String = TestarCampos(ctrls)

        If fail.Length > 0 Then
            MsgBox(fail, MsgBoxStyle.Exclamation, "Informação requerida")
            Exit Sub
        End If

        Dim item As ListViewItem

        Dim sql As String = "insert into " & bd_veiculos & ".movto_veiculo_os set "

        If txtCodigoMovto_OS.Text.Length > 0 Then
            sql = "update " & bd_veiculos & ".movto_veiculo_os set "
        End If

        sql = sql & "id_movto_veiculo=" & NumeroSql(txtCodigoPrincipal.Text) & ",sub_protocolo=" & NumeroSql(txtSubProtocolo.Text) & ",protocolo=" & NumeroSql(txtProtocolo.Text) & ",descricao='" & EscaparSql(txtDescricaoOS.Text) & "'"

        If txtCodigoMovto_OS.Text.Length > 0 Then
            sql = sql & " where id=" & NumeroSql(txtCodigoMovto_OS.Text)
        End If

        If Not Executar(sql) Then Exit Sub

        If txtCodigoMovto_OS.Text.Length <= 0 Then
            ' A new link's id is stored unpadded. When editing, the old list row with the same key
            ' in SubItems(3) is removed, so the row re-added below replaces it.
            txtCodigoMovto_OS.Text = GetLastInsertID(bd_veiculos & ".movto_veiculo_os")
        Else
            Dim item_OS As ListViewItem

            For Each item_OS In lvOS.Items
                If Convert.ToDouble(item_OS.SubItems(3).Text) = Convert.ToDouble(txtCodigoMovto_OS.Text) Then
                    item_OS.Remove()
                End If
            Next
        End If

        ' The column order (protocol, sub-protocol, description, link key) is what Salvar and the
        ' removal above read by index.
        item = lvOS.Items.Add(txtProtocolo.Text)
        item.SubItems.Add(txtSubProtocolo.Text)
        item.SubItems.Add(txtDescricaoOS.Text)
        item.SubItems.Add(txtCodigoMovto_OS.Text)

        ' Clearing the link key makes the next order entry an insert.
        txtCodigoMovto_OS.Text = ""
        txtProtocolo.Text = ""
        txtDescricaoOS.Text = ""
        txtSubProtocolo.Text = ""

    End Sub

    Private Sub btAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btAdd.Click
        SalvarColaborador()
    End Sub

    Private Sub btSalvar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btSalvar.Click
        ' Saves without clearing, so the record stays on screen for crew members and orders to be
        ' added.
        Salvar(False)
    End Sub

    ''' <summary>
    ''' Selecting the whole content on focus lets typing replace the previous value in each time and
    ''' odometer field.
    ''' </summary>
    Private Sub txtHoraSaida_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtHoraSaida.GotFocus
        txtHoraSaida.SelectAll()
    End Sub

    Private Sub txtKmSaida_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtKmSaida.GotFocus
        txtKmSaida.SelectAll()
    End Sub

    Private Sub txtHoraChegada_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtHoraChegada.GotFocus
        txtHoraChegada.SelectAll()
    End Sub

    Private Sub txtKmChegada_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtKmChegada.GotFocus
        txtKmChegada.SelectAll()
    End Sub

    Private Sub btPesquisar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btPesquisar.Click
        PesquisarMovtoVeiculo(Me, "Localizar")
    End Sub
End Class
