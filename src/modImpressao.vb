Imports System.Drawing.Printing

Module modImpressao

    ' As linhas da página, montadas a partir do banco antes da visualização.
    Public linhasImpressao As New List(Of String)

    ''' <summary>
    ''' Imprime a movimentação de veículo pCodigo (pTipo 0) numa visualização de impressão.
    ''' </summary>
    Sub ImprimirMovimentoVeiculos(ByVal pForm As Form, ByVal pTipo As Integer, ByVal pCodigo As String, ByVal pDataInicial As Object, ByVal pDataFinal As Object)
        Dim rs As New ADODB.Recordset
        ' The list is emptied before the query, so a missing record leaves it empty; the
        ' empty-trip test checks this.
        linhasImpressao.Clear()

        ' Val turns the code text into a number, so "00012" is looked up as id 12.
        rs.Open(classMySQL.Comando("select * from " & strBD_Veiculos & ".movto_veiculo where id=@id", "@id", Val(pCodigo)))
        ' RecordCount is the number of rows already loaded by Open, so zero means no trip with
        ' this id.
        If rs.RecordCount = 0 Then
            MsgBox("Nenhuma movimentação de veículo encontrada para impressão.", MsgBoxStyle.Exclamation, "Imprimir")
            Exit Sub
        End If

        ' The "00000" format pads to five digits, so id 42 prints as "00042".
        linhasImpressao.Add("MOVIMENTAÇÃO DE VEÍCULO N.º " & Format(rs("id").Value, "00000"))
        linhasImpressao.Add("Data de saída: " & Format(rs("data").Value, "dd/MM/yyyy"))
        linhasImpressao.Add("Veículo: " & Format(rs("id_veiculo").Value, "00000") & " - " & rs("indicativo").Value & " - " & rs("placa").Value & " - " & rs("descricao_veiculo").Value)
        linhasImpressao.Add("Ordem: " & Format(rs("id_ordem").Value, "00000") & " - " & rs("ordem").Value & "/" & rs("subordem").Value & " - " & rs("descricao_ordem").Value & " (" & rs("tipo").Value & ")")
        linhasImpressao.Add("Motivo da saída: " & rs("descricao_motivo_saida").Value)
        ' Hora gives an empty text for a missing time, so a trip not yet back prints "Chegada: "
        ' with no hour.
        linhasImpressao.Add("Saída: " & Hora(rs("hora_saida").Value) & "   Km: " & rs("km_saida").Value)
        linhasImpressao.Add("Chegada: " & Hora(rs("hora_chegada").Value) & "   Km: " & rs("km_chegada").Value)
        linhasImpressao.Add("Munck: " & Hora(rs("munck_inicio").Value) & " - " & Hora(rs("munck_fim").Value))
        linhasImpressao.Add("Descrição: " & rs("descricao").Value)

        linhasImpressao.Add("")
        linhasImpressao.Add("Colaboradores:")
        ' Open clears the columns and rows of the first query and moves back to the first row, so
        ' every header line must be added above this point.
        rs.Open(classMySQL.Comando("select id_colaborador,nome_colaborador from " & strBD_Veiculos & ".movto_veiculo_det where id_movto_veiculo=@id", "@id", Val(pCodigo)))
        ' With no collaborators the loop never runs and the heading stands alone.
        Do While Not rs.EOF
            linhasImpressao.Add("    " & Format(rs("id_colaborador").Value, "00000") & " - " & rs("nome_colaborador").Value)
            rs.MoveNext()
        Loop

        linhasImpressao.Add("")
        linhasImpressao.Add("Ordens de serviço:")
        rs.Open(classMySQL.Comando("select protocolo,sub_protocolo,descricao from " & strBD_Veiculos & ".movto_veiculo_os where id_movto_veiculo=@id", "@id", Val(pCodigo)))
        Do While Not rs.EOF
            linhasImpressao.Add("    " & rs("protocolo").Value & "/" & rs("sub_protocolo").Value & " - " & rs("descricao").Value)
            rs.MoveNext()
        Loop

        Dim documento As New PrintDocument
        ' The name is built from pCodigo rather than from the record; the print test compares it
        ' with the saved id.
        documento.DocumentName = "Movto de Veículos N.º " & Format(Val(pCodigo), "00000")
        ' ImprimirPagina reads the shared linhasImpressao each time a page is drawn, both in the
        ' preview and in Print, so the list must stay as built until the dialog closes.
        AddHandler documento.PrintPage, AddressOf ImprimirPagina
        Dim visualizacao As New PrintPreviewDialog
        visualizacao.Document = documento
        ' Under Mono the print button of the preview's own toolbar prints nothing, and the preview
        ' leaves its own controller on the document: the page is printed here.
        For Each barra As ToolBar In visualizacao.Controls.OfType(Of ToolBar)()
            AddHandler barra.ButtonClick, Sub(s, e)
                                              ' Only the button at index 0 of each toolbar prints;
                                              ' every other button returns here and keeps its
                                              ' normal behaviour.
                                              If barra.Buttons.IndexOf(e.Button) <> 0 Then Exit Sub
                                              ' A standard controller replaces the one the preview
                                              ' left on the document, so Print draws to the
                                              ' printer.
                                              documento.PrintController = New StandardPrintController
                                              documento.Print()
                                          End Sub
        Next
        ' ShowDialog blocks with pForm as owner until the preview is closed.
        visualizacao.ShowDialog(pForm)
    End Sub

    Private Function Hora(ByVal valor As Object) As String
        ' Zero dates already arrive as Null from the Recordset, so they also print as an empty
        ' text.
        If IsDBNull(valor) Then Return ""
        ' "HH:mm" is a 24-hour clock, so a time of 2:05 PM prints as "14:05".
        Return Format(valor, "HH:mm")
    End Function

    Private Sub ImprimirPagina(ByVal sender As Object, ByVal e As PrintPageEventArgs)
        Dim fonte As New Font("Arial", 10)
        ' Drawing starts at the top margin; each line moves y down by the font height plus 2.
        Dim y As Single = e.MarginBounds.Top
        For Each linha As String In linhasImpressao
            ' Empty strings draw nothing but still move y, which leaves the blank lines between
            ' sections.
            e.Graphics.DrawString(linha, fonte, Brushes.Black, e.MarginBounds.Left, y)
            y += fonte.GetHeight(e.Graphics) + 2
        Next
    End Sub

End Module
