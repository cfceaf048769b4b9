Imports System.Drawing.Printing

''' <summary>
''' Printing a trip from the toolbar's "Imprimir".
''' </summary>
Public Class ImpressaoTests

    <Fact>
    Sub Imprimir_mostra_a_viagem_com_veiculo_e_motoristas()
        Dim tela As frmMovtoVeiculo = AbrirTela()
        Dim id As Integer = SalvarViagem(tela)
        ' A collaborator is added on the second tab so the detail query returns a row for the
        ' page.
        tela.TabControl1.SelectedTab = tela.TabPage2
        tela.LocalizarColaborador(1)
        tela.btAdd.PerformClick()
        Dim documento As PrintDocument = Nothing
        ' The answer is registered before the click because ShowDialog blocks; it keeps the
        ' document and closes the preview so PerformClick can return.
        Responder(Em(Of PrintPreviewDialog)(Sub(f)
                                                 documento = f.Document
                                                 f.Close()
                                             End Sub))
        tela.btImprimir.PerformClick()
        Respondido()
        Assert.Equal("Movto de Veículos N.º " & Format(id, "00000"), documento.DocumentName)
        ' The shared list keeps the page's lines after the preview closes.
        Dim pagina As String = String.Join(vbNewLine, linhasImpressao)
        Assert.Contains("QWE4R56", pagina)
        Assert.Contains("JOÃO DA SILVA", pagina)
        ' "08:00" checks the HH:mm formatting done by Hora.
        Assert.Contains("Saída: 08:00", pagina)
        tela.Close()
    End Sub

    <Fact>
    Sub Imprimir_sem_viagem_avisa_e_nada_mostra()
        Dim tela As frmMovtoVeiculo = AbrirTela()
        ' With no trip saved, the only answer needed is OK on the warning box.
        Responder(Msg("OK"))
        tela.btImprimir.PerformClick()
        Respondido()
        Assert.Equal("Nenhuma movimentação de veículo encontrada para impressão.", Mensagens(0))
        Assert.Empty(linhasImpressao)
        tela.Close()
    End Sub

End Class
