<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmMovtoVeiculo
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents btNovo As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents grpLancto As System.Windows.Forms.GroupBox
    Friend WithEvents txtKmChegada As System.Windows.Forms.TextBox
    Friend WithEvents txtKmSaida As System.Windows.Forms.TextBox
    Friend WithEvents txtHoraChegada As System.Windows.Forms.MaskedTextBox
    Friend WithEvents txtHoraSaida As System.Windows.Forms.MaskedTextBox
    Friend WithEvents cmbMotivoSaida As System.Windows.Forms.ComboBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtData As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtCodigoOrdem As System.Windows.Forms.TextBox
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents txtSubOrdem As System.Windows.Forms.TextBox
    Friend WithEvents txtOrdem As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtDescricaoOrdem As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents grpColaborador As System.Windows.Forms.GroupBox
    Friend WithEvents btAtualizaMotivoSaida As System.Windows.Forms.Button
    Friend WithEvents lvColaboradores As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents btDel As System.Windows.Forms.Button
    Friend WithEvents btAdd As System.Windows.Forms.Button
    Friend WithEvents txtNomeColaborador As System.Windows.Forms.TextBox
    Friend WithEvents btLimparColaborador As System.Windows.Forms.Button
    Friend WithEvents btPesqColaborador As System.Windows.Forms.Button
    Friend WithEvents txtCodigoColaborador As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtCodigoPrincipal As System.Windows.Forms.TextBox
    Friend WithEvents txtTipoOrdem As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents btPesquisar As System.Windows.Forms.ToolStripButton
    Friend WithEvents txtCodigoPrincipalColaborador As System.Windows.Forms.TextBox
    Friend WithEvents btSalvar As System.Windows.Forms.ToolStripButton
    Friend WithEvents txtCodigo As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txtPlaca As System.Windows.Forms.TextBox
    Friend WithEvents txtDescricaoVeiculo As System.Windows.Forms.TextBox
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents txtCodigoVeiculo As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btLimparOrdem As System.Windows.Forms.Button
    Friend WithEvents txtDescricao As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents btPesqOS As System.Windows.Forms.Button
    Friend WithEvents txtProtocoloOS As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents txtSubProtocoloOS As System.Windows.Forms.TextBox
    Friend WithEvents btImprimir As System.Windows.Forms.ToolStripButton
    Friend WithEvents btHoraSaida As System.Windows.Forms.Button
    Friend WithEvents btHoraChegada As System.Windows.Forms.Button
    Friend WithEvents txtIndicativo As System.Windows.Forms.TextBox
    Friend WithEvents lvOS As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents txtDescricaoOS As System.Windows.Forms.TextBox
    Friend WithEvents txtCodigoMovto_OS As System.Windows.Forms.TextBox
    Friend WithEvents ColumnHeader7 As System.Windows.Forms.ColumnHeader
    Friend WithEvents dtpDataChegada As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents btInutilizar As System.Windows.Forms.ToolStripButton
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents lblImageStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents il As System.Windows.Forms.ImageList
    Friend WithEvents lblStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents chkODD As System.Windows.Forms.CheckBox
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents lvHistorico As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader8 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader9 As System.Windows.Forms.ColumnHeader
    Friend WithEvents btHoraFimMunck As System.Windows.Forms.Button
    Friend WithEvents txtMunckFim As System.Windows.Forms.MaskedTextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents btHoraInicioMunck As System.Windows.Forms.Button
    Friend WithEvents txtMunckInicio As System.Windows.Forms.MaskedTextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label

    Public tipo_pesquisa As Integer
    Private gDescricao As String
    Private mes_ano As String
    Private str_mes_ano As String
    Private dt_inicio As Date
    Private dt_fim As Date
    Private protocolo As Double
    Private sub_protocolo As Integer
End Class
