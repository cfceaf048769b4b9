' Drives a vehicle-movement entry form whose constructor derives the current month range from the
' "ano_mes" setting and keeps the protocol pair it was given. On load it fills the exit-reason
' combo, shows the internal id boxes only to the "admin" login, and loads the linked record
' through LocalizarOSLinkCenter when a positive protocol was passed. Vehicle lookups by id or by
' indicativo fill the vehicle fields and starting km, and enable the munck time inputs only for
' vehicles whose munck flag is 1. Voiding goes through frmInutilizacao, which receives this form
' and the method name "Inutilizar". On close, an unsaved change to the description is either saved
' or logged to the history.
Imports Modulos.classPrincipal
Imports Modulos.classMySQL

Imports System.Windows.Forms
Imports System.Drawing.Printing

Partial Public Class frmMovtoVeiculo
    Inherits System.Windows.Forms.Form

    Sub New(ByVal pProtocolo As Double, ByVal pSub_Protocolo As Double)

        tipo_pesquisa = 0
        gDescricao = ""
        ' mes_ano is read as yyyyMM: Mid(5,2) takes the month and Mid(1,4) the year, so a value
        ' ending in 03 becomes "03/" followed by its year.
        mes_ano = GetConfig("ano_mes", Nothing, strBD_Veiculos, "")
        str_mes_ano = Mid(mes_ano, 5, 2) & "/" & Mid(mes_ano, 1, 4)
        ' Convert.ToDateTime uses the current culture, so "01/MM/yyyy" is read as the first of the
        ' month only under a day-first culture.
        dt_inicio = Convert.ToDateTime("01/" & str_mes_ano)
        ' The last day of the month is one month ahead minus one day, so a start on the 1st of a
        ' 30-day month ends on the 30th.
        dt_fim = dt_inicio.AddMonths(1).AddDays(-1)
        ' Both protocol fields are zeroed before InitializeComponent and get the caller's values
        ' only afterwards.
        protocolo = 0
        sub_protocolo = 0

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        protocolo = pProtocolo
        sub_protocolo = pSub_Protocolo


    End Sub


    ''' <summary>
    ''' Controls is not recursive, so only direct children of grpLancto and grpColaborador are
    ''' toggled; txtCodigo stays enabled so a record can still be looked up while the rest is
    ''' locked.
    ''' </summary>
    Private Sub BloquearCampos(ByVal pBloquear As Boolean)
        btSalvar.Enabled = Not pBloquear
        btInutilizar.Enabled = Not pBloquear
        For Each itm As Control In grpLancto.Controls
            If itm.Name <> "txtCodigo" Then
                itm.Enabled = Not pBloquear
            End If
        Next

        For Each itm As Control In grpColaborador.Controls
            itm.Enabled = Not pBloquear
        Next

    End Sub

    Private Sub ToolStripButton1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Order matters: the form is cleared first, then unlocked, then the status icon, text and ODD
    ''' checkbox are reset for a new entry.
    ''' </summary>
    Private Sub btNovo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btNovo.Click
        LimparForm(Me)
        DestravarCampos(True)
        BloquearCampos(False)

        ' The add.png image of il is the icon for the editable state, paired with the status text
        ' below.
        lblImageStatus.Image = il.Images("add.png")
        lblStatus.Text = "Editável"
        chkODD.Checked = False
        chkODD.Visible = False
    End Sub
    ''' <summary>
    ''' Each item reads as the id padded to three digits, then " - " and the description, e.g. id 7
    ''' becomes "007 - ...". The list is cleared before querying, so a failed query leaves it empty.
    ''' </summary>
    Private Sub CarregarComboMotivo()
        Dim sSQL As String

        sSQL = "select id,descricao from " & strBD_Veiculos & ".motivo_saida order by id"
        Dim rst As New ADODB.Recordset

        cmbMotivoSaida.Items.Clear()
        If Consultar(sSQL, rst) Then
            If rst.RecordCount > 0 Then
                Do While Not rst.EOF
                    cmbMotivoSaida.Items.Add(Format(rst.Fields("id").Value, "000") & " - " & rst.Fields("descricao").Value)
                    rst.MoveNext()
                Loop
            End If
            rst.Close()
        End If

    End Sub
    ''' <summary>
    ''' Runs only when a record is loaded, and compares the description with gDescricao. Closing is
    ''' never cancelled: Yes saves with Salvar(False), No writes a history entry.
    ''' </summary>
    Private Sub frmMovtoVeiculo_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        If txtCodigoPrincipal.Text.Length > 0 Then
            If gDescricao <> txtDescricao.Text Then
                If MsgBox("O campo Descrição sofreu alterações mas o registro não foi salvo." & vbNewLine & vbNewLine & _
                          "Deseja salvar antes de sair?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Atenção") = MsgBoxResult.Yes Then
                    Salvar(False)
                Else
                    AddHistorico(txtCodigoPrincipal.Text, "CAMPO DESCRIÇÃO SOFREU ALTERAÇÕES, USUÁRIO FECHOU SEM SALVAR")
                End If
            End If
        End If


    End Sub

    Private Sub frmMovtoVeiculo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            ' SuppressKeyPress stops Escape from also reaching the focused control before the form
            ' closes.
            e.SuppressKeyPress = True
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Needs a loaded document. The void itself is left to frmInutilizacao, which gets the id, this
    ''' form, the document type "V" and the method name to run.
    ''' </summary>
    Private Sub btInutilizar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btInutilizar.Click
        If txtCodigoPrincipal.Text <> "" Then
            If MsgBox("Deseja Inutilizar o documento selecionado?" & vbNewLine & vbNewLine & _
                      "Atenção: Esse processo é irreversível.", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Inutilizar Documento") = MsgBoxResult.Yes Then
                Dim obj As New frmInutilizacao
                obj.id_docto = txtCodigoPrincipal.Text
                obj.form_origem = Me
                obj.tipo_docto = "V"
                obj.metodo_origem = "Inutilizar"
                obj.ShowDialog(Me)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The tracking entry is written before the UPDATE, so it is recorded even if Executar fails.
    ''' Clearing the form and the history entry happen only on success.
    ''' </summary>
    Sub Inutilizar()
        Dim sSQL As String = ""
        Dim id As Double

        id = txtCodigoPrincipal.Text
        GravaRastreamento("Movto de Veículos N.º " & Format(id, "00000") & " inutilizado.")

        sSQL = "UPDATE " & strBD_Veiculos & ".`movto_veiculo` SET "
        sSQL = sSQL & "`data_cancelamento` = '" & Format(Now, "yyyy-MM-dd") & "' "
        ' Invariant culture keeps the numeric id free of locale separators inside the SQL.
        sSQL = sSQL & "WHERE `id` = " & id.ToString(System.Globalization.CultureInfo.InvariantCulture) & " "

        If Executar(sSQL) Then
            LimparForm(Me)
            AddHistorico(id, "INUTILIZADO/CANCELADO")
        End If

    End Sub

    Private Sub frmMovtoVeiculo_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        CarregarComboMotivo()

        ' The internal id boxes are shown only when the login is exactly "admin".
        txtCodigoPrincipal.Visible = (usuario.login = "admin")
        txtCodigoPrincipalColaborador.Visible = (usuario.login = "admin")
        txtCodigoMovto_OS.Visible = (usuario.login = "admin")

        ' A zero protocol means the form was opened without a linked record, so nothing is loaded.
        If protocolo > 0 Then
            LocalizarOSLinkCenter(protocolo, sub_protocolo)
        End If

    End Sub
    Private Sub txtCodigoVeiculo_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCodigoVeiculo.GotFocus
        txtCodigoVeiculo.SelectAll()
    End Sub

    Private Sub txtCodigoVeiculo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCodigoVeiculo.KeyDown
        ' F3 opens the vehicle search with the name of the method to call with the chosen vehicle.
        ' Enter with text converts it to a number and looks it up.
        If e.KeyCode = Keys.F3 Then
            PesquisarVeiculo(Me, "LocalizarVeiculoID")
        ElseIf e.KeyCode = Keys.Enter And txtCodigoVeiculo.Text.Length > 0 Then
            LocalizarVeiculoID(Convert.ToDouble(txtCodigoVeiculo.Text))
        End If
    End Sub
    ''' <summary>
    ''' The fields are blanked first, so an id with no match leaves them empty. A match shows the id
    ''' padded to five digits, e.g. 42 becomes "00042".
    ''' </summary>
    Sub LocalizarVeiculoID(ByVal id As Double)
        Dim sSQL As String
        Dim rst As New ADODB.Recordset

        sSQL = "select indicativo,placa,descricao,km,munck from " & strBD_Veiculos & ".veiculo where id=" & id

        txtCodigoVeiculo.Text = ""
        txtDescricaoVeiculo.Text = ""
        txtPlaca.Text = ""
        txtIndicativo.Text = ""

        If Consultar(sSQL, rst) Then
            If rst.RecordCount > 0 Then
                txtCodigoVeiculo.Text = id.ToString.PadLeft(5, "0"c)
                ' Appending "" turns a DBNull field into an empty string instead of failing the
                ' assignment.
                txtIndicativo.Text = rst.Fields("indicativo").Value & ""
                txtDescricaoVeiculo.Text = rst.Fields("descricao").Value & ""
                txtPlaca.Text = rst.Fields("placa").Value & ""
                txtKmSaida.Text = rst.Fields("km").Value

                ' Only a munck value of 1 enables the munck start/end inputs. Any other value
                ' disables them and clears their contents so stale times are not kept.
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
            rst.Close()
        End If
        txtCodigoVeiculo.Select()
        txtCodigoVeiculo.SelectAll()
    End Sub
    ''' <summary>
    ''' Backslashes are doubled before quotes are doubled, so the indicativo is embedded as a
    ''' literal string. txtIndicativo is not blanked because it holds the search key.
    ''' </summary>
    Sub LocalizarVeiculo(ByVal indicativo As String)
        Dim sSQL As String
        Dim rst As New ADODB.Recordset

        sSQL = "select id,placa,descricao,km,munck from " & _
                strBD_Veiculos & ".veiculo where indicativo='" & Replace(Replace(indicativo, "\", "\\"), "'", "''") & "'"

        txtCodigoVeiculo.Text = ""
        txtDescricaoVeiculo.Text = ""
        txtPlaca.Text = ""

        If Consultar(sSQL, rst) Then
            If rst.RecordCount > 0 Then
                txtCodigoVeiculo.Text = rst.Fields("id").Value.ToString.PadLeft(5, "0"c)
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
            End If
            rst.Close()
        End If
        txtIndicativo.Select()
        txtIndicativo.SelectAll()
    End Sub
    Private Sub txtCodigoVeiculo_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCodigoVeiculo.KeyPress
        SomenteInteger(e.KeyChar, txtCodigoVeiculo)
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        PesquisarVeiculo(Me, "LocalizarVeiculoID")
    End Sub


    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        LimparForm(Me)
    End Sub

    Private Sub btAtualizaMotivoSaida_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btAtualizaMotivoSaida.Click
        CarregarComboMotivo()
    End Sub
End Class
