' Event handlers for a vehicle movement form. The collaborator list and the order list each show
' rows stored in tables under bd_veiculos; selecting one row copies its columns into edit boxes,
' and deleting removes the rows from the database first and from the list only when that succeeds.
' Order lookups open a search form and pass it this form together with the name of LocalizarOS or
' LocalizarOSLinkCenter as a string, so those methods must keep the names and parameter lists the
' search form expects. The time buttons stamp the current clock time into their boxes.
Partial Public Class frmMovtoVeiculo_old
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Database name put in front of the os table in the link-center search and in
    ''' LocalizarOSLinkCenter's query text.
    ''' </summary>
    Dim bd_linkcenter As String

    Private Sub btDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btDel.Click
        ' One confirmation covers all selected rows. Val turns the code texts into numbers, so
        ' "12" becomes 12 and text with no leading digits becomes 0.
        If MsgBox("Deseja excluir o registro selecionado?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Exclusão") = MsgBoxResult.Yes Then
            ' Each row is deleted by the pair of movement code and collaborator code (column 0),
            ' and the history entry names the collaborator from column 1. A row whose delete fails
            ' stays in the list, and no message is shown for it.
            For Each itm As ListViewItem In lvColaboradores.SelectedItems
                'Excluir do banco
                If classMySQL.Executar("DELETE FROM " & bd_veiculos & ".`movto_veiculo_det` WHERE `id_movto_veiculo` = " & Val(txtCodigoPrincipal.Text) & " AND `id_colaborador` = " & Val(itm.SubItems(0).Text) & " ") Then
                    AddHistorico(txtCodigoPrincipal.Text, "EXCLUSÃO DE COLABORADOR (" & itm.SubItems(1).Text & ")")

                    itm.Remove()
                    MsgBox("Registro excluído com sucesso.", MsgBoxStyle.Information, "Excluído")
                End If
            Next
            ' The edit boxes are cleared after the loop whether or not any delete succeeded.
            txtCodigoPrincipalColaborador.Clear()
            txtCodigoColaborador.Clear()
            txtNomeColaborador.Clear()
        End If
    End Sub


    Private Sub txtCodigo_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCodigo.KeyDown
        ' F3 opens the movement search. Enter loads the typed code only when the box is not empty.
        If e.KeyCode = Keys.F3 Then
            PesquisarMovtoVeiculo(Me, "Localizar")
        ElseIf e.KeyCode = Keys.Enter And txtCodigo.Text.Length > 0 Then
            Localizar(txtCodigo.Text)
        End If
    End Sub

    Private Sub txtCodigo_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCodigo.KeyPress
        SomenteInteger(e.KeyChar, txtCodigo, False)
    End Sub

    Private Sub lvColaboradores_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvColaboradores.SelectedIndexChanged
        ' The boxes are filled only when exactly one row is selected. Several selected rows clear
        ' them, so they never show one row out of many. An emptied selection keeps them, as
        ' SalvarColaborador removes the row of the member it adds again and reads them after.
        If lvColaboradores.SelectedItems.Count = 1 Then
            ' Column 0 feeds both code boxes.
            txtCodigoPrincipalColaborador.Text = lvColaboradores.SelectedItems(0).SubItems(0).Text

            txtCodigoColaborador.Text = lvColaboradores.SelectedItems(0).SubItems(0).Text
            txtNomeColaborador.Text = lvColaboradores.SelectedItems(0).SubItems(1).Text
        ElseIf lvColaboradores.SelectedItems.Count > 1 Then
            txtCodigoPrincipalColaborador.Clear()

            txtCodigoColaborador.Clear()
            txtNomeColaborador.Clear()
        End If
    End Sub

    Private Sub btLimparOrdem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btLimparOrdem.Click
        txtCodigoOrdem.Clear()
        txtOrdem.Clear()
        txtSubOrdem.Clear()
        txtDescricaoOrdem.Clear()
        txtTipoOrdem.Clear()
        ' Clearing the order also hides the ODD checkbox and unchecks it.
        chkODD.Visible = False
        chkODD.Checked = False
    End Sub

    Private Sub btLimparOS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        txtProtocolo.Clear()
    End Sub

    Private Sub btPesqOS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btPesqOS.Click
        ' A non-empty link-center setting selects the link-center search. That search lists only
        ' orders with no conclusion and no cancellation date, newest first, and returns two
        ' columns, which match LocalizarOSLinkCenter's id and id_sub. Otherwise the billing
        ' database's solserv table is searched, newest request date first, and the result goes to
        ' LocalizarOS.
        If GetConfig("bd.integracao.linkcenter", , bd_veiculos) <> "" Then
            Dim pesquisa As New Apoio.UI.frmPesquisaSimples()
            pesquisa.p1FormOrigem = Me
            pesquisa.p2MetodoOrigem = "LocalizarOSLinkCenter"
            pesquisa.p3Tabela = bd_linkcenter & ".os"
            pesquisa.p4CriterioOpcional = "isnull(data_conclusao) and isnull(data_cancelamento)"
            pesquisa.p5OrdemListagem = "data desc"
            pesquisa.p6Colunas = modPesquisa.p6OS_lc
            pesquisa.p7ColunasLista = modPesquisa.p7OS_lc
            pesquisa.p8ColunasFiltro = modPesquisa.p8OS_lc
            pesquisa.p9RetornarResultado = True
            pesquisa.p11QtdeColunasRetorno = 2
            pesquisa.Show(Me)
        Else
            Dim pesquisa As New Apoio.UI.frmPesquisaSimples()
            pesquisa.p1FormOrigem = Me
            pesquisa.p2MetodoOrigem = "LocalizarOS"
            pesquisa.p3Tabela = GetConfig("bd.integracao.faturamento") & ".solserv"
            pesquisa.p4CriterioOpcional = ""
            pesquisa.p5OrdemListagem = "data_soli desc"
            pesquisa.p6Colunas = modPesquisa.p6OS
            pesquisa.p7ColunasLista = modPesquisa.p7OS
            pesquisa.p8ColunasFiltro = modPesquisa.p8OS

            pesquisa.p9RetornarResultado = True
            pesquisa.Show(Me)
        End If
    End Sub

    Private Sub txtProtocolo_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtProtocolo.KeyDown
        If e.KeyCode = Keys.F3 Then
            ' F3 does the same as the search button. Enter does not look up a typed protocol; it
            ' only tells the user to use the search.
            btPesqOS.PerformClick()
        ElseIf e.KeyCode = Keys.Enter And txtProtocolo.Text.Length > 0 Then
            MsgBox("Utilize a lupa para pesquisar.", MsgBoxStyle.Information, "Atenção")
        End If
    End Sub

    Sub LocalizarOS(ByVal id As Double)
        Dim sql As String
        ' The id is joined into the SQL text, so an id of 1234 gives "... where cod=1234".
        sql = "select protocolo,descr_serv from " & GetConfig("bd.integracao.faturamento") & ".solserv where cod=" & id


        Dim rst As New ADODB.Recordset

        ' Protocol and sub-protocol are emptied first, so when no row matches they stay empty. The
        ' description box is not cleared here, so it keeps its earlier text in that case.
        txtProtocolo.Text = ""
        txtSubProtocolo.Text = ""

        If classMySQL.Consultar(sql, rst, True) Then
            If rst.RecordCount > 0 Then
                ' The sub-protocol box gets the solserv code that was searched. The protocol comes
                ' from the found row.
                txtSubProtocolo.Text = id
                txtProtocolo.Text = rst.Fields("protocolo").Value
                txtDescricaoOS.Text = rst.Fields("descr_serv").Value.ToString
            End If
        End If

        ' Focus and full selection let the user overwrite the protocol at once.
        txtProtocolo.Select()
        txtProtocolo.SelectAll()
    End Sub

    Sub LocalizarOSLinkCenter(ByVal id As Double, ByVal id_sub As Double)
        Dim sql As String
        ' A link-center order is found by the pair id and id_sub.
        sql = "select nome from " & bd_linkcenter & ".os where id=" & id & " and id_sub=" & id_sub


        Dim rst As New ADODB.Recordset

        ' All three boxes are emptied first, so a failed lookup leaves none of them showing an old
        ' order.
        txtProtocolo.Text = ""
        txtDescricaoOS.Text = ""
        txtSubProtocolo.Text = ""

        If classMySQL.Consultar(sql, rst, True) Then
            If rst.RecordCount > 0 Then
                ' Both numbers come straight from the search result. Only the name is read from
                ' the row.
                txtSubProtocolo.Text = id_sub
                txtProtocolo.Text = id
                txtDescricaoOS.Text = rst.Fields("nome").Value.ToString
            End If
        End If

        txtProtocolo.Select()
        txtProtocolo.SelectAll()

    End Sub

    Private Sub btHoraSaida_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btHoraSaida.Click
        ' "HH:mm" is 24-hour time, so 2:05 pm is written as 14:05.
        txtHoraSaida.Text = Format(Now, "HH:mm")
    End Sub

    Private Sub btHoraChegada_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btHoraChegada.Click
        txtHoraChegada.Text = Format(Now, "HH:mm")
    End Sub

    Private Sub btImprimir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btImprimir.Click
        ImprimirMovimentoVeiculos(Me, 0, txtCodigoPrincipal.Text, Nothing, Nothing)
    End Sub

    Private Sub txtIndicativo_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtIndicativo.GotFocus
        ' Selecting all on focus makes typing replace the whole indicativo.
        txtIndicativo.SelectAll()
    End Sub

    Private Sub txtIndicativo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtIndicativo.KeyDown
        If e.KeyCode = Keys.Enter And txtIndicativo.Text.Length > 0 Then
            ' Enter loads the vehicle for the typed indicativo, and only when the box is not
            ' empty.
            LocalizarVeiculo(txtIndicativo.Text)
        End If
    End Sub

    Private Sub Button5_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button5.Click
        SalvarOS()
    End Sub

    Private Sub Button4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button4.Click
        ' One confirmation covers every selected order link. Each link that is deleted shows its
        ' own success message. The link row id stands in column 3.
        If MsgBox("Deseja excluir o registro selecionado?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Exclusão") = MsgBoxResult.Yes Then
            ' Each selected link is deleted by its own record id, so the same protocol can be
            ' linked more than once and removed one link at a time.
            For Each itm As ListViewItem In lvOS.SelectedItems
                'Excluir do banco
                If classMySQL.Executar("delete from " & bd_veiculos & ".movto_veiculo_os where id=" & Val(itm.SubItems(3).Text)) Then
                    itm.Remove()
                    MsgBox("Registro excluído com sucesso.", MsgBoxStyle.Information, "Excluído")
                End If
            Next
            ' The order boxes, including the link id, are cleared even when some deletes failed.
            txtProtocolo.Clear()
            txtSubProtocolo.Clear()
            txtCodigoMovto_OS.Clear()
            txtDescricaoOS.Clear()
        End If
    End Sub

    Private Sub lvOS_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lvOS.SelectedIndexChanged
        ' The column layout is 0 protocol, 1 sub-protocol, 2 description and 3 link record id. The
        ' boxes are filled in a different order than the columns. They are not cleared when the
        ' selection empties (Mono raises this event when SalvarOS removes the edited row, before it
        ' reads the boxes again).
        If lvOS.SelectedItems.Count = 1 Then
            txtProtocolo.Text = lvOS.SelectedItems(0).SubItems(0).Text
            txtSubProtocolo.Text = lvOS.SelectedItems(0).SubItems(1).Text
            txtCodigoMovto_OS.Text = lvOS.SelectedItems(0).SubItems(3).Text
            txtDescricaoOS.Text = lvOS.SelectedItems(0).SubItems(2).Text
        End If
    End Sub

    Private Sub btPesqColaborador_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btPesqColaborador.Click
        ' The collaborator search is given the name of LocalizarColaborador as the method to
        ' receive its result.
        PesquisarColaborador(Me, "LocalizarColaborador")
    End Sub

    Private Sub btHoraInicioMunck_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btHoraInicioMunck.Click
        ' The crane start and end times use the same 24-hour "HH:mm" stamp as departure and
        ' arrival.
        txtMunckInicio.Text = Format(Now, "HH:mm")
    End Sub

    Private Sub btHoraFimMunck_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btHoraFimMunck.Click
        txtMunckFim.Text = Format(Now, "HH:mm")
    End Sub

    Private Sub txtCodigoVeiculo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCodigoVeiculo.TextChanged

    End Sub
End Class
