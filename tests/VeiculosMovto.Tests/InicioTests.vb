''' <summary>
''' The start and the shared rules the screens rest on (classMySQL, classPrincipal).
''' </summary>
Public Class InicioTests

    <Fact>
    Sub Inicio_abre_a_tela_com_os_motivos_do_banco()
        Dim tela As frmMovtoVeiculo = AbrirTela()
        Assert.Equal("admin", usuario.login)
        ' The combo count is compared with the table's own count, so every motivo_saida row must
        ' be loaded.
        Assert.Equal(CInt(Valor("select count(*) from veiculos.motivo_saida")), tela.cmbMotivoSaida.Items.Count)
        Assert.Equal("001 - ATENDIMENTO EMERGENCIAL", tela.cmbMotivoSaida.Items(0))
        tela.Close()
    End Sub

    <Fact>
    Sub Executar_com_erro_avisa_e_devolve_falso()
        ' The screen is opened only to run the start-up connection and then closed.
        AbrirTela().Close()
        Dim qtde As Integer = -1
        Responder(Msg("OK"))
        ' A failing statement returns False and shows a message that includes the table name.
        Assert.False(classMySQL.Executar("update tabela_que_nao_existe set x=1", True, True, qtde))
        Respondido()
        Assert.Contains("tabela_que_nao_existe", Mensagens(0))
        ' The update changes no value, yet qtde receives 2, the number of rows matched by id<=2.
        Assert.True(classMySQL.Executar("update veiculos.motivo_saida set descricao=descricao where id<=2", True, True, qtde))
        Assert.Equal(2, qtde)
    End Sub

    <Fact>
    Sub GetConfig_le_o_banco_informado_ou_devolve_o_padrao()
        AbrirTela().Close()
        ' When the parameter is found, the "x" default is ignored.
        Assert.Equal("vida", GetConfig("bd.integracao.vida", Nothing, "veiculos", "x"))
        Assert.Equal("almox", GetConfig("bd.integracao.almox"))
        ' A parameter that does not exist returns the given default.
        Assert.Equal("padrao", GetConfig("parametro.inexistente", Nothing, "veiculos", "padrao"))
    End Sub

    <Fact>
    Sub TestarCampos_nomeia_os_campos_vazios()
        Dim tela As frmMovtoVeiculo = AbrirTela()
        ' The message names the empty fields by their captions, not by their control names.
        Dim mensagem As String = TestarCampos(New Control() {tela.txtCodigoVeiculo, tela.cmbMotivoSaida})
        Assert.Contains("Código do Veículo", mensagem)
        Assert.Contains("Motivo da Saída", mensagem)
        tela.txtCodigoVeiculo.Text = "00001"
        tela.cmbMotivoSaida.SelectedIndex = 0
        ' Once both fields are filled, the result is an empty string.
        Assert.Equal("", TestarCampos(New Control() {tela.txtCodigoVeiculo, tela.cmbMotivoSaida}))
        tela.Close()
    End Sub

    <Fact>
    Sub LimparForm_limpa_os_campos_e_mantem_os_itens_dos_combos()
        Dim tela As frmMovtoVeiculo = AbrirTela()
        tela.LocalizarVeiculoID(1)
        tela.cmbMotivoSaida.SelectedIndex = 1
        tela.chkODD.Checked = True
        tela.lvColaboradores.Items.Add("00001")
        tela.txtData.Value = Today.AddDays(-3)
        ' Before this call the combo has a selection, the box is checked, the list has a row and
        ' the date is three days back.
        LimparForm(tela)
        Assert.Equal("", tela.txtPlaca.Text)
        Assert.Equal(-1, tela.cmbMotivoSaida.SelectedIndex)
        ' The selection is cleared, but the three items loaded from the table remain.
        Assert.Equal(3, tela.cmbMotivoSaida.Items.Count)
        Assert.False(tela.chkODD.Checked)
        Assert.Empty(tela.lvColaboradores.Items)
        Assert.Equal(Today, tela.txtData.Value.Date)
        tela.Close()
    End Sub

    <Fact>
    Sub SomenteInteger_deixa_passar_so_digitos_e_controle()
        Dim caixa As New TextBox
        ' The keys are a digit, backspace (a control character), a letter and a comma.
        For Each tecla As Char In {"7"c, ChrW(8), "a"c, ","c}
            Dim original As Char = tecla
            SomenteInteger(tecla, caixa)
            ' Since tecla changes after the call, a rejected key comes back as ChrW(0) and an
            ' accepted key comes back unchanged.
            Assert.Equal(If(Char.IsDigit(original) Or Char.IsControl(original), original, ChrW(0)), tecla)
        Next
    End Sub

End Class
