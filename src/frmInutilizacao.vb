''' <summary>
''' Inutilização de um documento: pede o motivo, grava o rastreamento e chama o método
''' metodo_origem do formulário de origem (pelo nome).
''' </summary>
Public Class frmInutilizacao
    Inherits Form

    ''' <summary>
    ''' The number and type are used only in the label and in the trail text. Nothing in this form
    ''' changes the document's own record.
    ''' </summary>
    Public id_docto As Double
    Public form_origem As Form
    Public tipo_docto As String
    ''' <summary>
    ''' It is called through CallByName with no arguments, so the origin form must have a method of
    ''' this name that takes none.
    ''' </summary>
    Public metodo_origem As String

    Friend WithEvents ToolStrip1 As New ToolStripEx
    Friend WithEvents btConfirmar As New ToolStripButton("&Confirmar", My.Resources.Resources.accept)
    Friend WithEvents btCancelar As New ToolStripButton("&Cancelar", My.Resources.Resources.home)
    Friend WithEvents lblDocumento As New Label
    Friend WithEvents txtMotivo As New TextBox

    Public Sub New()
        Me.Text = "Inutilização de Documento"
        Me.ClientSize = New Size(420, 220)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.CenterParent

        For Each bt As ToolStripButton In New ToolStripButton() {btConfirmar, btCancelar}
            bt.TextImageRelation = TextImageRelation.ImageAboveText
            bt.ImageScaling = ToolStripItemImageScaling.None
        Next
        ToolStrip1.Items.AddRange(New ToolStripItem() {btConfirmar, btCancelar})
        lblDocumento.SetBounds(12, 64, 396, 20)
        Dim lblMotivo As New Label With {.Text = "Motivo da inutilização:", .AutoSize = True, .Location = New Point(12, 92)}
        txtMotivo.Multiline = True
        txtMotivo.SetBounds(12, 112, 396, 96)
        Me.Controls.AddRange(New Control() {lblDocumento, lblMotivo, txtMotivo, ToolStrip1})
    End Sub

    Private Sub frmInutilizacao_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' Type "V" is shown as vehicle movement; any other type is shown as its raw code. The
        ' number is padded, e.g. 42 becomes "00042".
        lblDocumento.Text = "Documento: " & If(tipo_docto = "V", "Movto de Veículos", tipo_docto) & " N.º " & Format(id_docto, "00000")
    End Sub

    Private Sub btConfirmar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btConfirmar.Click
        ' A blank or all-space reason is refused before anything is written.
        If txtMotivo.Text.Trim = "" Then
            MsgBox("Informe o motivo da inutilização.", MsgBoxStyle.Exclamation, "Informação requerida")
            txtMotivo.Select()
            Exit Sub
        End If
        ' The trail row is written before the origin method runs, so it stays even if that call
        ' fails. The form closes only after the call returns.
        GravaRastreamento("Documento " & tipo_docto & " N.º " & Format(id_docto, "00000") & " inutilizado. Motivo: " & txtMotivo.Text.Trim)
        CallByName(form_origem, metodo_origem, CallType.Method)
        Me.Close()
    End Sub

    Private Sub btCancelar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btCancelar.Click
        Me.Close()
    End Sub
End Class
