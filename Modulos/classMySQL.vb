Imports System.Text.RegularExpressions
Imports MySqlConnector

''' <summary>
''' Camada de dados dos módulos: uma única conexão MariaDB, aberta pelo início do programa.
''' </summary>
Public Class classMySQL
    Private Shared conexao As MySqlConnection
    ' Último id gerado por tabela ("banco.tabela" ou "tabela", como o insert a escreveu).
    Private Shared ultimosIds As New Dictionary(Of String, Long)(StringComparer.OrdinalIgnoreCase)

    Public Shared Sub Conectar(ByVal stringConexao As String)
        conexao = New MySqlConnection(stringConexao)
        conexao.Open()
    End Sub

    ''' <summary>
    ''' Comando sobre a conexão aberta, para o SQL que leva seus valores como parâmetros.
    ''' </summary>
    Public Shared Function Comando(ByVal sql As String, ByVal ParamArray parametros() As Object) As MySqlCommand
        Dim cmd As New MySqlCommand(sql, conexao)
        For i As Integer = 0 To parametros.Length - 1 Step 2
            cmd.Parameters.AddWithValue(parametros(i), parametros(i + 1))
        Next
        Return cmd
    End Function

    Public Shared Function Consultar(ByVal sql As String, ByVal rs As ADODB.Recordset, Optional ByVal pOpcao1 As Boolean = True, Optional ByVal pOpcao2 As Boolean = True) As Boolean
        Try
            rs.Open(sql, conexao)
            Return True
        Catch ex As Exception
            Return MostrarErro(ex, sql)
        End Try
    End Function

    Public Shared Function Executar(ByVal sql As String, Optional ByVal pOpcao1 As Boolean = True, Optional ByVal pOpcao2 As Boolean = True, Optional ByRef qtdeRegistros As Integer = 0) As Boolean
        Return Executar(Comando(sql), qtdeRegistros)
    End Function

    ''' <summary>
    ''' Executa o comando (o de Comando, com seus parâmetros); um erro é mostrado e devolve False.
    ''' </summary>
    Public Shared Function Executar(ByVal cmd As MySqlCommand, Optional ByRef qtdeRegistros As Integer = 0) As Boolean
        Try
            qtdeRegistros = cmd.ExecuteNonQuery()
            Dim insert As Match = Regex.Match(cmd.CommandText, "^\s*insert\s+(?:into\s+)?([\w`.]+)", RegexOptions.IgnoreCase)
            If insert.Success Then ultimosIds(insert.Groups(1).Value.Replace("`", "")) = cmd.LastInsertedId
            Return True
        Catch ex As Exception
            Return MostrarErro(ex, cmd.CommandText)
        Finally
            cmd.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Mostra ao usuário o erro do comando e devolve False.
    ''' </summary>
    Private Shared Function MostrarErro(ByVal ex As Exception, ByVal sql As String) As Boolean
        MsgBox(ex.Message & vbNewLine & vbNewLine & sql, MsgBoxStyle.Critical, "Erro")
        Return False
    End Function

    Public Shared Function GetLastInsertID(ByVal tabela As String) As Long
        Dim id As Long
        ultimosIds.TryGetValue(tabela.Replace("`", ""), id)
        Return id
    End Function
End Class
