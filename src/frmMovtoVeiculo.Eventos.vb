Imports Modulos.classPrincipal
Imports Modulos.classMySQL

Partial Public Class frmMovtoVeiculo
    Inherits System.Windows.Forms.Form

#Region "Movimentação"

    ''' <summary>
    ''' F3 opens the trip search, which calls back Localizar. Enter loads the typed code, and only
    ''' when the box has text.
    ''' </summary>
    Private Sub txtCodigo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCodigo.KeyDown
        If e.KeyCode = Keys.F3 Then
            PesquisarMovtoVeiculo(Me, "Localizar")
        ElseIf e.KeyCode = Keys.Enter And txtCodigo.Text.Length > 0 Then
            Localizar(txtCodigo.Text)
        End If
    End Sub

    Private Sub txtCodigo_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCodigo.KeyPress
        ' Only digits reach the box, so its text converts to the Double that Localizar expects.
        SomenteInteger(e.KeyChar, txtCodigo)
    End Sub

    Private Sub btPesquisar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btPesquisar.Click
        PesquisarMovtoVeiculo(Me, "Localizar")
    End Sub

    Private Sub btImprimir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btImprimir.Click
        ' Printing uses txtCodigoPrincipal, which Localizar fills. DestravarCampos(False) disables
        ' this button for cancelled trips.
        ImprimirMovimentoVeiculos(Me, 0, txtCodigoPrincipal.Text, Nothing, Nothing)
    End Sub

    Private Sub txtIndicativo_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtIndicativo.GotFocus
        txtIndicativo.SelectAll()
    End Sub

    Private Sub txtIndicativo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtIndicativo.KeyDown
        If e.KeyCode = Keys.Enter And txtIndicativo.Text.Length > 0 Then
            LocalizarVeiculo(txtIndicativo.Text)
        End If
    End Sub

    ''' <summary>
    ''' Leaves the same state LocalizarOrdem leaves when no order is found: empty fields and a
    ''' hidden, unchecked ODD box.
    ''' </summary>
    Private Sub btLimparOrdem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btLimparOrdem.Click
        txtCodigoOrdem.Clear()
        txtOrdem.Clear()
        txtSubOrdem.Clear()
        txtDescricaoOrdem.Clear()
        txtTipoOrdem.Clear()
        chkODD.Visible = False
        chkODD.Checked = False
    End Sub

#End Region

#Region "Horários"

    ''' <summary>
    ''' Each clock button writes the current time as HH:mm, e.g. 14:05.
    ''' </summary>
    Private Sub btHoraSaida_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btHoraSaida.Click
        txtHoraSaida.Text = Format(Now, "HH:mm")
    End Sub

    Private Sub btHoraChegada_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btHoraChegada.Click
        txtHoraChegada.Text = Format(Now, "HH:mm")
    End Sub

    Private Sub btHoraInicioMunck_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btHoraInicioMunck.Click
        txtMunckInicio.Text = Format(Now, "HH:mm")
    End Sub

    Private Sub btHoraFimMunck_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btHoraFimMunck.Click
        txtMunckFim.Text = Format(Now, "HH:mm")
    End Sub

    Private Sub txtHoraChegada_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtHoraChegada.GotFocus
        txtHoraChegada.SelectAll()
    End Sub

    Private Sub txtKmChegada_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtKmChegada.GotFocus
        txtKmChegada.SelectAll()
    End Sub

#End Region

#Region "Colaboradores"

    Private Sub btPesqColaborador_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btPesqColaborador.Click
        ' The search returns the chosen id to LocalizarColaborador.
        PesquisarColaborador(Me, "LocalizarColaborador")
    End Sub

    Private Sub lvColaboradores_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvColaboradores.SelectedIndexChanged
        ' Only one selected row fills the fields; several clear them. An emptied selection keeps
        ' them, as SalvarColaborador removes the row of the driver it adds again and reads them
        ' after.
        If lvColaboradores.SelectedItems.Count = 1 Then
            ' Both code fields take column 0, the zero-padded id written by
            ' LocalizarDetMovtoVeiculo, e.g. "00042".
            txtCodigoPrincipalColaborador.Text = lvColaboradores.SelectedItems(0).SubItems(0).Text
            txtCodigoColaborador.Text = lvColaboradores.SelectedItems(0).SubItems(0).Text
            txtNomeColaborador.Text = lvColaboradores.SelectedItems(0).SubItems(1).Text
        ElseIf lvColaboradores.SelectedItems.Count > 1 Then
            txtCodigoPrincipalColaborador.Clear()
            txtCodigoColaborador.Clear()
            txtNomeColaborador.Clear()
        End If
    End Sub

    ''' <summary>
    ''' Runs one delete per selected row, keyed by the trip and staff id.
    ''' </summary>
    Private Sub btDel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btDel.Click
        If MsgBox("Deseja excluir o registro selecionado?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Exclusão") = MsgBoxResult.Yes Then
            For Each itm As ListViewItem In lvColaboradores.SelectedItems
                Dim sSQL As String = "DELETE FROM " & strBD_Veiculos & ".`movto_veiculo_det` WHERE `id_movto_veiculo` = " & NumeroSQL(txtCodigoPrincipal.Text) & " AND `id_colaborador` = " & NumeroSQL(itm.SubItems(0).Text) & " "
                Dim qtdeRegistros As Integer
                ' The history entry and the row's removal happen only when the delete succeeds. On
                ' failure Executar has already shown the error and the row stays.
                If Executar(sSQL, True, True, qtdeRegistros) Then
                    AddHistorico(txtCodigoPrincipal.Text, "EXCLUSÃO DE COLABORADOR (" & itm.SubItems(1).Text & ")")
                    itm.Remove()
                End If
            Next
            ' The fields are cleared after the loop, whether or not the deletes succeeded.
            txtCodigoPrincipalColaborador.Clear()
            txtCodigoColaborador.Clear()
            txtNomeColaborador.Clear()
        End If
    End Sub

