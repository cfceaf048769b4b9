Imports System.Configuration
Imports System.Globalization
Imports System.Threading

Module modInicio

    ''' <summary>
    ''' Abre a movimentação de veículos; na linha de comando, o protocolo e o sub-protocolo da OS.
    ''' </summary>
    Sub Main(ByVal args() As String)
        If Not Iniciar() Then Exit Sub
        Application.EnableVisualStyles()
        Application.Run(New frmMovtoVeiculo(If(args.Length > 0, CDbl(args(0)), 0), If(args.Length > 1, CDbl(args(1)), 0)))
    End Sub

    ''' <summary>
    ''' Cultura pt-BR, conexão, bancos e usuário, conforme a configuração do programa.
    ''' </summary>
    Function Iniciar() As Boolean
        CultureInfo.DefaultThreadCurrentCulture = New CultureInfo("pt-BR")
        Thread.CurrentThread.CurrentCulture = CultureInfo.DefaultThreadCurrentCulture
        classMySQL.Conectar(ConfigurationManager.AppSettings("conexao"))
        strBD_Veiculos = ConfigurationManager.AppSettings("bd_veiculos")
        strBD_Vida = GetConfig("bd.integracao.vida", Nothing, strBD_Veiculos, "")
        Return Entrar(ConfigurationManager.AppSettings("login"))
    End Function

End Module
