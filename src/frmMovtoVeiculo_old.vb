' Edit form for one vehicle movement record. The constructor stores the schema names that prefix
' every SQL string here, the record id and the protocol pair, and works out the bounds of the
' configured month. Load fills the exit-reason combo and shows the raw id boxes only to the admin
' login. It then loads either by protocol or by id. Vehicle lookups by id or by indicativo fill
' the vehicle fields and switch the munck controls on or off. Inutilizar is public so
' frmInutilizacao can call it back after its dialog confirms.
Imports Modulos
Imports System.Drawing.Color
Imports ADODB

Partial Public Class frmMovtoVeiculo_old
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' An id of 0 means there is no existing record, so Load takes the protocol path instead of
    ''' loading by id.
    ''' </summary>
    Public Sub New(ByVal pStrBD_MelreLia As String, ByVal pStrBD_Veiculos As String, ByVal pStrBD_Vida As String, ByVal pId_Movto_Veiculo As Double, Optional pProtocolo As String = "", Optional pSub_Protocolo As String = "")
        InitializeComponent()
        bd_linkcenter = pStrBD_MelreLia
        bd_veiculos = pStrBD_Veiculos
        bd_vida = pStrBD_Vida
        mes_ano = classPrincipal.GetConfig("ano_mes", Nothing, bd_veiculos, "")
        ' ano_mes is read as "yyyyMM". For example, "202403" becomes "03/2024", then "01/03/2024",
        ' so dt_inicio is the first of that month and dt_fim its last day (31 March).
        ' Convert.ToDateTime parses with the current culture, so this relies on a day-first date
        ' format.
        str_mes_ano = Mid(mes_ano, 5, 2) + "/" + Mid(mes_ano, 1, 4)
        dt_inicio = Convert.ToDateTime("01" + "/" + str_mes_ano)
        ' Adding one month to the 1st and stepping back one day gives the true last day of any
        ' month. For example, 01/02/2024 becomes 01/03/2024, then 29/02/2024.
        dt_fim = dt_inicio.AddMonths(1).AddDays(-1)
        protocolo = pProtocolo
        sub_protocolo = pSub_Protocolo
        id_movto_veiculo = pId_Movto_Veiculo
    End Sub

    ''' <summary>
    ''' txtCodigo inside grpLancto is left out of the loop, so it keeps whatever Enabled state it
    ''' already has while everything else is locked or unlocked.
    ''' </summary>
    Private Sub BloquearCampos(pBloquear As Boolean)

        btSalvar.Enabled = Not pBloquear
        btInutilizar.Enabled = Not pBloquear

        For Each oControl As Control In grpLancto.Controls
            If oControl.Name <> "txtCodigo" Then
                oControl.Enabled = Not pBloquear
            End If
        Next

        For Each oControl As Control In grpColaborador.Controls
            oControl.Enabled = Not pBloquear
        Next

    End Sub

    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click
        Me.Close()
    End Sub

    Private Sub btNovo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btNovo.Click
        ' The form is cleared first, then unlocked, so the new record starts from empty, editable
        ' fields.
        classPrincipal.LimparForm(Me)
        DestravarCampos(True)
        BloquearCampos(False)
        lblImageStatus.Image = il.Images("add.png")
        lblStatus.Text = "Editável"
        chkODD.Checked = False
        chkODD.Visible = False
    End Sub

    Private Sub CarregarComboMotivo()

        ' Each entry is written as the id padded to three digits, a dash, then the description.
        ' For example, id 7 gives "007 - ...". Any code that reads the selected item relies on
        ' this prefix.
        Dim strSQL = "select id,descricao from " & bd_veiculos & ".motivo_saida order by id"
        Dim rst As New ADODB.Recordset

        ' The list is cleared before querying, so the refresh button never adds duplicates. If the
        ' query fails, the combo is left empty.
        cmbMotivoSaida.Items.Clear()

        If Modulos.classMySQL.Consultar(strSQL, rst, True, True) Then
            If rst.RecordCount > 0 Then
                While Not rst.EOF
                    cmbMotivoSaida.Items.Add(Format(rst.Fields("id").Value, "000") & " - " & rst.Fields("descricao").Value)
                    rst.MoveNext()
                End While
            End If
        End If
    End Sub

    Private Sub frmMovtoVeiculo_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' The check runs only when a record is loaded, and only the description is compared
        ' against gDescricao. Yes saves. No writes a history entry instead. The close is not
        ' cancelled in either case.
        If txtCodigoPrincipal.Text.Length > 0 Then
            If gDescricao <> txtDescricao.Text Then
                If MsgBox("O campo Descrição sofreu alterações mas o registro não foi salvo." & vbCrLf & vbCrLf & "Deseja salvar antes de sair?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Atenção") = MsgBoxResult.Yes Then
                    Salvar(False)
                Else
                    AddHistorico(CDbl(txtCodigoPrincipal.Text), "CAMPO DESCRIÇÃO SOFREU ALTERAÇÕES, USUÁRIO FECHOU SEM SALVAR")
                End If
            End If
        End If
    End Sub

    Private Sub frmMovtoVeiculo_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        If (e.KeyCode = Keys.Escape) Then
            ' SuppressKeyPress stops Esc from also reaching the focused control before the form
            ' closes.
            e.SuppressKeyPress = True
            Me.Close()
        End If
    End Sub

    Private Sub btInutilizar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btInutilizar.Click
        If txtCodigoPrincipal.Text <> "" Then
            If MsgBox("Deseja Inutilizar o documento selecionado?" & vbCrLf & vbCrLf & "Atenção: Esse processo é irreversível.", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Inutilizar Documento") = MsgBoxResult.Yes Then
                ' The confirmation dialog is given this form and the method name "Inutilizar", so
                ' it can call back into the public Inutilizar below. "V" is passed as the document
                ' type.
                Dim oInut As New frmInutilizacao
                oInut.id_docto = CDbl(txtCodigoPrincipal.Text)
                oInut.form_origem = Me
                oInut.tipo_docto = "V"
                oInut.metodo_origem = "Inutilizar"
                oInut.ShowDialog(Me)
            End If
        End If
    End Sub

    Public Sub Inutilizar()

        Dim id_movto_veiculo As Double
        Dim strSQLAuxVeiculo As String = ""

        ' The id is read into a local before LimparForm clears txtCodigoPrincipal, so the history
        ' call at the end still has it. The local hides the field of the same name.
        id_movto_veiculo = CDbl(txtCodigoPrincipal.Text)

        ' The trace is written before the update, whether or not the update succeeds.
        classPrincipal.GravaRastreamento("Movto de Veículos N.º " & Format(id_movto_veiculo, "00000") & " inutilizado.")

        strSQLAuxVeiculo = "UPDATE " & bd_veiculos & ".`movto_veiculo` SET "
        ' Cancelling keeps the row and stamps today's date into data_cancelamento.
        strSQLAuxVeiculo = strSQLAuxVeiculo & "`data_cancelamento` = '" & Format(Now, "yyyy-MM-dd") & "' "
        strSQLAuxVeiculo = strSQLAuxVeiculo & "WHERE `id` = " & id_movto_veiculo & " "

        If classMySQL.Executar(strSQLAuxVeiculo, True, True, 0) Then

            ' The form is cleared only when the update succeeded.
            classPrincipal.LimparForm(Me)

        End If

        ' The history entry is added whether or not the update succeeded.
        AddHistorico(id_movto_veiculo, "INUTILIZADO/CANCELADO")

    End Sub

    Private Sub frmMovtoVeiculo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        CarregarComboMotivo()

        ' The internal id boxes are shown only to the "admin" login.
        Me.txtCodigoPrincipal.Visible = (classPrincipal.usuario.login = "admin")
        Me.txtCodigoPrincipalColaborador.Visible = (classPrincipal.usuario.login = "admin")
        Me.txtCodigoMovto_OS.Visible = (classPrincipal.usuario.login = "admin")

        txtProtocolo.Text = protocolo
        txtSubProtocolo.Text = sub_protocolo

        If id_movto_veiculo = 0 Then
            ' Val turns a blank or non-numeric protocol into 0 instead of raising an error.
            LocalizarOSLinkCenter(Val(protocolo), Val(sub_protocolo))
        Else
            Me.Localizar(id_movto_veiculo)
        End If

    End Sub

    Private Sub txtCodigoVeiculo_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCodigoVeiculo.GotFocus
        txtCodigoVeiculo.SelectAll()
    End Sub

    Private Sub txtCodigoVeiculo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCodigoVeiculo.KeyDown
        If e.KeyCode = Keys.F3 Then
            ' F3 opens the vehicle search and passes it the name of the lookup method to call with
            ' the chosen id.
            PesquisarVeiculo(Me, "LocalizarVeiculoID")
        ElseIf e.KeyCode = Keys.Enter And txtCodigoVeiculo.Text.Length > 0 Then
            LocalizarVeiculoID(Convert.ToDouble(txtCodigoVeiculo.Text))
        End If
    End Sub

    Sub LocalizarVeiculoID(ByVal id As Double)

        Dim strSQL As String
        Dim rst As New ADODB.Recordset

        ' The vehicle fields are cleared before the query, so an unknown id leaves them empty.
        ' txtKmSaida is not cleared and keeps its previous value when nothing is found.
        strSQL = "select indicativo,placa,descricao,km,munck from " & bd_veiculos & ".veiculo where id=" & id
        txtCodigoVeiculo.Text = ""
        txtDescricaoVeiculo.Text = ""
        txtPlaca.Text = ""
        txtIndicativo.Text = ""

        If classMySQL.Consultar(strSQL, rst, True, True) Then
            If rst.RecordCount > 0 Then
                ' The id is shown zero-padded to five digits. For example, 42 becomes "00042".
                txtCodigoVeiculo.Text = id.ToString.PadLeft(5, "0")
                txtIndicativo.Text = rst.Fields("indicativo").Value & ""
                txtDescricaoVeiculo.Text = rst.Fields("descricao").Value & ""
                txtPlaca.Text = rst.Fields("placa").Value & ""
                txtKmSaida.Text = rst.Fields("km").Value
                ' Only munck = 1 enables the munck start and end times. Any other value disables
                ' them and clears them, so no stale times stay on the form.
                If rst.Fields("munck").Value = 1 Then
                    txtMunckInicio.Enabled = True
                    btHoraInicioMunck.Enabled = True
                    txtMunckFim.Enabled = True
                    btHoraFimMunck.Enabled = True
                Else
                    txtMunckInicio.Enabled = False
                    btHoraInicioMunck.Enabled = False
                    txtMunckFim.Enabled = False
                    btHoraFimMunck.Enabled = False
                    txtMunckFim.Clear()
                    txtMunckInicio.Clear()
                End If
            End If
        End If

        ' Focus returns to the code box with its text selected, so the next entry overwrites it.
        txtCodigoVeiculo.Select()
        txtCodigoVeiculo.SelectAll()

    End Sub

    Sub LocalizarVeiculo(ByVal indicativo As String)

        Dim strSQL As String
        Dim rst As New ADODB.Recordset

        ' A null indicativo becomes an empty string. Backslashes and single quotes are doubled
        ' before the value is placed inside the quoted SQL literal.
        strSQL = "select id,placa,descricao,km,munck from " & bd_veiculos & ".veiculo where indicativo='" & If(indicativo, "").Replace("\", "\\").Replace("'", "''") & "'"
        txtCodigoVeiculo.Text = ""
        txtDescricaoVeiculo.Text = ""
        txtPlaca.Text = ""

        If classMySQL.Consultar(strSQL, rst, True, True) Then
            If rst.RecordCount > 0 Then
                ' The first matching row is used. Unlike the id lookup, txtIndicativo is not
                ' cleared, so the typed value stays.
                txtCodigoVeiculo.Text = rst.Fields("id").Value.ToString.PadLeft(5, "0")
                txtDescricaoVeiculo.Text = rst.Fields("descricao").Value & ""
                txtPlaca.Text = rst.Fields("placa").Value & ""
                txtKmSaida.Text = rst.Fields("km").Value
                If rst.Fields("munck").Value = 1 Then
                    txtMunckInicio.Enabled = True
                    btHoraInicioMunck.Enabled = True
                    txtMunckFim.Enabled = True
                    btHoraFimMunck.Enabled = True
                Else
                    txtMunckInicio.Enabled = False
                    btHoraInicioMunck.Enabled = False
                    txtMunckFim.Enabled = False
                    btHoraFimMunck.Enabled = False
                    txtMunckFim.Clear()
                    txtMunckInicio.Clear()
                End If

                ' The km and munck handling matches LocalizarVeiculoID, but only this path goes on
                ' to call VerificaEquipe.
                VerificaEquipe()


            End If
        End If

        txtIndicativo.Select()
        txtIndicativo.SelectAll()

    End Sub

    Private Sub VerificaEquipe()

        Dim strSQL As String = "select * from " & bd_veiculos & ".equipe e, " & bd_veiculos & ".equipe_det d where e.id=d.id_equipe"
    End Sub

    Private Sub txtCodigoVeiculo_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCodigoVeiculo.KeyPress
        classPrincipal.SomenteInteger(e.KeyChar, txtCodigoVeiculo, False)
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        ' Does the same as pressing F3 in the vehicle code box.
        PesquisarVeiculo(Me, "LocalizarVeiculoID")

    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' Clears the form without changing which controls are locked.
        classPrincipal.LimparForm(Me)
    End Sub

    Private Sub btAtualizaMotivoSaida_Click(sender As Object, e As EventArgs) Handles btAtualizaMotivoSaida.Click
        ' Reloads the exit reasons from the database, so reasons added elsewhere appear without
        ' reopening the form.
        CarregarComboMotivo()
    End Sub

End Class