#End Region

#Region "Ordens de serviço"

    ''' <summary>
    ''' The search calls this with its two returned columns, id and id_sub.
    ''' </summary>
    Sub LocalizarOSLinkCenter(ByVal id As Double, ByVal id_sub As Double)
        Dim sSQL As String
        Dim rs As New ADODB.Recordset

        ' The os table has no database prefix, so it is read from the connection's default
        ' database.
        sSQL = "select nome from os where id=" & id & " and id_sub=" & id_sub

        ' The fields are cleared first, so an order that is not found leaves them empty, and focus
        ' returns to the protocol box either way.
        txtProtocoloOS.Text = ""
        txtSubProtocoloOS.Text = ""
        txtDescricaoOS.Text = ""

        If Consultar(sSQL, rs) Then
            If rs.RecordCount > 0 Then
                txtProtocoloOS.Text = id
                txtSubProtocoloOS.Text = id_sub
                txtDescricaoOS.Text = rs("nome").Value.ToString
            End If
        End If

        txtProtocoloOS.Select()
        txtProtocoloOS.SelectAll()
    End Sub

    Private Sub btPesqOS_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btPesqOS.Click
        ' Open orders only: no conclusion and no cancellation date. The id and id_sub columns go
        ' back to LocalizarOSLinkCenter.
        Dim pesquisa As New Apoio.UI.frmPesquisaSimples
        pesquisa.p1FormOrigem = Me
        pesquisa.p2MetodoOrigem = "LocalizarOSLinkCenter"
        pesquisa.p3Tabela = "os"
        pesquisa.p4CriterioOpcional = "isnull(data_conclusao) and isnull(data_cancelamento)"
        pesquisa.p5OrdemListagem = "data desc"
        pesquisa.p6Colunas = p6OS_lc
        pesquisa.p7ColunasLista = p7OS_lc
        pesquisa.p8ColunasFiltro = p8OS_lc
        pesquisa.p9RetornarResultado = True
        pesquisa.p11QtdeColunasRetorno = 2
        ' Show is not modal: this returns at once, and the fields fill later when the search calls
        ' LocalizarOSLinkCenter.
        pesquisa.Show(Me)
    End Sub

    Private Sub txtProtocoloOS_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtProtocoloOS.KeyDown
        If e.KeyCode = Keys.F3 Then
            ' F3 acts like the magnifier button. Enter with typed text only shows a hint; a typed
            ' protocol is never looked up directly.
            btPesqOS.PerformClick()
        ElseIf e.KeyCode = Keys.Enter And txtProtocoloOS.Text.Length > 0 Then
            MsgBox("Utilize a lupa para pesquisar.", MsgBoxStyle.Information, "Atenção")
        End If
    End Sub

    Private Sub Button5_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button5.Click
        SalvarOS()
    End Sub

    Private Sub lvOS_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvOS.SelectedIndexChanged
        ' Columns: 0 link row id, 1 protocolo, 2 descrição, 3 sub_protocolo. The fields are not
        ' cleared when the selection empties (Mono raises this event when SalvarOS removes the edited
        ' row, before it reads the fields again).
        If lvOS.SelectedItems.Count = 1 Then
            txtCodigoMovto_OS.Text = lvOS.SelectedItems(0).SubItems(0).Text
            txtProtocoloOS.Text = lvOS.SelectedItems(0).SubItems(1).Text
            txtDescricaoOS.Text = lvOS.SelectedItems(0).SubItems(2).Text
            txtSubProtocoloOS.Text = lvOS.SelectedItems(0).SubItems(3).Text
        End If
    End Sub

    Private Sub Button4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button4.Click
        If MsgBox("Deseja excluir o registro selecionado?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Exclusão") = MsgBoxResult.Yes Then
            For Each itm As ListViewItem In lvOS.SelectedItems
                Dim qtdeRegistros As Integer
                ' Each selected row is deleted by its link row id in column 0, one statement per
                ' row. The row leaves the list only on success.
                If Executar("delete from " & strBD_Veiculos & ".movto_veiculo_os where id=" & NumeroSQL(itm.SubItems(0).Text), True, True, qtdeRegistros) Then
                    itm.Remove()
                End If
            Next
            ' The fields are cleared whatever the delete results were.
            txtCodigoMovto_OS.Clear()
            txtProtocoloOS.Clear()
            txtDescricaoOS.Clear()
            txtSubProtocoloOS.Clear()
        End If
    End Sub

    Private Sub lvOS_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvOS.DoubleClick
        If lvOS.SelectedItems.Count = 1 Then
            ' Passes the protocol (column 1) and sub-protocol (column 3), the vehicle database,
            ' and the "bd.integracao.linkcenter" setting read from that database's configuracao
            ' table, or "" when it is absent. The dialog is modal.
            Dim info As New frmMovtoVeiculoInfo(lvOS.SelectedItems(0).SubItems(1).Text, lvOS.SelectedItems(0).SubItems(3).Text,
                                                strBD_Veiculos, GetConfig("bd.integracao.linkcenter", Nothing, strBD_Veiculos, ""))
            info.ShowDialog(Me)
        End If
    End Sub

#End Region

End Class
