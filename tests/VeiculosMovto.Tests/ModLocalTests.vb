Imports Microsoft.Win32

''' <summary>
''' modLocal's helpers, each through its own function.
''' </summary>
Public Class ModLocalTests

    ''' <summary>
    ''' xUnit builds a new instance for each test, so opening a screen here makes sure AbrirTela has
    ''' run the program's start before any helper is called.
    ''' </summary>
    Public Sub New()
        AbrirTela().Close()
    End Sub

    <Fact>
    Sub Proxy_le_o_registro_do_usuario_e_decifra_a_senha()
        Dim chave As String = "HKEY_CURRENT_USER\Software\CalvaBex\Veículos.NET\Proxy"
        Registry.SetValue(chave, "ProxyAtivo", "1")
        Registry.SetValue(chave, "ProxyHostname", "proxy.local")
        Registry.SetValue(chave, "ProxyPort", "3128")
        Registry.SetValue(chave, "ProxyUsername", "frota")
        ' The password is stored through Crypt, and the last check shows the stored value differs
        ' from the plain text, so GetProxyPass must decipher it.
        Registry.SetValue(chave, "ProxyPassword", Crypt("s3nha!"))
        Assert.True(GetProxyStatus())
        Assert.Equal("proxy.local", GetProxyHost())
        ' The port comes back as the stored text, not as a number.
        Assert.Equal("3128", GetProxyPort())
        Assert.Equal("frota", GetProxyUser())
        Assert.Equal("s3nha!", GetProxyPass())
        Assert.NotEqual("s3nha!", Registry.GetValue(chave, "ProxyPassword", ""))
    End Sub

    <Fact>
    Sub CarregarSetor_lista_os_setores_ou_nada_sem_almoxarifado()
        Dim combo As New ComboBox
        CarregarSetor(combo)
        Assert.Equal({"001 - ALMOXARIFADO CENTRAL", "002 - OFICINA"}, combo.Items.Cast(Of String)())
        Assert.Equal(0, combo.SelectedIndex)
        ' A blank almox setting leaves the combo empty even though it already held items. The
        ' Finally puts the setting back for the other tests.
        Try
            Valor("update configuracao set valor='' where parametro='bd.integracao.almox'")
            CarregarSetor(combo)
            Assert.Empty(combo.Items)
        Finally
            Valor("update configuracao set valor='almox' where parametro='bd.integracao.almox'")
        End Try
    End Sub

    <Fact>
    Sub getIdSistema_pelo_prefixo()
        Assert.Equal(2, getIdSistema("vid"))
        ' A prefix holding a quote gives 0 instead of failing.
        Assert.Equal(0, getIdSistema("x'y"))
    End Sub

    <Fact>
    Sub validaCnpj_confere_os_digitos()
        ' The first two differ only in the last check digit; the third lacks both check digits.
        Assert.True(validaCnpj("11.222.333/0001-81"))
        Assert.False(validaCnpj("11.222.333/0001-82"))
        Assert.False(validaCnpj("11.222.333/0001"))
    End Sub

    <Fact>
    Sub formatHoras_em_horas_e_minutos()
        ' 1.75 hours is 1 hour plus 0.75 × 60 = 45 minutes.
        Assert.Equal("01:45hs", formatHoras(1.75))
    End Sub

    <Fact>
    Sub OrdemBloqueada_antes_do_periodo_contabil()
        ' The data's accounting period is 12/2026.
        Assert.True(OrdemBloqueada(New Date(2026, 11, 30), strBD_Vida))
        ' Only dates before the period's first day are blocked; that day and later dates are not.
        Assert.False(OrdemBloqueada(New Date(2026, 12, 1), strBD_Vida))
        Assert.False(OrdemBloqueada(New Date(2027, 1, 15), strBD_Vida))
        Try
            ' Without the mes_contabil row no date is blocked. The Finally reinserts the row.
            Valor("delete from vida.configuracao where parametro='mes_contabil'")
            Assert.False(OrdemBloqueada(New Date(2026, 11, 30), strBD_Vida))
        Finally
            Valor("insert into vida.configuracao values ('mes_contabil', '12')")
        End Try
    End Sub

End Class
