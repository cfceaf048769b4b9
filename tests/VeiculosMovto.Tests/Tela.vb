Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives the screens as a user would: starts the program as Sub Main does, answers the modal
''' windows (message boxes, dialogs) from a timer, presses keys on controls.
''' </summary>
Public Module Tela
    Public ReadOnly Mensagens As New List(Of String)
    Private ReadOnly passos As New Queue(Of Passo)
    Private ReadOnly respondidas As New HashSet(Of Form)
    Private WithEvents relogio As New Timer With {.Interval = 50}
    Private iniciado As Boolean

    Public Class Passo
        Public Tipo As Type
        Public Acao As Action(Of Form)
    End Class

    ''' <summary>
    ''' The trip screen as the start creates it, shown, with the answers to give queued.
    ''' </summary>
    Function AbrirTela(Optional protocolo As Double = 0, Optional sub_protocolo As Double = 0) As frmMovtoVeiculo
        If Not iniciado Then iniciado = modInicio.Iniciar()
        Responder()
        Dim tela As New frmMovtoVeiculo(protocolo, sub_protocolo)
        tela.Show()
        Return tela
    End Function

    ''' <summary>
    ''' Answers the next message box with the button of that text.
    ''' </summary>
    Function Msg(botao As String) As Passo
        Return New Passo With {.Acao = Sub(f) f.Controls.OfType(Of Button)().First(Function(b) b.Text = botao).PerformClick()}
    End Function

    ''' <summary>
    ''' Acts on the next modal window of that type.
    ''' </summary>
    Function Em(Of T As Form)(acao As Action(Of T)) As Passo
        Return New Passo With {.Tipo = GetType(T), .Acao = Sub(f) acao(CType(f, T))}
    End Function

    Sub Responder(ParamArray novos() As Passo)
        Mensagens.Clear()
        passos.Clear()
        For Each p As Passo In novos
            passos.Enqueue(p)
        Next
        relogio.Stop()
        relogio.Start()
    End Sub

    Sub Respondido()
        Assert.Empty(passos)
    End Sub

    Private Sub relogio_Tick(sender As Object, e As EventArgs) Handles relogio.Tick
        ' Only the topmost window is answered, and the answer runs from the message loop, so the
        ' windows it opens in turn are answered too.
        Dim f As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(x) x.Visible)
        If f Is Nothing OrElse respondidas.Contains(f) Then Exit Sub
        Dim caixa As Boolean = f.GetType().Name = "MessageBoxForm"
        Dim acao As Action(Of Form)
        If passos.Count > 0 AndAlso If(passos.Peek().Tipo Is Nothing, caixa, passos.Peek().Tipo.IsInstanceOfType(f)) Then
            acao = passos.Dequeue().Acao
        ElseIf caixa And passos.Count = 0 Then
            ' An unexpected message box is noted and closed, so no test waits forever on it.
            acao = Sub(x) x.Controls.OfType(Of Button)().Last().PerformClick()
        Else
            Exit Sub
        End If
        If caixa Then
            respondidas.Add(f)
            Mensagens.Add(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f))
        End If
        f.BeginInvoke(New MethodInvoker(Sub() acao(f)))
    End Sub

    ''' <summary>
    ''' Presses a key on a control, as its KeyDown handlers see it.
    ''' </summary>
    Sub Tecla(controle As Control, tecla As Keys)
        GetType(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(controle, {New KeyEventArgs(tecla)})
    End Sub

    Sub DuploClique(controle As Control)
        GetType(Control).GetMethod("OnDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(controle, {EventArgs.Empty})
    End Sub

    ''' <summary>
    ''' Waits for the message loop, as the screen's modeless windows need.
    ''' </summary>
    Sub Esperar(Optional ms As Integer = 300)
        Dim fim As Date = Now.AddMilliseconds(ms)
        Do While Now < fim
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub

    ''' <summary>
    ''' Clicks a save button while the database refuses text too long for its column (strict mode): the
    ''' error alone must be shown.
    ''' </summary>
    Sub SalvarRecusadoPeloBanco(salvar As Object)
        Try
            Valor("set session sql_mode='STRICT_ALL_TABLES'")
            Responder(Msg("OK"))
            salvar.PerformClick()
            Respondido()
        Finally
            Valor("set session sql_mode=@@global.sql_mode")
        End Try
        Assert.Single(Mensagens)
        Assert.Contains("Data too long", Mensagens(0))
    End Sub

    Function Valor(sql As String, ParamArray parametros() As Object) As Object
        Return classMySQL.Comando(sql, parametros).ExecuteScalar()
    End Function

    ''' <summary>
    ''' Saves a new trip through the screen: vehicle 2 (no crane), the first reason, today's times
    ''' from 08:00 to 09:30 and km from the vehicle's to 50 more.
    ''' </summary>
    Function SalvarViagem(tela As frmMovtoVeiculo) As Integer
        tela.LocalizarVeiculoID(2)
        tela.cmbMotivoSaida.SelectedIndex = 0
        tela.txtHoraSaida.Text = "08:00"
        tela.txtHoraChegada.Text = "09:30"
        tela.txtKmChegada.Text = CDbl(tela.txtKmSaida.Text) + 50
        Responder(Msg("OK"))
        tela.btSalvar.PerformClick()
        Respondido()
        Return CInt(tela.txtCodigoPrincipal.Text)
    End Function
End Module
