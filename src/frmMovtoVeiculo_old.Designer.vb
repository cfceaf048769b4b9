Imports ADODB
Imports Apoio.UI

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmMovtoVeiculo_old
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

    ' objetos de pesquisas
    Private mes_ano As String
    Private str_mes_ano As String
    Private dt_inicio As Date
    Private dt_fim As Date

    Private bd_melrelia As String
    Private bd_veiculos As String
    Private bd_vida As String

    Private protocolo As String
    Private sub_protocolo As String

    Private id_movto_veiculo As Integer

End Class
