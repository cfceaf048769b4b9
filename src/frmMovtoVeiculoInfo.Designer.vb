<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMovtoVeiculoInfo
    Inherits System.Windows.Forms.Form

    'Descartar substituições de formulário para limpar a lista de componentes.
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

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMovtoVeiculoInfo))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.dtpPrevisao = New System.Windows.Forms.DateTimePicker()
        Me.dtpDesalocacao = New System.Windows.Forms.DateTimePicker()
        Me.dtpLocalizacao = New System.Windows.Forms.DateTimePicker()
        Me.dtpChegada = New System.Windows.Forms.DateTimePicker()
        Me.txtDataAlocacao = New System.Windows.Forms.TextBox()
        Me.txtDataOS = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ToolStrip1 = New Veiculos.Movto.ToolStripEx()
        Me.btSalvar = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.GroupBox1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.dtpPrevisao)
        Me.GroupBox1.Controls.Add(Me.dtpDesalocacao)
        Me.GroupBox1.Controls.Add(Me.dtpLocalizacao)
        Me.GroupBox1.Controls.Add(Me.dtpChegada)
        Me.GroupBox1.Controls.Add(Me.txtDataAlocacao)
        Me.GroupBox1.Controls.Add(Me.txtDataOS)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(12, 57)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(371, 203)
        Me.GroupBox1.TabIndex = 4
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Dados"
        '
        'dtpPrevisao
        '
        Me.dtpPrevisao.CustomFormat = "dd/MM/yyyy HH:mm:ss"
        Me.dtpPrevisao.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpPrevisao.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpPrevisao.Location = New System.Drawing.Point(171, 167)
        Me.dtpPrevisao.Name = "dtpPrevisao"
        Me.dtpPrevisao.ShowCheckBox = True
        Me.dtpPrevisao.Size = New System.Drawing.Size(160, 23)
        Me.dtpPrevisao.TabIndex = 11
        '
        'dtpDesalocacao
        '
        Me.dtpDesalocacao.CustomFormat = "dd/MM/yyyy HH:mm:ss"
        Me.dtpDesalocacao.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpDesalocacao.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpDesalocacao.Location = New System.Drawing.Point(171, 138)
        Me.dtpDesalocacao.Name = "dtpDesalocacao"
        Me.dtpDesalocacao.ShowCheckBox = True
        Me.dtpDesalocacao.Size = New System.Drawing.Size(160, 23)
        Me.dtpDesalocacao.TabIndex = 10
        '
        'dtpLocalizacao
        '
        Me.dtpLocalizacao.CustomFormat = "dd/MM/yyyy HH:mm:ss"
        Me.dtpLocalizacao.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpLocalizacao.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpLocalizacao.Location = New System.Drawing.Point(171, 109)
        Me.dtpLocalizacao.Name = "dtpLocalizacao"
        Me.dtpLocalizacao.ShowCheckBox = True
        Me.dtpLocalizacao.Size = New System.Drawing.Size(160, 23)
        Me.dtpLocalizacao.TabIndex = 9
        '
        'dtpChegada
        '
        Me.dtpChegada.CustomFormat = "dd/MM/yyyy HH:mm:ss"
        Me.dtpChegada.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpChegada.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpChegada.Location = New System.Drawing.Point(171, 80)
        Me.dtpChegada.Name = "dtpChegada"
        Me.dtpChegada.ShowCheckBox = True
        Me.dtpChegada.Size = New System.Drawing.Size(160, 23)
        Me.dtpChegada.TabIndex = 8
        '
        'txtDataAlocacao
        '
        Me.txtDataAlocacao.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDataAlocacao.Location = New System.Drawing.Point(171, 51)
        Me.txtDataAlocacao.Name = "txtDataAlocacao"
        Me.txtDataAlocacao.ReadOnly = True
        Me.txtDataAlocacao.Size = New System.Drawing.Size(160, 23)
        Me.txtDataAlocacao.TabIndex = 7
        Me.txtDataAlocacao.TabStop = False
        Me.txtDataAlocacao.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtDataOS
        '
        Me.txtDataOS.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDataOS.Location = New System.Drawing.Point(171, 22)
        Me.txtDataOS.Name = "txtDataOS"
        Me.txtDataOS.ReadOnly = True
        Me.txtDataOS.Size = New System.Drawing.Size(160, 23)
        Me.txtDataOS.TabIndex = 6
        Me.txtDataOS.TabStop = False
        Me.txtDataOS.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(47, 173)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(118, 15)
        Me.Label6.TabIndex = 5
        Me.Label6.Text = "Previsão de Término:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(29, 144)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(136, 15)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "Desalocação do Plantão:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(23, 115)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(142, 15)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "Localização do Problema:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(58, 86)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(104, 15)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Chegada ao Local:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(46, 54)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(119, 15)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Alocação do Plantão:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(37, 25)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(128, 15)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Abertura do Chamado:"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btSalvar, Me.ToolStripButton1})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(401, 54)
        Me.ToolStrip1.TabIndex = 3
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'btSalvar
        '
        Me.btSalvar.Image = My.Resources.Resources.accept
        Me.btSalvar.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btSalvar.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btSalvar.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btSalvar.Name = "btSalvar"
        Me.btSalvar.Size = New System.Drawing.Size(42, 51)
        Me.btSalvar.Text = "&Salvar"
        Me.btSalvar.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btSalvar.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.Image = CType(resources.GetObject("ToolStripButton1.Image"), System.Drawing.Image)
        Me.ToolStripButton1.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.ToolStripButton1.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton1.Name = "ToolStripButton1"
        Me.ToolStripButton1.Size = New System.Drawing.Size(46, 51)
        Me.ToolStripButton1.Text = "&Fechar"
        Me.ToolStripButton1.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolStripButton1.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'frmMovtoVeiculoInfo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(401, 272)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "frmMovtoVeiculoInfo"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Movto Veículo: Informação de Plantão"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolStrip1 As ToolStripEx
    Friend WithEvents btSalvar As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents dtpPrevisao As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpDesalocacao As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpLocalizacao As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpChegada As System.Windows.Forms.DateTimePicker
    Friend WithEvents txtDataAlocacao As System.Windows.Forms.TextBox
    Friend WithEvents txtDataOS As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
