' Stand-in for the Recordset of Microsoft ActiveX Data Objects (ADODB), a COM library that does not
' exist under Mono. It holds only the members this program calls, and reads its rows through
' MySqlConnector.
Imports MySqlConnector

Public Class Recordset
    Private colunas As New List(Of String)
    Private linhas As New List(Of Object())
    Private posicao As Integer

    Public Sub Open(ByVal comando As MySqlCommand)
        Close()
        Using leitor As MySqlDataReader = comando.ExecuteReader()
            For i As Integer = 0 To leitor.FieldCount - 1
                colunas.Add(leitor.GetName(i))
            Next
            While leitor.Read()
                Dim valores(leitor.FieldCount - 1) As Object
                leitor.GetValues(valores)
                ' A zero date ('0000-00-00') reads as Null, as the Recordset over MySQL hands it over:
                ' MySqlConnector's ConvertZeroDateTime gives it as Date.MinValue.
                For i As Integer = 0 To valores.Length - 1
                    If TypeOf valores(i) Is Date AndAlso CDate(valores(i)) = Date.MinValue Then valores(i) = DBNull.Value
                Next
                linhas.Add(valores)
            End While
        End Using
    End Sub

    Public Sub Open(ByVal sql As String, ByVal conexao As MySqlConnection)
        Open(New MySqlCommand(sql, conexao))
    End Sub

    Public Sub Close()
        colunas.Clear()
        linhas.Clear()
        posicao = 0
    End Sub

    Public ReadOnly Property RecordCount() As Integer
        Get
            Return linhas.Count
        End Get
    End Property

    Public ReadOnly Property EOF() As Boolean
        Get
            Return posicao >= linhas.Count
        End Get
    End Property

    Public Sub MoveNext()
        posicao += 1
    End Sub

    ''' <summary>
    ''' A field of the current row, by column name (any case) or by position.
    ''' </summary>
    Public ReadOnly Property Fields(ByVal indice As Object) As Field
        Get
            Dim coluna As Integer
            If TypeOf indice Is String Then
                coluna = colunas.FindIndex(Function(c) String.Equals(c, indice, StringComparison.OrdinalIgnoreCase))
                If coluna < 0 Then Throw New IndexOutOfRangeException("Campo não encontrado: " & indice)
            Else
                coluna = indice
            End If
            Return New Field(linhas(posicao)(coluna))
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal indice As Object) As Field
        Get
            Return Fields(indice)
        End Get
    End Property
End Class

Public Class Field
    Public ReadOnly Value As Object

    Public Sub New(ByVal valor As Object)
        Value = valor
    End Sub
End Class
