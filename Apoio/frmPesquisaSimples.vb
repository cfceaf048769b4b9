Imports Modulos

Namespace UI

    ''' <summary>
    ''' Pesquisa simples: lista as linhas da tabela, filtra pela coluna escolhida e devolve a linha
    ''' escolhida ao método p2MetodoOrigem do formulário p1FormOrigem (chamado pelo nome).
    ''' </summary>
    Public Class frmPesquisaSimples
        Inherits Form

        ''' <summary>
        ''' Escolher calls the method named in p2MetodoOrigem on this form at run time, so both
        ''' fields must be set before the user picks a row, and that method must take one argument
        ''' for each returned column.
        ''' </summary>
        Public p1FormOrigem As Form
        Public p2MetodoOrigem As String
        ''' <summary>
        ''' These three are pasted as written into the from, where and order by clauses in Listar.
        ''' Because p5OrdemListagem is always appended, it must be set.
        ''' </summary>
        Public p3Tabela As String
        Public p4CriterioOpcional As String
        Public p5OrdemListagem As String
        ' (x, 0) cabeçalho da coluna; (x, 1) tipo: "C" centro, "D" direita, "E" esquerda
        Public p6Colunas(,) As String
        ''' <summary>
        ''' Listar reads exactly this many fields by position from each row. Field 0 becomes the
        ''' row's text and the first value Escolher sends back.
        ''' </summary>
        Public p7ColunasLista() As String
        ''' <summary>
        ''' This array is indexed by the combo's selected index, so it needs at least as many
        ''' entries as p6Colunas has rows.
        ''' </summary>
        Public p8ColunasFiltro() As String
        ''' <summary>
        ''' When False, Escolher returns at once, so double-click and Enter neither send a value
        ''' back nor close the form.
        ''' </summary>
        Public p9RetornarResultado As Boolean
        ''' <summary>
        ''' Sets how many leading columns are sent back; values below 1 are raised to 1.
        ''' </summary>
        Public p11QtdeColunasRetorno As Integer = 1

        Friend WithEvents cmbColuna As New ComboBox
        Friend WithEvents txtFiltro As New TextBox
        Friend WithEvents lvLista As New ListView

        Public Sub New()
            Me.Text = "Pesquisa"
            Me.ClientSize = New Size(760, 420)
            Me.StartPosition = FormStartPosition.CenterScreen
            ' KeyPreview lets the form's KeyDown handler see Enter and Escape before the focused
            ' control does.
            Me.KeyPreview = True

            Dim lblFiltro As New Label With {.Text = "Filtrar por:", .Location = New Point(8, 12), .AutoSize = True}
            cmbColuna.DropDownStyle = ComboBoxStyle.DropDownList
            cmbColuna.SetBounds(80, 8, 180, 23)
            txtFiltro.SetBounds(268, 8, 484, 23)
            txtFiltro.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
            lvLista.SetBounds(8, 40, 744, 372)
            lvLista.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
            lvLista.View = View.Details
            lvLista.FullRowSelect = True
            ' The highlighted row stays visible while focus is in the filter box, where Enter
            ' picks it.
            lvLista.HideSelection = False
            lvLista.MultiSelect = False
            Me.Controls.AddRange(New Control() {lblFiltro, cmbColuna, txtFiltro, lvLista})
        End Sub

        Private Sub frmPesquisaSimples_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
            ' Load runs after the caller has set the public fields, so p6Colunas must be filled
            ' before Show.
            For x As Integer = 0 To p6Colunas.GetUpperBound(0)
                Dim alinhamento As HorizontalAlignment = HorizontalAlignment.Left
                If p6Colunas(x, 1) = "C" Then alinhamento = HorizontalAlignment.Center
                If p6Colunas(x, 1) = "D" Then alinhamento = HorizontalAlignment.Right
                lvLista.Columns.Add(p6Colunas(x, 0), 110, alinhamento)
                cmbColuna.Items.Add(p6Colunas(x, 0))
            Next
            ' Setting index 0 raises SelectedIndexChanged, which runs Listar, so the list fills on
            ' opening without any typing. This needs at least one row in p6Colunas.
            cmbColuna.SelectedIndex = 0
            txtFiltro.Select()
        End Sub

        Private Sub Listar()
            ' Example: columns {"id","nome"}, table "os", criterion "a" and filter "x" on "nome"
            ' give "select id,nome from os where (a) and nome like @filtro order by …". The
            ' parentheses keep an "or" inside the criterion from absorbing the filter.
            Dim sql As String = "select " & String.Join(",", p7ColunasLista) & " from " & p3Tabela
            Dim criterios As New List(Of String)
            If p4CriterioOpcional <> "" Then criterios.Add("(" & p4CriterioOpcional & ")")
            If txtFiltro.Text <> "" Then criterios.Add(p8ColunasFiltro(cmbColuna.SelectedIndex) & " like @filtro")
            If criterios.Count > 0 Then sql &= " where " & String.Join(" and ", criterios)
            sql &= " order by " & p5OrdemListagem

            Dim rs As New ADODB.Recordset
            lvLista.Items.Clear()
            Try
                ' The text is wrapped in % on both sides, so it matches anywhere in the column.
                ' The parameter is passed even when the SQL has no @filtro. If the open fails, the
                ' list stays empty after the message.
                rs.Open(classMySQL.Comando(sql, "@filtro", "%" & txtFiltro.Text & "%"))
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical, "Erro")
                Exit Sub
            End Try

            Do While Not rs.EOF
                Dim item As ListViewItem = Nothing
                For i As Integer = 0 To p7ColunasLista.Length - 1
                    Dim valor As Object = rs.Fields(i).Value
                    ' Dates show as dd/MM/yyyy. A Null field arrives as DBNull, whose ToString
                    ' gives an empty cell.
                    Dim texto As String = If(TypeOf valor Is Date, Format(valor, "dd/MM/yyyy"), valor.ToString)
                    ' Sub-item i holds field i, which Escolher relies on when it reads
                    ' SubItems(i).
                    If i = 0 Then item = lvLista.Items.Add(texto) Else item.SubItems.Add(texto)
                Next
                rs.MoveNext()
            Loop
        End Sub

        ''' <summary>
        ''' Devolve a linha selecionada (ou a primeira) ao formulário de origem e fecha.
        ''' </summary>
        Private Sub Escolher()
            If Not p9RetornarResultado Or lvLista.Items.Count = 0 Then Exit Sub
            ' With nothing selected, the first row is used, so Enter typed in the filter box takes
            ' the top match.
            Dim item As ListViewItem = If(lvLista.SelectedItems.Count > 0, lvLista.SelectedItems(0), lvLista.Items(0))
            ' The upper bound is the count minus one, so 2 gives two elements and 0 still gives
            ' one.
            Dim argumentos(Math.Max(p11QtdeColunasRetorno, 1) - 1) As Object
            For i As Integer = 0 To argumentos.Length - 1
                ' Needs p7ColunasLista to have at least p11QtdeColunasRetorno columns.
                argumentos(i) = item.SubItems(i).Text
            Next
            ' CallByName spreads the array into separate arguments. The method name is resolved
            ' only at run time.
            CallByName(p1FormOrigem, p2MetodoOrigem, CallType.Method, argumentos)
            Me.Close()
        End Sub

        ''' <summary>
        ''' Every keystroke and every column change re-runs the query.
        ''' </summary>
        Private Sub Filtro_Changed(ByVal sender As Object, ByVal e As EventArgs) Handles txtFiltro.TextChanged, cmbColuna.SelectedIndexChanged
            Listar()
        End Sub

        Private Sub lvLista_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles lvLista.DoubleClick
            Escolher()
        End Sub

        Private Sub frmPesquisaSimples_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
            ' Enter is ignored while the combo has focus, so choosing a column with the keyboard
            ' does not pick a row.
            If e.KeyCode = Keys.Enter And Not cmbColuna.Focused Then
                e.SuppressKeyPress = True
                Escolher()
            ElseIf e.KeyCode = Keys.Escape Then
                e.SuppressKeyPress = True
                Me.Close()
            End If
        End Sub
    End Class

End Namespace
