Imports Apoio.UI

''' <summary>
''' The search window as the screens open it: list, filter, choose, hand the choice back.
''' </summary>
Public Class PesquisaTests

    ''' <summary>
    ''' The search window opens modeless, so the message loop is pumped before the newest open one
    ''' is taken.
    ''' </summary>
    Private Function Pesquisa() As frmPesquisaSimples
        Esperar()
        Return Application.OpenForms.OfType(Of frmPesquisaSimples)().Last()
    End Function

    <Fact>
    Sub F3_no_veiculo_filtra_pela_placa_e_Enter_preenche_a_tela()
        Dim tela As frmMovtoVeiculo = AbrirTela()
        Tecla(tela.txtCodigoVeiculo, Keys.F3)
        Dim lista As frmPesquisaSimples = Pesquisa()
        Assert.Equal(3, lista.lvLista.Items.Count)
        ' Column index 2 is the one the filter matches against. Lower-case "qwe" still finds plate
        ' QWE4R56, leaving one of the three vehicles.
        lista.cmbColuna.SelectedIndex = 2
        lista.txtFiltro.Text = "qwe"
        Assert.Equal(1, lista.lvLista.Items.Count)
        ' Enter hands the single row back: the screen gets that vehicle's code, plate and
        ' indicativo, and the list is hidden.
        Tecla(lista, Keys.Enter)
        Assert.Equal("00002", tela.txtCodigoVeiculo.Text)
        Assert.Equal("QWE4R56", tela.txtPlaca.Text)
        Assert.Equal("PK-02", tela.txtIndicativo.Text)
        Assert.False(lista.Visible)
        tela.Close()
    End Sub

    <Fact>
    Sub Ordem_de_servico_volta_com_duas_colunas_e_so_as_abertas()
        Dim tela As frmMovtoVeiculo = AbrirTela()
        tela.btPesqOS.PerformClick()
        Dim lista As frmPesquisaSimples = Pesquisa()
        ' Open orders are those with neither a conclusion nor a cancellation date, so the list
        ' must match that count.
        Dim abertas As Integer = Valor("select count(*) from os where isnull(data_conclusao) and isnull(data_cancelamento)")
        Assert.Equal(abertas, lista.lvLista.Items.Count)
        lista.txtFiltro.Text = "1002"
        lista.lvLista.Items(0).Selected = True
        Tecla(lista, Keys.Enter)
        ' The chosen row is split back into protocol 1002 and sub-protocol 2.
        Assert.Equal("1002", tela.txtProtocoloOS.Text)
        Assert.Equal("2", tela.txtSubProtocoloOS.Text)
        Assert.Equal("FALTA DE ENERGIA - CENTRO (RETORNO)", tela.txtDescricaoOS.Text)
        tela.Close()
    End Sub

    <Fact>
    Sub Filtro_sem_resultado_deixa_a_lista_vazia_e_nada_escolhe()
        Dim tela As frmMovtoVeiculo = AbrirTela()
        tela.Button1.PerformClick()
        Dim lista As frmPesquisaSimples = Pesquisa()
        ' A filter holding a quote matches nothing and must not fail. Enter on the empty list
        ' keeps the list open and fills nothing on the screen.
        lista.txtFiltro.Text = "nao existe ' nenhum"
        Assert.Empty(lista.lvLista.Items)
        Tecla(lista, Keys.Enter)
        Assert.True(lista.Visible)
        Assert.Equal("", tela.txtCodigoVeiculo.Text)
        lista.Close()
        tela.Close()
    End Sub

End Class
