' Stand-in for the sign-in of the larger program: no password, it signs in the login that the
' settings name, reading id, nome and login from the usuario table, and refuses an unknown login.
Module modAcesso

    Function Entrar(ByVal login As String) As Boolean
        Dim rs As New ADODB.Recordset
        rs.Open(classMySQL.Comando("select id,nome,login from usuario where login=@login", "@login", login))
        If rs.RecordCount = 0 Then
            MsgBox("Usuário não cadastrado: " & login, MsgBoxStyle.Critical, "Acesso negado")
            Return False
        End If
        usuario.id = rs("id").Value
        usuario.nome = rs("nome").Value
        usuario.login = rs("login").Value
        Return True
    End Function

End Module
