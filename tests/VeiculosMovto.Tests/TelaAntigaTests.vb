''' <summary>
''' The older trip screen, opened as a caller of the larger program opens it.
''' </summary>
Public Class TelaAntigaTests

    ''' <summary>
    ''' The older screen is built directly with the link-center setting, both database names, the
    ''' trip id and the order's protocol as text. It is then shown so its loading runs.
    ''' </summary>
    Private Function Abrir(id As Double, Optional protocolo As String = "", Optional sub_protocolo As String = "") As frmMovtoVeiculo_old
        Dim tela As New frmMovtoVeiculo_old(GetConfig("bd.integracao.linkcenter", Nothing, strBD_Veiculos), strBD_Veiculos, strBD_Vida, id, protocolo, sub_protocolo)
        tela.Show()
        Return tela
    End Function

    ''' <summary>
    ''' A trip saved on the trip screen with driver 3 and service order 1001/1.
    ''' </summary>
    Private Function ViagemComMotoristaEOrdem() As Integer
        ' The trip is built on the newer screen and that screen is closed, so the older screen
        ' must read everything back from the database.
        Dim nova As frmMovtoVeiculo = AbrirTela()
        Dim id As Integer = SalvarViagem(nova)
        nova.TabControl1.SelectedTab = nova.TabPage2
        nova.LocalizarColaborador(3)
        nova.btAdd.PerformClick()
        nova.TabControl1.SelectedTab = nova.TabPage1
        ' LocalizarOSLinkCenter fills the order fields, and Button5 links that order to the saved
        ' trip.
        nova.LocalizarOSLinkCenter(1001, 1)
        nova.Button5.PerformClick()
        nova.Close()
        Return id
    End Function

    <Fact>
    Sub Abre_a_viagem_salva_com_motoristas_e_ordens()
        Dim id As Integer = ViagemComMotoristaEOrdem()
        Dim tela As frmMovtoVeiculo_old = Abrir(id)
        Assert.Equal(Format(id, "00000"), tela.txtCodigoPrincipal.Text)
        Assert.Equal("QWE4R56", tela.txtPlaca.Text)
        Assert.Equal("PEDRO OLIVEIRA", tela.lvColaboradores.Items(0).SubItems(1).Text)
        Assert.Equal("1001", tela.lvOS.Items(0).Text)
        ' The fourth column of an order row holds the id of its own movto_veiculo_os row, which
        ' later edits and removals go by.
        Assert.Equal(Valor("select id from veiculos.movto_veiculo_os where id_movto_veiculo=@id", "@id", id).ToString, tela.lvOS.Items(0).SubItems(3).Text)
        tela.Close()
    End Sub

    <Fact>
    Sub Abre_para_uma_OS_ou_vazia_sem_protocolo()
        ' Opening and closing the newer screen makes sure the program's start has run, since the
        ' older screen is created here without it.
        AbrirTela().Close()
        Dim tela As frmMovtoVeiculo_old = Abrir(0, "1002", "1")
        Assert.Equal("1002", tela.txtProtocolo.Text)
        Assert.Equal("1", tela.txtSubProtocolo.Text)
        Assert.Equal("FALTA DE ENERGIA - CENTRO", tela.txtDescricaoOS.Text)
        tela.Close()

        ' With id 0 and no protocol, the screen opens empty and stays visible.
        tela = Abrir(0)
        Assert.True(tela.Visible)
        Assert.Equal("", tela.txtProtocolo.Text)
        Assert.Equal("", tela.txtCodigoPrincipal.Text)
        tela.Close()
    End Sub

    <Fact>
    Sub OS_localizada_pelo_protocolo_e_pelo_sub_protocolo()
        AbrirTela().Close()
        Dim tela As frmMovtoVeiculo_old = Abrir(0)
        ' The sub-protocol picks between orders sharing protocol 1002: sub 2 is the return order.
        tela.LocalizarOSLinkCenter(1002, 2)
        Assert.Equal("2", tela.txtSubProtocolo.Text)
        Assert.Equal("FALTA DE ENERGIA - CENTRO (RETORNO)", tela.txtDescricaoOS.Text)
        tela.Close()
    End Sub

    <Fact>
    Sub Salvar_com_OS_grava_o_historico_e_o_fim_no_banco_das_ordens()
        AbrirTela().Close()
        Dim tela As frmMovtoVeiculo_old = Abrir(0, "1002", "1")
        tela.LocalizarVeiculoID(3)
        tela.cmbMotivoSaida.SelectedIndex = 2
        tela.txtHoraChegada.Text = "10:15"
        ' On an unsaved trip, Button5 raises two boxes, answered Yes then OK. It leaves the trip
        ' saved with its number and the order linked.
        Responder(Msg("Yes"), Msg("OK"))
        tela.Button5.PerformClick()
        Respondido()
        Dim id As Integer = tela.txtCodigoPrincipal.Text
        Assert.Equal("1002", tela.lvOS.Items(0).Text)

        ' Each Responder clears Mensagens, so only this save's messages are checked.
        Responder(Msg("OK"))
        tela.btSalvar.PerformClick()
        Respondido()
        Assert.Equal({"Registro salvo com sucesso."}, Mensagens)
        Assert.Equal(1L, Valor("select count(*) from linkcenter.os_historico where id_atendimento=1002 and id_sub=1 and historico=@h", "@h", "MOVTO DE VEÍCULO " & Format(id, "00000") & " ALTERADA/ATUALIZADA"))
        ' 10.25 hours after midnight is 10:15, the arrival typed above. It is written as the
        ' order's end in the orders' database.
        Assert.Equal(Today.AddHours(10.25), Valor("select data_atend_fim from linkcenter.os where id=1002 and id_sub=1"))
        tela.Close()
    End Sub

    <Fact>
    Sub Salvar_sem_km_de_saida_grava_e_de_novo_e_o_que_o_banco_recusa_nao_e_dado_como_salvo()
        AbrirTela().Close()
        Dim tela As frmMovtoVeiculo_old = Abrir(0)
        tela.LocalizarVeiculoID(3)
        tela.cmbMotivoSaida.SelectedIndex = 0
        tela.txtKmSaida.Text = ""
        tela.txtKmChegada.Text = "150"
        ' The first click with an empty departure km raises one box, answered OK. Only the second
        ' click's messages are checked: they must be the success message alone, and the arrival km
        ' of 150 must be kept.
        Responder(Msg("OK"))
        tela.btSalvar.PerformClick()
        Respondido()
        Responder(Msg("OK"))
        tela.btSalvar.PerformClick()
        Respondido()
        Assert.Equal({"Registro salvo com sucesso."}, Mensagens)
        Assert.Equal(150.0, CDbl(Valor("select km_chegada from veiculos.movto_veiculo where id=@id", "@id", CInt(tela.txtCodigoPrincipal.Text))))
        tela.Close()

        tela = Abrir(0)
        tela.LocalizarVeiculoID(3)
        tela.cmbMotivoSaida.SelectedIndex = 0
        ' The indicativo is longer than its column, so in strict mode the database refuses the
        ' save. The screen must show only that error and keep no number.
        tela.txtIndicativo.Text = "INDICATIVO-COM-MAIS-DE-VINTE"
        SalvarRecusadoPeloBanco(tela.btSalvar)
        Assert.Equal("", tela.txtCodigoPrincipal.Text)
        tela.Close()
    End Sub

    <Fact>
    Sub Colaborador_nao_localizado_e_pedido_e_o_selecionado_e_incluido_de_novo()
        Dim id As Integer = ViagemComMotoristaEOrdem()
        Dim tela As frmMovtoVeiculo_old = Abrir(id)
        tela.TabControl1.SelectedTab = tela.TabPage2
        ' Code 2 is typed without Enter, so no collaborator is located. Add must ask for one and
        ' write no history row with an empty name.
        tela.txtCodigoColaborador.Text = "2"
        Responder(Msg("OK"))
        tela.btAdd.PerformClick()
        Respondido()
        Assert.Contains("- Colaborador", Mensagens(0))
        Assert.Equal(0L, Valor("select count(*) from veiculos.movto_veiculo_historico where id_movto_veiculo=@id and historico like 'INCLUSÃO DE COLABORADOR ()'", "@id", id))

        ' Adding with the existing row selected must not duplicate it: the trip still has only
        ' collaborator 3.
        tela.lvColaboradores.Items(0).Selected = True
        tela.btAdd.PerformClick()
        Assert.Equal(3, Valor("select id_colaborador from veiculos.movto_veiculo_det where id_movto_veiculo=@id", "@id", id))
        Assert.Equal("00003", tela.lvColaboradores.Items.Cast(Of ListViewItem)().Single().Text)
        tela.Close()
    End Sub

    <Fact>
    Sub OS_vinculada_editada_e_removida_pelo_seu_proprio_registro()
        Dim id As Integer = ViagemComMotoristaEOrdem()
        Dim tela As frmMovtoVeiculo_old = Abrir(id)
        ' Locating another order leaves the trip's own description alone.
        tela.txtDescricao.Text = "Viagem ao centro"
        tela.LocalizarOSLinkCenter(1002, 2)
        Assert.Equal("Viagem ao centro", tela.txtDescricao.Text)
        tela.Button5.PerformClick()
        ' The new link's row id shows in the second list row, after the earlier order.
        Dim vinculo As Long = Valor("select id from veiculos.movto_veiculo_os where id_movto_veiculo=@id and protocolo=1002", "@id", id)
        Assert.Equal(vinculo.ToString, tela.lvOS.Items(1).SubItems(3).Text)

        ' Editing the selected first row changes only order 1001's link. After the list reloads,
        ' 1002 is listed before 1001.
        tela.lvOS.Items(0).Selected = True
        tela.txtDescricaoOS.Text = "POSTE SUBSTITUÍDO"
        tela.Button5.PerformClick()
        Assert.Equal("POSTE SUBSTITUÍDO", Valor("select descricao from veiculos.movto_veiculo_os where id_movto_veiculo=@id and protocolo=1001", "@id", id))
        Assert.Equal({"1002", "1001"}, tela.lvOS.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text))

        ' Removal, confirmed with Yes then OK, deletes the selected 1002 link by its own row id
        ' and keeps 1001.
        tela.lvOS.Items(0).Selected = True
        Responder(Msg("Yes"), Msg("OK"))
        tela.Button4.PerformClick()
        Respondido()
        Assert.Equal(0L, Valor("select count(*) from veiculos.movto_veiculo_os where id=@v", "@v", vinculo))
        Assert.Equal(1L, Valor("select count(*) from veiculos.movto_veiculo_os where id_movto_veiculo=@id and protocolo=1001", "@id", id))
        tela.Close()
    End Sub

End Class
