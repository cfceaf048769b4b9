''' <summary>
''' The trip screen's jobs, through the screen as the start creates it.
''' </summary>
Public Class TelaMovtoTests

    <Fact>
    Sub Salvar_nova_viagem_grava_a_linha_o_km_do_veiculo_e_a_inclusao()
        Dim tela As frmMovtoVeiculo = AbrirTela()
        tela.txtIndicativo.Text = "CB-01"
        ' Enter on the indicativo locates vehicle 1, which enables the crane start field, unlike
        ' vehicle 2 that SalvarViagem uses.
        Tecla(tela.txtIndicativo, Keys.Enter)
        Assert.Equal("00001", tela.txtCodigoVeiculo.Text)
        Assert.True(tela.txtMunckInicio.Enabled)
        ' Index 1 is stored as reason id 2.
        tela.cmbMotivoSaida.SelectedIndex = 1
        ' These buttons stamp the current time. The departure is read back so it can be compared
        ' with what is stored.
        tela.btHoraSaida.PerformClick()
        tela.btHoraInicioMunck.PerformClick()
        Dim saida As String = tela.txtHoraSaida.Text
        ' Arrival is tomorrow at 00:30, so an hour earlier than departure is accepted when the
        ' date is later. It is stored as today plus one day and 30 minutes.
        tela.dtpDataChegada.Value = Today.AddDays(1)
        tela.txtHoraChegada.Text = "00:30"
        ' Arrival km is the vehicle's km plus 120, and saving must write it back as the vehicle's
        ' own km.
        Dim km As Double = CDbl(tela.txtKmSaida.Text) + 120
        tela.txtKmChegada.Text = km
        tela.txtDescricao.Text = "Troca de poste"
        Responder(Msg("OK"))
        tela.btSalvar.PerformClick()
        Respondido()

        Dim id As Integer = tela.txtCodigoPrincipal.Text
        Assert.Equal(1, Valor("select id_veiculo from veiculos.movto_veiculo where id=@id", "@id", id))
        Assert.Equal(2, Valor("select id_motivo_saida from veiculos.movto_veiculo where id=@id", "@id", id))
        ' Departure is stored with today's date and the stamped time, compared to the minute.
        Assert.Equal(Format(Today, "dd/MM/yyyy") & " " & saida, Format(Valor("select hora_saida from veiculos.movto_veiculo where id=@id", "@id", id), "dd/MM/yyyy HH:mm"))
        Assert.Equal(Today.AddDays(1).AddMinutes(30), Valor("select hora_chegada from veiculos.movto_veiculo where id=@id", "@id", id))
        Assert.False(IsDBNull(Valor("select munck_inicio from veiculos.movto_veiculo where id=@id", "@id", id)))
        Assert.Equal(km, CDbl(Valor("select km from veiculos.veiculo where id=1")))
        Assert.Equal("INCLUSÃO", Valor("select historico from veiculos.movto_veiculo_historico where id_movto_veiculo=@id", "@id", id))
        tela.Close()
    End Sub

    <Fact>
    Sub Enter_no_codigo_abre_a_viagem_salva()
        ' The trip is saved on one screen and found on a fresh one by typing its id and pressing
        ' Enter. The values shown are those SalvarViagem typed, and the status shows the trip can
        ' still be edited.
        Dim id As Integer = SalvarViagem(AbrirTela())
        Dim tela As frmMovtoVeiculo = AbrirTela()
        tela.txtCodigo.Text = id
        Tecla(tela.txtCodigo, Keys.Enter)
        Assert.Equal(Format(id, "00000"), tela.txtCodigoPrincipal.Text)
        Assert.Equal("QWE4R56", tela.txtPlaca.Text)
        Assert.Equal("08:00", tela.txtHoraSaida.Text)
        Assert.Equal("09:30", tela.txtHoraChegada.Text)
        Assert.Equal(0, tela.cmbMotivoSaida.SelectedIndex)
        Assert.Equal("INCLUSÃO", tela.lvHistorico.Items(0).SubItems(1).Text)
        Assert.Equal("Editável", tela.lblStatus.Text)
        tela.Close()
    End Sub

    <Theory>
    <InlineData("veiculo", "Código do Veículo")>
    <InlineData("horas", "A hora de chegada não pode ser anterior a hora de saída!")>
    <InlineData("km", "A KM de chegada é menor que a de saída.")>
    <InlineData("mes", "o qual está fechado!")>
    Sub Salvar_recusa_o_que_as_regras_nao_aceitam(caso As String, mensagem As String)
        Dim tela As frmMovtoVeiculo = AbrirTela()
        ' Each case breaks one rule on an otherwise valid trip: no vehicle, arrival 07:00 before
        ' departure 08:00, arrival km 10 below departure, or a date in a month the message calls
        ' closed.
        If caso <> "veiculo" Then tela.LocalizarVeiculoID(2)
        tela.cmbMotivoSaida.SelectedIndex = 0
        tela.txtHoraSaida.Text = "08:00"
        tela.txtHoraChegada.Text = If(caso = "horas", "07:00", "09:00")
        If caso = "km" Then tela.txtKmChegada.Text = CDbl(tela.txtKmSaida.Text) - 10
        If caso = "mes" Then
            ' With ano_mes such as 202612, year 2026 and month 12 give the first of December.
            ' Minus one day, that is 30/11/2026, a date in the month before the setting's month.
            Dim anoMes As String = GetConfig("ano_mes", Nothing, strBD_Veiculos, "")
            tela.txtData.Value = New Date(Left(anoMes, 4), Mid(anoMes, 5, 2), 1).AddDays(-1)
        End If
        Responder(Msg("OK"))
        tela.btSalvar.PerformClick()
        Respondido()
        ' The first message must hold the case's text, and the trip gets no number.
        Assert.Contains(mensagem, Mensagens(0))
        Assert.Equal("", tela.txtCodigoPrincipal.Text)
        tela.Close()
    End Sub

    <Fact>
    Sub Salvar_sem_km_de_saida_grava_e_de_novo_e_o_que_o_banco_recusa_nao_e_dado_como_salvo()
        Dim tela As frmMovtoVeiculo = AbrirTela()
        tela.LocalizarVeiculoID(2)
        tela.cmbMotivoSaida.SelectedIndex = 0
        ' The first save with an empty departure km is answered OK. Only the second click's
        ' messages are checked, and the arrival km of 150 must be kept.
        tela.txtKmSaida.Text = ""
        tela.txtKmChegada.Text = "150"
        Responder(Msg("OK"))
        tela.btSalvar.PerformClick()
        Respondido()
        Responder(Msg("OK"))
        tela.btSalvar.PerformClick()
        Respondido()
        Assert.Equal({"Registro salvo com sucesso."}, Mensagens)
        Assert.Equal(150.0, CDbl(Valor("select km_chegada from veiculos.movto_veiculo where id=@id", "@id", CInt(tela.txtCodigoPrincipal.Text))))
        tela.LocalizarOSLinkCenter(1001, 1)
        ' A 300-character order description is refused in strict mode. Button5 must show only the
        ' error and list no order.
        tela.txtDescricaoOS.Text = New String("X"c, 300)
        SalvarRecusadoPeloBanco(tela.Button5)
        Assert.Empty(tela.lvOS.Items)

        tela.Close()
        tela = AbrirTela()
        tela.LocalizarVeiculoID(2)
        tela.cmbMotivoSaida.SelectedIndex = 0
        ' An indicativo longer than its column is refused the same way, leaving the new trip
        ' without a number.
        tela.txtIndicativo.Text = "INDICATIVO-COM-MAIS-DE-VINTE"
        SalvarRecusadoPeloBanco(tela.btSalvar)
        Assert.Equal("", tela.txtCodigoPrincipal.Text)
        tela.Close()
    End Sub

    <Fact>
    Sub Colaborador_nao_localizado_e_pedido_e_o_repetido_fica_com_o_localizado()
        Dim tela As frmMovtoVeiculo = AbrirTela()
        Dim id As Integer = SalvarViagem(tela)
        tela.TabControl1.SelectedTab = tela.TabPage2
        ' Code 2 typed without Enter locates nobody, so Add asks for the collaborator and writes
        ' no INCLUSÃO DE COLABORADOR history.
        tela.txtCodigoColaborador.Text = "2"
        Responder(Msg("OK"))
        tela.btAdd.PerformClick()
        Respondido()
        Assert.Contains("- Colaborador", Mensagens(0))
        Assert.Equal(0L, Valor("select count(*) from veiculos.movto_veiculo_historico where id_movto_veiculo=@id and historico like 'INCLUSÃO DE COLABORADOR%'", "@id", id))

        ' Enter locates collaborator 2, which Add then links.
        Tecla(tela.txtCodigoColaborador, Keys.Enter)
        tela.btAdd.PerformClick()
        ' Typing 3 without Enter while the linked row is selected keeps the located collaborator,
        ' so the trip still has only collaborator 2.
        tela.lvColaboradores.Items(0).Selected = True
        tela.txtCodigoColaborador.Text = "3"
        tela.btAdd.PerformClick()
        Assert.Equal(2, Valor("select id_colaborador from veiculos.movto_veiculo_det where id_movto_veiculo=@id", "@id", id))
        Assert.Equal("00002", tela.lvColaboradores.Items.Cast(Of ListViewItem)().Single().Text)
        tela.Close()
    End Sub

    <Fact>
    Sub Colaborador_e_incluido_e_excluido_com_historico()
        Dim tela As frmMovtoVeiculo = AbrirTela()
        Dim id As Integer = SalvarViagem(tela)
        tela.TabControl1.SelectedTab = tela.TabPage2
        tela.txtCodigoColaborador.Text = "2"
        ' Enter fills the name from the code, and selecting the list row later fills the same name
        ' back.
        Tecla(tela.txtCodigoColaborador, Keys.Enter)
        Assert.Equal("MARIA SOUZA", tela.txtNomeColaborador.Text)
        tela.btAdd.PerformClick()
        Assert.Equal(1L, Valor("select count(*) from veiculos.movto_veiculo_det where id_movto_veiculo=@id and id_colaborador=2", "@id", id))

        tela.lvColaboradores.Items(0).Selected = True
        Assert.Equal("MARIA SOUZA", tela.txtNomeColaborador.Text)
        ' Deletion asks for Yes, removes the link row and records the removed collaborator's name
        ' in the history.
        Responder(Msg("Yes"))
        tela.btDel.PerformClick()
        Respondido()
        Assert.Equal(0L, Valor("select count(*) from veiculos.movto_veiculo_det where id_movto_veiculo=@id", "@id", id))
        Assert.Empty(tela.lvColaboradores.Items)
        Assert.Equal(1L, Valor("select count(*) from veiculos.movto_veiculo_historico where id_movto_veiculo=@id and historico='EXCLUSÃO DE COLABORADOR (MARIA SOUZA)'", "@id", id))
        tela.Close()
    End Sub

    <Fact>
    Sub Ordem_de_servico_e_vinculada_editada_e_removida_e_o_salvar_grava_seu_historico()
        Dim tela As frmMovtoVeiculo = AbrirTela()
        Dim id As Integer = SalvarViagem(tela)
        ' Button5 links the located order to the saved trip by protocol and sub-protocol.
        tela.LocalizarOSLinkCenter(1002, 1)
        Assert.Equal("FALTA DE ENERGIA - CENTRO", tela.txtDescricaoOS.Text)
        tela.Button5.PerformClick()
        Assert.Equal(1L, Valor("select count(*) from veiculos.movto_veiculo_os where id_movto_veiculo=@id and protocolo=1002 and sub_protocolo=1", "@id", id))

        ' Saving the trip writes the order's history in the orders' tables and copies the trip's
        ' times to the order. Allocation becomes 08:00 (8 hours after midnight) and the end
        ' becomes 09:30 (9.5 hours).
        Responder(Msg("OK"))
        tela.btSalvar.PerformClick()
        Respondido()
        Assert.Equal(1L, Valor("select count(*) from os_historico where id_atendimento=1002 and id_sub=1 and historico=@h", "@h", "MOVTO DE VEÍCULO " & Format(id, "00000") & " ALTERADA/ATUALIZADA"))
        Assert.Equal(Today.AddHours(8), Valor("select data_atend_alocacao from os where id=1002 and id_sub=1"))
        Assert.Equal(Today.AddHours(9.5), Valor("select data_atend_fim from os where id=1002 and id_sub=1"))

        ' Editing the selected row updates its description in place rather than adding a second
        ' link.
        tela.lvOS.Items(0).Selected = True
        tela.txtDescricaoOS.Text = "RETORNO AO LOCAL"
        tela.Button5.PerformClick()
        Assert.Equal("RETORNO AO LOCAL", Valor("select descricao from veiculos.movto_veiculo_os where id_movto_veiculo=@id", "@id", id))
        Assert.Single(tela.lvOS.Items)

        tela.lvOS.Items(0).Selected = True
        ' Removal asks for Yes, then deletes the link row from the database and from the list.
        Responder(Msg("Yes"))
        tela.Button4.PerformClick()
        Respondido()
        Assert.Equal(0L, Valor("select count(*) from veiculos.movto_veiculo_os where id_movto_veiculo=@id", "@id", id))
        Assert.Empty(tela.lvOS.Items)
        tela.Close()
    End Sub

    <Fact>
    Sub Ordem_com_ACOC_em_periodo_fechado_e_recusada()
        Dim tela As frmMovtoVeiculo = AbrirTela()
        ' Order 4 is refused at Enter with the ACOC message, and the order text stays empty. Order
        ' 1 is then accepted and makes chkODD visible.
        tela.txtCodigoOrdem.Text = "4"
        Responder(Msg("OK"))
        Tecla(tela.txtCodigoOrdem, Keys.Enter)
        Respondido()
        Assert.Equal("Esta ordem não pode ser utilizada pois o ACOC já foi emitido!", Mensagens(0))
        Assert.Equal("", tela.txtOrdem.Text)

        tela.txtCodigoOrdem.Text = "1"
        Tecla(tela.txtCodigoOrdem, Keys.Enter)
        Assert.Equal("ODI-0101", tela.txtOrdem.Text)
        Assert.True(tela.chkODD.Visible)
        tela.Close()
    End Sub

    <Fact>
    Sub Ordem_com_ACOC_nunca_emitido_data_zero_e_aceita()
        Dim tela As frmMovtoVeiculo = AbrirTela()
        ' Order 3 is accepted with no message at all, and its code comes back padded to five
        ' digits.
        tela.LocalizarOrdem(3)
        Assert.Empty(Mensagens)
        Assert.Equal("ODD-0303", tela.txtOrdem.Text)
        Assert.Equal("00003", tela.txtCodigoOrdem.Text)
        tela.Close()
    End Sub

    <Fact>
    Sub Ordem_sem_subordem_e_aceita_nas_duas_telas()
        Dim tela As frmMovtoVeiculo = AbrirTela()
        ' The older screen is built but never shown, and it is released with Dispose at the end.
        Dim antiga As New frmMovtoVeiculo_old("", strBD_Veiculos, strBD_Vida, 0)
        Try
            ' Order 9 has a null sub-order. The Finally deletes it right after both lookups and
            ' before the checks, so the data is restored even if a lookup fails.
            Valor("insert into vida.cad_ordem (id_ordem, cod_ordem, sub_ordem, descricao, modelo_ordem) values (9, 'ODS-0909', null, 'RAMAL NOVO', 'ODS')")
            tela.LocalizarOrdem(9)
            antiga.LocalizarOrdem(9)
        Finally
            Valor("delete from vida.cad_ordem where id_ordem=9")
        End Try
        ' Both screens show the order with an empty sub-order instead of failing on the null.
        Assert.Equal("ODS-0909", tela.txtOrdem.Text)
        Assert.Equal("", tela.txtSubOrdem.Text)
        Assert.Equal("ODS-0909", antiga.txtOrdem.Text)
        Assert.Equal("", antiga.txtSubOrdem.Text)
        tela.Close()
        antiga.Dispose()
    End Sub

    <Fact>
    Sub Fechar_com_descricao_alterada_pergunta_e_registra_no_historico()
        Dim tela As frmMovtoVeiculo = AbrirTela()
        Dim id As Integer = SalvarViagem(tela)
        tela.txtDescricao.Text = "Descrição nova"
        ' The question appears during Close, so its answer is queued before the call and checked
        ' after it. Answering No still records the description change in the history.
        Responder(Msg("No"))
        tela.Close()
        Respondido()
        Assert.Contains("Deseja salvar antes de sair?", Mensagens(0))
        Assert.Equal(1L, Valor("select count(*) from veiculos.movto_veiculo_historico where id_movto_veiculo=@id and historico like 'CAMPO DESCRIÇÃO SOFREU%'", "@id", id))
    End Sub

    <Fact>
    Sub Duplo_clique_na_OS_abre_o_plantao_que_salva_seus_horarios()
        Dim tela As frmMovtoVeiculo = AbrirTela()
        SalvarViagem(tela)
        tela.LocalizarOSLinkCenter(1001, 1)
        tela.Button5.PerformClick()
        tela.lvOS.Items(0).Selected = True
        Dim chegada As New Date(2026, 12, 1, 9, 40, 0)
        ' Double-clicking the order row opens the info window. The first step sets and saves the
        ' arrival, and an OK box follows. The same window, still open, is then matched again and
        ' closed by its tool button. This second match works because the timer marks only message
        ' boxes as answered.
        Responder(Em(Of frmMovtoVeiculoInfo)(Sub(f)
                                                  f.dtpChegada.Checked = True
                                                  f.dtpChegada.Value = chegada
                                                  f.btSalvar.PerformClick()
                                              End Sub),
                  Msg("OK"),
                  Em(Of frmMovtoVeiculoInfo)(Sub(f) f.ToolStripButton1.PerformClick()))
        DuploClique(tela.lvOS)
        Respondido()
        ' The arrival set in the window is written to the order itself.
        Assert.Equal(chegada, Valor("select data_atend_chegada from os where id=1001 and id_sub=1"))
        tela.Close()
    End Sub

    <Fact>
    Sub Aberta_para_uma_OS_mostra_a_ordem()
        ' Opened with protocol 1002 and sub 2, the screen starts with that order's fields already
        ' filled.
        Dim tela As frmMovtoVeiculo = AbrirTela(1002, 2)
        Assert.Equal("1002", tela.txtProtocoloOS.Text)
        Assert.Equal("2", tela.txtSubProtocoloOS.Text)
        Assert.Equal("FALTA DE ENERGIA - CENTRO (RETORNO)", tela.txtDescricaoOS.Text)
        tela.Close()
    End Sub

End Class
