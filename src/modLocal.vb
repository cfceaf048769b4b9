' Gathers shared helpers: module-level settings, per-user proxy settings read from the registry
' under a key built from nomeSistema, and routines that query the database through Consultar into
' ADODB recordsets. Other routines fill a combo box with sectors, look up a system id by table
' prefix, check a CNPJ's check digits, format decimal hours and decide whether a date falls before
' the configured accounting period. The query helpers fall back to an empty list, zero or False
' when Consultar fails or finds no rows.
Imports ADODB
Imports Modulos.classMySQL
Imports Modulos.classPrincipal

Module modLocal
	Public intIdEmpresa As Integer
	Public senha_admin As String = "<SENHA_ADMIN>"
	''' <summary>
	''' Appending an empty string turns a missing setting into "" rather than Nothing.
	''' </summary>
	Public senha_nss As String = System.Configuration.ConfigurationManager.AppSettings("senha_nss") & ""
	Public nomeSistema As String = "Veículos.NET"
	
	Function GetProxyStatus() As Boolean
		' An absent value yields the default "0", which converts to False.
		Return My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\CalvaBex\" & nomeSistema & "\Proxy", "ProxyAtivo", "0")
	End Function
	
	Function GetProxyHost() As String
		Return My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\CalvaBex\" & nomeSistema & "\Proxy", "ProxyHostname", "")
	End Function
	
	Function GetProxyPort() As String
		Return My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\CalvaBex\" & nomeSistema & "\Proxy", "ProxyPort", "")
	End Function
	
	Function GetProxyUser() As String
		Return My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\CalvaBex\" & nomeSistema & "\Proxy", "ProxyUsername", "")
	End Function
	
	Function GetProxyPass() As String
		' The stored value passes through Crypt before it is returned, and is empty when no
		' password is stored.
		Return Crypt(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\CalvaBex\" & nomeSistema & "\Proxy", "ProxyPassword", ""))
	End Function
	
	Public Sub CarregarSetor(ByRef cmb As ComboBox)
		Dim ls_sql As String
		Dim lo_rst As Recordset
		' The sector table lives in the database named by this setting; an empty name leaves the
		' combo box empty.
		Dim bancoAlmox As String = GetConfig("bd.integracao.almox", Nothing, "", "")
		
		cmb.Items.Clear()
		
		If bancoAlmox.Length > 0 Then
			ls_sql = "select * from " & bancoAlmox & ".setor"
			lo_rst = New Recordset
			
			If Consultar(ls_sql, lo_rst, True, True) Then
				If lo_rst.RecordCount > 0 Then
					While Not lo_rst.EOF
						' The id is padded to three digits, so id 7 with description "Vendas"
						' becomes "007 - Vendas".
						cmb.Items.Add(Format(lo_rst.Fields("id").Value, "000") & " - " & lo_rst.Fields("descricao").Value)
						lo_rst.MoveNext()
					End While
					cmb.SelectedIndex = 0
				End If
			End If
		End If
	End Sub
	
	Public Function getIdSistema(pPrefixoTabelas As String) As Integer
		Dim lrs As New Recordset
		Dim sSql As String = ""
		
		sSql = "SELECT `id` "
		sSql += "FROM `nss`.`sistemas` "
		' Backslashes and single quotes are doubled so the prefix cannot end the string literal
		' early.
		sSql += "WHERE `prefixo_tabelas` = '" & Replace(Replace(pPrefixoTabelas, "\", "\\"), "'", "''") & "' "
		If Consultar(sSql, lrs, True, True) Then
			If lrs.RecordCount > 0 Then
				Return lrs.Fields("id").Value
			Else
				Return 0
			End If
		Else
			Return 0
		End If
		
	End Function
	
	Public Function validaCnpj(cnpj As String) As Boolean
		Dim Soma As Integer
		Dim Dig1 As Integer
		Dim Dig2 As Integer
		Dim Multiplicador As Integer
		Dim I As Integer
		Dim Calculo As Long
		Dim Resultado As Boolean = False
		
		' Only dots, slashes and hyphens are stripped; anything other than exactly 14 characters
		' returns False.
		cnpj = Replace(Replace(Replace(cnpj, ".", ""), "/", ""), "-", "")
		If Len(cnpj) <> 14 Then
			Exit Function
		End If
		
		' Pass 5 weights the first 12 digits 5,4,3,2,9,8,...,2; pass 6 weights the first 13 digits
		' starting at 6, giving the second check digit.
		For Multiplicador = 5 To 6
			Calculo = 0
			Soma = Multiplicador
			For I = 1 To 12 + (Multiplicador - 5)
				Calculo = Calculo + Val(Mid(cnpj, I, 1)) * Soma
				Soma = IIf(Soma > 2, Soma - 1, 9)
			Next
			Calculo = Calculo Mod 11
			' A remainder of 0 or 1 gives digit 0; otherwise the digit is 11 minus the remainder,
			' so remainder 3 gives 8.
			If Multiplicador = 5 Then Dig1 = IIf(Calculo > 1, 11 - Calculo, 0)
			If Multiplicador = 6 Then Dig2 = IIf(Calculo > 1, 11 - Calculo, 0)
		Next
		
		If (Dig1 = Val(Mid(cnpj, 13, 1))) And (Dig2 = Val(Mid(cnpj, 14, 1))) Then
			Resultado = True
		End If
		
		Return Resultado
	End Function
	
	Private Function VerificaBancoDeDados(nome As String) As Boolean
		Dim lrs As Recordset
		' The result is True only when a schema with exactly this name exists.
		Dim sSql As String = "select * from information_schema.schemata where schema_name='" & Replace(Replace(nome, "\", "\\"), "'", "''") & "'"
		
		lrs = New Recordset
		VerificaBancoDeDados = False
		
		If Consultar(sSql, lrs, True, True) Then
			If lrs.RecordCount > 0 Then
				VerificaBancoDeDados = True
			End If
		End If
		
	End Function
	
	Function formatHoras(pHoras As Double) As String
		Dim hora As Double = Math.Truncate(pHoras)
		' The fraction is truncated to whole minutes: 7.75 gives "07:45hs", and 7.999 gives
		' "07:59hs".
		Dim minuto As Double = pHoras - Math.Truncate(pHoras)
		minuto = Math.Truncate((60 * minuto))
		Return Format(hora, "###00") & ":" & Format(minuto, "00") & "hs"
	End Function
	
	Function OrdemBloqueada(pDataAcoc As Date, pBdVida As String) As Boolean
		Dim nAnoContabil As Integer
		Dim nMov As Integer
		Dim nGerRgb As Integer
		Dim nMesContabil As Integer
		Dim lrs_aux As Recordset
		Dim ls_sql As String = ""
		
		lrs_aux = New Recordset
		' If the query fails, returns no row or lacks either parameter, the period stays 000000 and no
		' order is blocked.
		nMesContabil = 0
		nAnoContabil = 0
		
		ls_sql = "SELECT "
		' Backticks are doubled to keep the database name inside its quoted identifier; each
		' scalar subquery yields null when its parameter is absent.
		ls_sql += "  (SELECT `valor` FROM `" & Replace(pBdVida, "`", "``") & "`.`configuracao` WHERE `parametro` = 'mes_contabil') AS `mes_contabil`, "
		ls_sql += "  (SELECT `valor` FROM `" & Replace(pBdVida, "`", "``") & "`.`configuracao` WHERE `parametro` = 'ano_contabil') AS `ano_contabil` "
		
		If Consultar(ls_sql, lrs_aux, True, True) Then
			If lrs_aux.RecordCount > 0 AndAlso Not IsDBNull(lrs_aux.Fields("mes_contabil").Value) AndAlso Not IsDBNull(lrs_aux.Fields("ano_contabil").Value) Then
				nMesContabil = lrs_aux.Fields("mes_contabil").Value
				nAnoContabil = lrs_aux.Fields("ano_contabil").Value
			End If
		End If
		
		' Year and month are concatenated as yyyymm and converted to an integer, so periods
		' compare in calendar order.
		nGerRgb = Format(nAnoContabil, "0000") & Format(nMesContabil, "00")
		nMov = Format(Year(pDataAcoc), "0000") & Format(Month(pDataAcoc), "00")
		
		' Only a strictly earlier month is blocked; the accounting month itself stays open.
		If nMov < nGerRgb Then
			Return True
		Else
			Return False
		End If
		
	End Function
	
End Module
