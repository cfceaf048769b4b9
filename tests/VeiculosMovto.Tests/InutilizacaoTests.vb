''' <summary>
''' Voiding a trip through the toolbar's "Inutilizar" and the void dialog.
''' </summary>
Public Class InutilizacaoTests

    <Fact>
    Sub Inutilizar_com_motivo_cancela_a_viagem_e_trava_ao_reabrir()
        Dim tela As frmMovtoVeiculo = AbrirTela()
        Dim id As Integer = SalvarViagem(tela)
        ' Steps are queued before the click because a timer answers them while the click's modal
        ' windows are open. The first step answers Yes to the confirmation box. The second acts on
        ' the void dialog: it checks that the dialog shows the trip's number padded to five digits
        ' (id 42 reads "N.º 00042"), types a reason and confirms.
        Responder(Msg("Yes"), Em(Of frmInutilizacao)(Sub(f)
                                                          Assert.Contains("N.º " & Format(id, "00000"), f.lblDocumento.Text)
                                                          f.txtMotivo.Text = "Lançado em duplicidade"
                                                          f.btConfirmar.PerformClick()
                                                      End Sub))
        tela.btInutilizar.PerformClick()
        ' Fails if any queued step was never used, such as a dialog that did not open.
        Respondido()
        Assert.False(IsDBNull(Valor("select data_cancelamento from veiculos.movto_veiculo where id=@id", "@id", id)))
        Assert.Equal(1L, Valor("select count(*) from veiculos.movto_veiculo_historico where id_movto_veiculo=@id and historico='INUTILIZADO/CANCELADO'", "@id", id))
        ' The LIKE pattern needs the padded number before the reason, e.g. "%00042%Lançado em
        ' duplicidade".
        Assert.Equal(1L, Valor("select count(*) from rastreamento where texto like @texto", "@texto", "%" & Format(id, "00000") & "%Lançado em duplicidade"))

        ' Localizar reloads the trip from the database, so the status and the locked entry group
        ' must come from the stored cancellation, not from the screen's state.
        tela.Localizar(id)
        Assert.Equal("Inutilizado", tela.lblStatus.Text)
        Assert.False(tela.grpLancto.Enabled)
        tela.Close()
    End Sub

    <Fact>
    Sub Motivo_vazio_e_recusado_e_cancelar_nada_inutiliza()
        Dim tela As frmMovtoVeiculo = AbrirTela()
        Dim id As Integer = SalvarViagem(tela)
        Dim motivoVazioFicouAberto As Boolean
        ' With an empty reason the dialog shows a box and stays open. The second Em step finds the
        ' dialog still visible and cancels it.
        Responder(Msg("Yes"),
                  Em(Of frmInutilizacao)(Sub(f) f.btConfirmar.PerformClick()),
                  Msg("OK"),
                  Em(Of frmInutilizacao)(Sub(f)
                                             motivoVazioFicouAberto = f.Visible
                                             f.btCancelar.PerformClick()
                                         End Sub))
        tela.btInutilizar.PerformClick()
        Respondido()
        ' Index 1 because the confirmation question is recorded first in Mensagens.
        Assert.Equal("Informe o motivo da inutilização.", Mensagens(1))
        Assert.True(motivoVazioFicouAberto)
        Assert.True(IsDBNull(Valor("select data_cancelamento from veiculos.movto_veiculo where id=@id", "@id", id)))
        Assert.Equal(Format(id, "00000"), tela.txtCodigoPrincipal.Text)
        tela.Close()
    End Sub

End Class
