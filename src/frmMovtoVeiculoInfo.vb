''' <summary>
''' Shows and edits the service-order timestamps of one row in the os table, picked by the id and
''' sub-id given to the constructor. On load, Localizar fills two text boxes and four checkable date
''' pickers from that row. btSalvar sends only the four picker values back through Salvar. A checked
''' picker stands for a stored date and an unchecked one for NULL, both when reading and when
''' writing. The constructor must set bd_fatd, which prefixes the table name in both queries, before
''' the form loads.
''' </summary>
Public Class frmMovtoVeiculoInfo
    Private bd_veiculos As String
    Private bd_fatd As String
    ''' <summary>
    ''' Together with sub_protocolo, this selects the single os row; both are joined into the SQL
    ''' text as bare numbers.
    ''' </summary>
    Private protocolo As Double
    Private sub_protocolo As Integer
    Public Sub New(ByVal pProtocolo As Double, ByVal pSub_Protocolo As Integer, ByVal pStrBD_Veiculos As String, ByVal pStrBD_Fatd As String)

        ' Esta chamada é necessária pelo Windows Form Designer.
        InitializeComponent()

        ' Adicione qualquer inicialização após a chamada de InitializeComponent().
        Me.protocolo = pProtocolo
        Me.sub_protocolo = pSub_Protocolo
        Me.bd_fatd = pStrBD_Fatd
        Me.bd_veiculos = pStrBD_Veiculos
    End Sub
    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click
        ' Closes the form without saving, so unsaved picker changes are lost.
        Me.Close()
    End Sub
    Private Sub Localizar()
        Dim strSQL As String = "select data,data_atend_alocacao,data_atend_chegada,data_atend_localizacao,data_atend_desalocacao,data_atend_fim_previsto from " & bd_fatd & ".os where id=" & protocolo & " and id_sub=" & sub_protocolo
        Dim rs As New ADODB.Recordset
        If Modulos.classMySQL.Consultar(strSQL, rs, True, True) Then
            ' If no row matches, every control keeps its designer default.
            If rs.RecordCount > 0 Then
                If Not IsDBNull(rs.Fields("data").Value) Then
                    txtDataOS.Text = Format(rs.Fields("data").Value, "dd/MM/yyyy HH:mm:ss")
                Else
                    ' A NULL date shows as an empty box rather than a placeholder date.
                    txtDataOS.Text = ""
                End If
                If Not IsDBNull(rs.Fields("data_atend_alocacao").Value) Then
                    txtDataAlocacao.Text = Format(rs.Fields("data_atend_alocacao").Value, "dd/MM/yyyy HH:mm:ss")
                Else
                    txtDataAlocacao.Text = ""
                End If
                If Not IsDBNull(rs.Fields("data_atend_chegada").Value) Then
                    dtpChegada.Value = Format(rs.Fields("data_atend_chegada").Value, "dd/MM/yyyy HH:mm:ss")
                    ' Checking the picker marks the column as non-null, so Salvar will write this
                    ' date back instead of NULL.
                    dtpChegada.Checked = True
                Else
                    dtpChegada.Checked = False
                End If
                If Not IsDBNull(rs.Fields("data_atend_localizacao").Value) Then
                    dtpLocalizacao.Value = Format(rs.Fields("data_atend_localizacao").Value, "dd/MM/yyyy HH:mm:ss")
                    dtpLocalizacao.Checked = True
                Else
                    dtpLocalizacao.Checked = False
                End If
                If Not IsDBNull(rs.Fields("data_atend_desalocacao").Value) Then
                    dtpDesalocacao.Value = Format(rs.Fields("data_atend_desalocacao").Value, "dd/MM/yyyy HH:mm:ss")
                    dtpDesalocacao.Checked = True
                Else
                    dtpDesalocacao.Checked = False
                End If
                If Not IsDBNull(rs.Fields("data_atend_fim_previsto").Value) Then
                    dtpPrevisao.Value = Format(rs.Fields("data_atend_fim_previsto").Value, "dd/MM/yyyy HH:mm:ss")
                    dtpPrevisao.Checked = True
                Else
                    dtpPrevisao.Checked = False
                End If
            End If
        End If
    End Sub
    Private Function Salvar() As Boolean
        ' Only the four picker columns are updated; data and data_atend_alocacao are shown but
        ' never written.
        Dim strSQL As String = "update " & bd_fatd & ".os set "
        ' A checked picker yields a quoted 'yyyy-MM-dd HH:mm:ss' literal; an unchecked one yields
        ' data_atend_chegada=NULL, clearing the column.
        strSQL = strSQL & "data_atend_chegada=" & IIf(dtpChegada.Checked, "'" & Format(dtpChegada.Value, "yyyy-MM-dd HH:mm:ss") & "'", "NULL") & ","
        strSQL = strSQL & "data_atend_localizacao=" & IIf(dtpLocalizacao.Checked, "'" & Format(dtpLocalizacao.Value, "yyyy-MM-dd HH:mm:ss") & "'", "NULL") & ","
        strSQL = strSQL & "data_atend_desalocacao=" & IIf(dtpDesalocacao.Checked, "'" & Format(dtpDesalocacao.Value, "yyyy-MM-dd HH:mm:ss") & "'", "NULL") & ","
        ' The last column has no trailing comma because the where clause follows.
        strSQL = strSQL & "data_atend_fim_previsto=" & IIf(dtpPrevisao.Checked, "'" & Format(dtpPrevisao.Value, "yyyy-MM-dd HH:mm:ss") & "'", "NULL")
        strSQL = strSQL & " where id=" & protocolo & " and id_sub=" & sub_protocolo
        If Modulos.classMySQL.Executar(strSQL, True, True, 0) Then
            MsgBox("Informações salvas com sucesso.", MsgBoxStyle.Information, "Salvo")
            Return True
        Else
            Return False
        End If
    End Function
    Private Sub frmMovtoVeiculoInfo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Localizar()
    End Sub

    Private Sub btSalvar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btSalvar.Click
        ' The Boolean result is ignored here, and the form stays open after a save.
        Me.Salvar()
    End Sub
End Class
