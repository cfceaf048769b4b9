''' <summary>
''' Rotinas comuns aos módulos: usuário logado, bancos, configuração e formulários.
''' </summary>
Public Class classPrincipal

    Public Class classUsuario
        Public id As Integer
        Public nome As String = ""
        Public login As String = ""
    End Class

    Public Shared usuario As New classUsuario
    Public Shared strBD_Veiculos As String = ""
    Public Shared strBD_Vida As String = ""

    ''' <summary>
    ''' O valor do parâmetro na tabela configuracao do banco informado (ou do banco da conexão), ou
    ''' o padrão quando não existe.
    ''' </summary>
    Public Shared Function GetConfig(ByVal parametro As String, Optional ByVal pOpcao As Object = Nothing, Optional ByVal banco As String = "", Optional ByVal padrao As String = "") As String
        Dim tabela As String = If(banco = "", "configuracao", banco & ".configuracao")
        Dim valor As Object = classMySQL.Comando("select valor from " & tabela & " where parametro=@parametro", "@parametro", parametro).ExecuteScalar()
        If valor Is Nothing OrElse IsDBNull(valor) Then Return padrao
        Return valor.ToString
    End Function

    ''' <summary>
    ''' Limpa os campos dos grupos e abas do formulário; as listas dos combos são mantidas.
    ''' </summary>
    Public Shared Sub LimparForm(ByVal form As Control)
        For Each ctl As Control In form.Controls
            If TypeOf ctl Is TextBoxBase Then
                ctl.Text = ""
            ElseIf TypeOf ctl Is ListView Then
                CType(ctl, ListView).Items.Clear()
            ElseIf TypeOf ctl Is CheckBox Then
                CType(ctl, CheckBox).Checked = False
            ElseIf TypeOf ctl Is ComboBox Then
                CType(ctl, ComboBox).SelectedIndex = -1
            ElseIf TypeOf ctl Is DateTimePicker Then
                CType(ctl, DateTimePicker).Value = Today
            ElseIf TypeOf ctl Is GroupBox OrElse TypeOf ctl Is TabControl OrElse TypeOf ctl Is TabPage Then
                LimparForm(ctl)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Deixa passar só dígitos e teclas de controle (backspace, por exemplo).
    ''' </summary>
    Public Shared Sub SomenteInteger(ByRef KeyChar As Char, ByVal caixa As Control, Optional ByVal pOpcao As Boolean = True)
        If Not Char.IsDigit(KeyChar) AndAlso Not Char.IsControl(KeyChar) Then KeyChar = ChrW(0)
    End Sub

    ''' <summary>
    ''' Mensagem com a descrição de cada campo vazio, ou "" quando todos estão preenchidos.
    ''' </summary>
    Public Shared Function TestarCampos(ByVal controles() As Control) As String
        Dim mensagem As String = ""
        For Each ctl As Control In controles
            If ctl.Text.Trim = "" Then mensagem &= "- " & ctl.AccessibleDescription & vbNewLine
        Next
        If mensagem <> "" Then mensagem = "Preencha os campos requeridos:" & vbNewLine & vbNewLine & mensagem
        Return mensagem
    End Function

    Public Shared Function GetValorCampoTabela(ByVal campo As String, ByVal tabela As String, ByVal criterio As String, Optional ByVal padrao As String = "", Optional ByVal pOpcao As Boolean = True) As Object
        Dim rs As New ADODB.Recordset
        If classMySQL.Consultar("select " & campo & " from " & tabela & " where " & criterio, rs) AndAlso rs.RecordCount > 0 Then
            Return rs.Fields(0).Value
        End If
        Return padrao
    End Function

    Public Shared Sub GravaRastreamento(ByVal texto As String)
        classMySQL.Comando("insert into rastreamento (id_usuario, data, texto) values (@id_usuario, @data, @texto)",
                           "@id_usuario", usuario.id, "@data", Now, "@texto", texto).ExecuteNonQuery()
    End Sub

    ''' <summary>
    ''' Cifra reversível: aplicada duas vezes devolve o texto original.
    ''' </summary>
    Public Shared Function Crypt(ByVal texto As String) As String
        Dim resultado As New System.Text.StringBuilder
        For Each c As Char In texto
            resultado.Append(ChrW(AscW(c) Xor 31))
        Next
        Return resultado.ToString
    End Function
End Class
