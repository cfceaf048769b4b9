' Opens lookup windows: each Pesquisar sub builds a new Apoio.UI.frmPesquisaSimples, fills its
' numbered properties in turn, and shows it owned by the calling form. Each sub sets the owner
' form, a caller method name, a table name prefixed with a database name, an optional criterion,
' an ordering and three column arrays. The column arrays are fields of this module. The p6 matrix
' holds header text and a type code, and the p7 and p8 arrays hold matching column names or MySQL
' expressions. All properties are set before Show, and nothing is returned to the caller directly.
Imports Modulos.classPrincipal

Module modPesquisa

    ' Matriz das colunas
    '   (x, 0) - Cabeçalho da coluna
    '   (x, 1) - Tipo da coluna: "C", "D" ou "E"
    Private p6CustosOutros(,) As String = {{"Código", "D"},
                                           {"Data", "C"},
                                           {"Tipo de Custo", "E"},
                                           {"Veículo", "E"},
                                           {"Fornecedor", "E"},
                                           {"Valor da NF", "D"}}
    ''' <summary>
    ''' The last entry makes MySQL return a Brazilian-style amount. For example, FORMAT(1234.5, 2)
    ''' gives '1,234.50'. Turning '.' into '|' gives '1,234|50', turning ',' into '.' gives
    ''' '1.234|50', and turning '|' into ',' gives '1.234,50'. The temporary '|' keeps the decimal
    ''' point from being caught by the second swap.
    ''' </summary>
    Private p7CustosOutros() As String = {"id", "data", "descricao_tipo_custo", "descricao_veiculo", "descricao_fornecedor",
                                          "REPLACE(REPLACE(REPLACE(FORMAT(`valor_nf`, 2), '.', '|'), ',', '.'), '|', ',')"}
    ''' <summary>
    ''' The filter array repeats the list expressions entry for entry, including the formatted
    ''' amount, so both line up with the six header rows of p6CustosOutros.
    ''' </summary>
    Private p8CustosOutros() As String = {"id", "data", "descricao_tipo_custo", "descricao_veiculo", "descricao_fornecedor",
                                          "REPLACE(REPLACE(REPLACE(FORMAT(`valor_nf`, 2), '.', '|'), ',', '.'), '|', ',')"}
    '
    Private p6MovtoColaborador(,) As String = {{"Código", "D"},
                                               {"Colaborador", "D"},
                                               {"Data", "C"},
                                               {"Cód. Ordem", "D"},
                                               {"Tipo Ordem", "C"},
                                               {"Ordem", "E"},
                                               {"Sub-Ordem", "E"},
                                               {"Descrição Ordem", "E"},
                                               {"Evento", "E"},
                                               {"Qtde. Horas", "D"}}
    ''' <summary>
    ''' The second entry joins a zero-padded code and a name into one column. For example,
    ''' id_colaborador 42 becomes '00042 - ' followed by the name. A code longer than five digits is
    ''' cut to five by LPAD. CONVERT ... USING utf8 sets the character set of the joined text.
    ''' </summary>
    Private p7MovtoColaborador() As String = {"id", "CONVERT(CONCAT(LPAD(`id_colaborador`, 5, '0'), ' - ', `nome_colaborador`) USING utf8)",
                                              "data", "id_ordem", "tipo_ordem", "ordem", "subordem", "descricao_ordem",
                                              "descricao_evento", "quantidade_horas"}
    ''' <summary>
    ''' This matches p7MovtoColaborador exactly, so the combined code and name is used on the filter
    ''' side as well as in the list. Both arrays keep ten entries to match the ten header rows.
    ''' </summary>
    Private p8MovtoColaborador() As String = {"id", "CONVERT(CONCAT(LPAD(`id_colaborador`, 5, '0'), ' - ', `nome_colaborador`) USING utf8)",
                                              "data", "id_ordem", "tipo_ordem", "ordem", "subordem", "descricao_ordem",
                                              "descricao_evento", "quantidade_horas"}
    '
    ' Cadastro(perfil_usuario)
    Public p6PerfilU(,) As String = {{"Código", "D"},
                                     {"Descrição", "E"}}
    ''' <summary>
    ''' In every table group of this module, the p7 and p8 arrays have as many entries as the p6
    ''' matrix has rows, in the same order. Adding a column means adding it to all three arrays at
    ''' the same position.
    ''' </summary>
    Public p7PerfilU() As String = {"id_permissao", "descricao"}
    Public p8PerfilU() As String = {"id_permissao", "descricao"}
    '
    ' Cadastro(Equipe)
    Public p6Equipe(,) As String = {{"Código", "D"},
                                    {"Descrição", "E"}}
    Public p7Equipe() As String = {"id", "descricao"}
    Public p8Equipe() As String = {"id", "descricao"}
    '
    ' Cadastro(Ordem)
    Public p6OrdemMovto(,) As String = {{"Código", "D"},
                                        {"Ordem", "E"},
                                        {"Subordem", "E"},
                                        {"Descrição", "E"}}
    ''' <summary>
    ''' The key here is id_ordem, not id, and the same name must be given as the ordering wherever
    ''' these arrays are used.
    ''' </summary>
    Public p7OrdemMovto() As String = {"id_ordem", "ordem", "subordem", "descricao"}
    Public p8OrdemMovto() As String = {"id_ordem", "ordem", "subordem", "descricao"}
    '
    ' Cadastro(marca)
    Public p6Marca(,) As String = {{"Código", "D"},
                                   {"Descrição", "E"}}
    Public p7Marca() As String = {"id", "descricao"}
    Public p8Marca() As String = {"id", "descricao"}
    '
    ' Cadastro(tipo_movto)
    Public p6Tipo_movto(,) As String = {{"Código", "D"},
                                        {"Descrição", "E"}}
    Public p7Tipo_movto() As String = {"id", "descricao"}
    Public p8Tipo_movto() As String = {"id", "descricao"}
    '
    ' Cadastro(imobilizado)
    Public p6Imob(,) As String = {{"Registro", "D"},
                                  {"Código", "D"},
                                  {"Seq", "D"},
                                  {"Descrição", "E"},
                                  {"Unidade", "E"},
                                  {"I/M", "C"},
                                  {"Num. Patrimonial", "E"}}
    ''' <summary>
    ''' Registro comes first in the grid, but PesquisaImob orders the list by `id`, the second
    ''' column.
    ''' </summary>
    Public p7Imob() As String = {"registro", "id", "sequencia", "descricao_uar", "unidade", "forma_imobil", "num_patrimonial"}
    Public p8Imob() As String = {"registro", "id", "sequencia", "descricao_uar", "unidade", "forma_imobil", "num_patrimonial"}
    '
    ' Cadastro(fornecedor)
    Public p6Fornec(,) As String = {{"Código", "D"},
                                    {"Nome/Razão Social", "E"},
                                    {"CNPJ", "E"},
                                    {"Telefone", "E"}}
    ''' <summary>
    ''' This group lists the supplier by descricao. The p6Fornecedor group further down uses nome
    ''' and adds address columns, and that group is the one PesquisarFornecedor uses.
    ''' </summary>
    Public p7Fornec() As String = {"id", "descricao", "cnpj", "telefone"}
    Public p8Fornec() As String = {"id", "descricao", "cnpj", "telefone"}
    '
    ' Cadastro(tipo_agenda)
    Public p6Tipo_agenda(,) As String = {{"Código", "D"},
                                         {"Descrição", "E"}}
    Public p7Tipo_agenda() As String = {"id", "descricao"}
    Public p8Tipo_agenda() As String = {"id", "descricao"}
    '
    ' Cadastro(motivo_saida)
    Public p6motivo_saida(,) As String = {{"Código", "D"},
                                          {"Descrição", "E"}}
    Public p7motivo_saida() As String = {"id", "descricao"}
    Public p8motivo_saida() As String = {"id", "descricao"}
    '
    ' Cadastro(veiculo)
    Public p6Veiculo(,) As String = {{"Código", "D"},
                                     {"Descrição", "E"},
                                     {"Placa", "E"},
                                     {"Marca", "E"},
                                     {"Ano", "E"},
                                     {"Modelo", "E"},
                                     {"Indicativo", "E"}}
    ''' <summary>
    ''' The brand appears as the text column descricao_marca, so the grid shows and filters the
    ''' brand name rather than a brand code.
    ''' </summary>
    Public p7Veiculo() As String = {"id", "descricao", "placa", "descricao_marca", "ano", "modelo", "indicativo"}
    Public p8Veiculo() As String = {"id", "descricao", "placa", "descricao_marca", "ano", "modelo", "indicativo"}
    '
    ' Cadastro(colaborador)
    Public p6Colaborador(,) As String = {{"Código", "D"},
                                         {"Nome", "E"},
                                         {"CPF", "E"},
                                         {"RG", "E"},
                                         {"Setor", "E"},
                                         {"Profissão", "E"}}
    Public p7Colaborador() As String = {"id", "nome", "cpf", "rg", "descricao_setor", "profissao"}
    Public p8Colaborador() As String = {"id", "nome", "cpf", "rg", "descricao_setor", "profissao"}
    '
    ' Cadastro(evento)
    Public p6Evento(,) As String = {{"Código", "D"},
                                    {"Descrição", "E"},
                                    {"Cód Integração", "D"}}
    Public p7Evento() As String = {"id", "descricao", "id_integracao"}
    Public p8Evento() As String = {"id", "descricao", "id_integracao"}
    '
    ' Cadastro(ordem_vida)
    Public p6OrdemVida(,) As String = {{"Código", "D"},
                                       {"Ordem", "E"},
                                       {"Subordem", "E"},
                                       {"Modelo", "C"},
                                       {"Descrição", "E"},
                                       {"Motivo", "E"},
                                       {"Beneficiado", "E"},
                                       {"ACOC", "C"},
                                       {"Cód. Orçamento", "E"}}
    ''' <summary>
    ''' The ACOC header shows the column acoc_dt_emissao, and Cód. Orçamento shows
    ''' id_orcamento_string. PesquisarOrdem pairs these arrays with the cad_ordem table.
    ''' </summary>
    Public p7OrdemVida() As String = {"id_ordem", "cod_ordem", "sub_ordem", "modelo_ordem", "descricao", "motivo",
                                      "beneficiado", "acoc_dt_emissao", "id_orcamento_string"}
    Public p8OrdemVida() As String = {"id_ordem", "cod_ordem", "sub_ordem", "modelo_ordem", "descricao", "motivo",
                                      "beneficiado", "acoc_dt_emissao", "id_orcamento_string"}
    '
    ' Transportes(ordem_vida)
    Public p6HHTransp(,) As String = {{"Código", "D"},
                                      {"Ordem", "E"},
                                      {"Subordem", "E"},
                                      {"Descricação", "E"}}
    ''' <summary>
    ''' This four-column layout uses id as its key, unlike the ordem_vida arrays above, which use
    ''' id_ordem.
    ''' </summary>
    Public p7HHTransp() As String = {"id", "ordem", "subordem", "descricao"}
    Public p8HHTransp() As String = {"id", "ordem", "subordem", "descricao"}
    '
    ' Movimentações(movto_veiculo)
    Public p6MovVeiculo(,) As String = {{"Código", "D"},
                                        {"Ordem", "E"},
                                        {"Subordem", "E"},
                                        {"Descricação", "E"},
                                        {"Tipo", "E"},
                                        {"Cód Veículo", "D"},
                                        {"Descrição", "E"},
                                        {"Indicativo", "E"},
                                        {"Placa", "E"},
                                        {"Data", "E"}}
    ''' <summary>
    ''' The data column is passed as a raw column name, with no DATE_FORMAT call, unlike the date
    ''' columns of the OS groups.
    ''' </summary>
    Public p7MovVeiculo() As String = {"id", "ordem", "subordem", "descricao_ordem", "tipo", "id_veiculo",
                                       "descricao_veiculo", "indicativo", "placa", "data"}
    Public p8MovVeiculo() As String = {"id", "ordem", "subordem", "descricao_ordem", "tipo", "id_veiculo",
                                       "descricao_veiculo", "indicativo", "placa", "data"}
    '
    ' Movimentações(movto_hora)
    Public p6MovHora(,) As String = {{"Código", "D"},
                                     {"Ordem", "E"},
                                     {"Subordem", "E"},
                                     {"Descricação", "E"},
                                     {"Tipo", "E"},
                                     {"Cód Colaborador", "D"},
                                     {"Nome", "E"},
                                     {"Minutos", "E"}}
    ''' <summary>
    ''' The "Minutos" header shows quantidade_minuto as it is stored, with no conversion into hours.
    ''' </summary>
    Public p7MovHora() As String = {"id", "ordem", "subordem", "descricao_ordem", "tipo", "id_colaborador",
                                    "nome_colaborador", "quantidade_minuto"}
    Public p8MovHora() As String = {"id", "ordem", "subordem", "descricao_ordem", "tipo", "id_colaborador",
                                    "nome_colaborador", "quantidade_minuto"}
    '
    ' Movimentações(usuario)
    Public p6Usuario(,) As String = {{"Código", "D"},
                                     {"Nome", "E"}}
    Public p7Usuario() As String = {"id", "nome"}
    Public p8Usuario() As String = {"id", "nome"}
    '
    ' Cadastro(produto)
    Public p6Produto(,) As String = {{"Código", "D"},
                                     {"Descrição", "E"},
                                     {"Unidade", "C"}}
    Public p7Produto() As String = {"id", "descricao", "unidade"}
    Public p8Produto() As String = {"id", "descricao", "unidade"}
    '
    ' Ordens de serviço reais
    Public p6OS(,) As String = {{"Código", "D"},
                                {"Protocolo", "E"},
                                {"Data", "C"},
                                {"Zona/Livro/Conta", "E"},
                                {"Solicitante", "E"},
                                {"Descrição", "E"},
                                {"P", "C"}}
    ''' <summary>
    ''' The third entry formats data_soli as day/month/four-digit year. It converts the result to
    ''' utf8 text and aliases it back to the name data, so the grid gets a ready-made text date.
    ''' </summary>
    Public p7OS() As String = {"cod", "protocolo", "CONVERT(DATE_FORMAT(data_soli,'%d/%m/%Y') USING utf8) as data",
                               "zlc", "nomesol", "descr_serv", "prioridade"}
    ''' <summary>
    ''' On the filter side, the third entry is the raw data_soli column. This is the one position
    ''' where the p7 and p8 arrays of this group differ.
    ''' </summary>
    Public p8OS() As String = {"cod", "protocolo", "data_soli", "zlc", "nomesol", "descr_serv", "prioridade"}
    '
    ' Ordens de serviço reais(LC)
    Public p6OS_lc(,) As String = {{"Protocolo", "D"},
                                   {"Sub", "D"},
                                   {"Cod. AC", "D"},
                                   {"Atendimento", "E"},
                                   {"Data", "C"},
                                   {"Dt Agenda", "C"},
                                   {"Consumidor", "E"},
                                   {"UC", "E"},
                                   {"Nome", "E"},
                                   {"Motivo", "E"},
                                   {"Histórico", "E"}}
    ''' <summary>
    ''' Both date columns are formatted as day/month/year text and aliased to their own column
    ''' names. The other nine entries are plain column names.
    ''' </summary>
    Public p7OS_lc() As String = {"id", "id_sub", "id_class_comercial", "descr_class_comercial",
                                  "CONVERT(DATE_FORMAT(data,'%d/%m/%Y') USING utf8) as data",
                                  "CONVERT(DATE_FORMAT(data_agendamento,'%d/%m/%Y') USING utf8) as data_agendamento",
                                  "id_consumidor", "id_uc", "nome", "descricao_motivo", "historico"}
    ''' <summary>
    ''' The filter array uses the raw data and data_agendamento columns where p7OS_lc uses the
    ''' formatted expressions. The other entries are the same.
    ''' </summary>
    Public p8OS_lc() As String = {"id", "id_sub", "id_class_comercial", "descr_class_comercial", "data",
                                  "data_agendamento", "id_consumidor", "id_uc", "nome", "descricao_motivo", "historico"}
    '
    Public p6Fornecedor(,) As String = {{"Código", "D"},
                                        {"Nome/Razão Social", "E"},
                                        {"CNPJ", "E"},
                                        {"Endereço", "E"},
                                        {"Cidade", "E"},
                                        {"UF", "E"},
                                        {"Telefone", "E"}}
    ''' <summary>
    ''' The municipio column is shown under the header Cidade.
    ''' </summary>
    Public p7Fornecedor() As String = {"id", "nome", "cnpj", "endereco", "municipio", "uf", "telefone"}
    Public p8Fornecedor() As String = {"id", "nome", "cnpj", "endereco", "municipio", "uf", "telefone"}
    '
    Public p6Contato(,) As String = {{"Código", "D"},
                                     {"Nome", "E"},
                                     {"Endereço", "E"},
                                     {"Cidade", "E"},
                                     {"UF", "E"},
                                     {"Email", "E"},
                                     {"Telefone", "E"},
                                     {"Celular", "E"}}
    ''' <summary>
    ''' The Contato arrays are used with the fornecedor_contato table in PesquisarContato.
    ''' </summary>
    Public p7Contato() As String = {"id", "nome", "endereco", "cidade", "uf", "email", "telefone", "celular"}
    Public p8Contato() As String = {"id", "nome", "endereco", "cidade", "uf", "email", "telefone", "celular"}
    '
    Sub PesquisarMovtoHora(ByRef pFormOrigem As Form, _
                           ByVal pMetodoOrigem As String, _
                           ByVal pStrBD_Veiculos As String, _
                           Optional ByVal pCriterioOpcional As String = "")

        ' A new search window is built on each call, so settings never carry over from one lookup
        ' to the next.
        Dim pesquisa As New Apoio.UI.frmPesquisaSimples

        ' The owner form and method name are passed on together. The method name is plain text, so
        ' the compiler does not check it against the caller's real method names.
        pesquisa.p1FormOrigem = pFormOrigem
        pesquisa.p2MetodoOrigem = pMetodoOrigem
        ' The database name comes from the caller and is joined to the table with a dot, so
        ' passing an empty string leaves a leading dot in the table name.
        pesquisa.p3Tabela = pStrBD_Veiculos & ".movto_hora"
        ' The criterion defaults to an empty string when the caller omits it and is passed through
        ' unchanged.
        pesquisa.p4CriterioOpcional = pCriterioOpcional
        ' The ordering is passed as SQL text, and several columns can be given separated by
        ' commas, as PesquisarMovtoColaborador does.
        pesquisa.p5OrdemListagem = "id"
        pesquisa.p6Colunas = p6MovHora
        pesquisa.p7ColunasLista = p7MovHora
        pesquisa.p8ColunasFiltro = p8MovHora
        ' This is set to True in every sub of this module.
        pesquisa.p9RetornarResultado = True
        ' Show with an owner opens the window without blocking, so this sub returns before the
        ' user picks anything. Any choice has to reach the caller through the form and method name
        ' given above.
        pesquisa.Show(pFormOrigem)

    End Sub

    ''' <summary>
    ''' Unlike PesquisarMovtoHora, this sub takes no database-name parameter. It builds the table
    ''' name from the shared strBD_Veiculos value.
    ''' </summary>
    Sub PesquisarColaborador(ByRef pFormOrigem As Form, _
                             ByVal pMetodoOrigem As String, _
                            Optional ByVal pCriterioOpcional As String = "")

        Dim pesquisa As New Apoio.UI.frmPesquisaSimples

        pesquisa.p1FormOrigem = pFormOrigem
        pesquisa.p2MetodoOrigem = pMetodoOrigem
        pesquisa.p3Tabela = strBD_Veiculos & ".colaborador"
        pesquisa.p4CriterioOpcional = pCriterioOpcional
        pesquisa.p5OrdemListagem = "id"
        pesquisa.p6Colunas = p6Colaborador
        pesquisa.p7ColunasLista = p7Colaborador
        pesquisa.p8ColunasFiltro = p8Colaborador
        pesquisa.p9RetornarResultado = True
        pesquisa.Show(pFormOrigem)

    End Sub
    '
    Sub PesquisarCusto(ByRef pFormOrigem As Form, _
                       ByVal pMetodoOrigem As String, _
                       ByVal pStrBD_Veiculos As String, _
                       Optional ByVal pCriterioOpcional As String = "")

        Dim pesquisa As New Apoio.UI.frmPesquisaSimples

        pesquisa.p1FormOrigem = pFormOrigem
        pesquisa.p2MetodoOrigem = pMetodoOrigem
        ' The custo_outros table is read with the private CustosOutros arrays, whose last column
        ' is the formatted amount.
        pesquisa.p3Tabela = pStrBD_Veiculos & ".custo_outros"
        pesquisa.p4CriterioOpcional = pCriterioOpcional
        pesquisa.p5OrdemListagem = "id"
        pesquisa.p6Colunas = p6CustosOutros
        pesquisa.p7ColunasLista = p7CustosOutros
        pesquisa.p8ColunasFiltro = p8CustosOutros
        pesquisa.p9RetornarResultado = True
        pesquisa.Show(pFormOrigem)

    End Sub
    '
    Sub PesquisarMotivoSaida(ByRef pFormOrigem As Form, _
                             ByVal pMetodoOrigem As String, _
                             ByVal pStrBD_Veiculos As String, _
                             Optional ByVal pCriterioOpcional As String = "")

        Dim pesquisa As New Apoio.UI.frmPesquisaSimples

        pesquisa.p1FormOrigem = pFormOrigem
        pesquisa.p2MetodoOrigem = pMetodoOrigem
        pesquisa.p3Tabela = pStrBD_Veiculos & ".motivo_saida"
        pesquisa.p4CriterioOpcional = pCriterioOpcional
        ' Reasons are listed in order of their description rather than by code.
        pesquisa.p5OrdemListagem = "descricao"
        pesquisa.p6Colunas = p6motivo_saida
        pesquisa.p7ColunasLista = p7motivo_saida
        pesquisa.p8ColunasFiltro = p8motivo_saida
        pesquisa.p9RetornarResultado = True
        pesquisa.Show(pFormOrigem)

    End Sub
    '
    Sub PesquisarMovtoColaborador(ByRef pFormOrigem As Form, _
                             ByVal pMetodoOrigem As String, _
                             ByVal pStrBD_Veiculos As String, _
                             Optional ByVal pCriterioOpcional As String = "")

        Dim pesquisa As New Apoio.UI.frmPesquisaSimples

        pesquisa.p1FormOrigem = pFormOrigem
        pesquisa.p2MetodoOrigem = pMetodoOrigem
        pesquisa.p3Tabela = pStrBD_Veiculos & ".movto_colaborador"
        pesquisa.p4CriterioOpcional = pCriterioOpcional
        ' Rows are ordered first by date and then by collaborator code, so entries of one day stay
        ' grouped together.
        pesquisa.p5OrdemListagem = "data, id_colaborador"
        pesquisa.p6Colunas = p6MovtoColaborador
        pesquisa.p7ColunasLista = p7MovtoColaborador
        pesquisa.p8ColunasFiltro = p8MovtoColaborador
        pesquisa.p9RetornarResultado = True
        pesquisa.Show(pFormOrigem)

    End Sub
    '
    Sub PesquisarOrdem(ByRef pFormOrigem As Form, _
                       ByVal pMetodoOrigem As String, _
                       ByVal pBdVida As String, _
                       Optional ByVal pCriterioOpcional As String = "")

        Dim pesquisa As New Apoio.UI.frmPesquisaSimples

        pesquisa.p1FormOrigem = pFormOrigem
        pesquisa.p2MetodoOrigem = pMetodoOrigem
        ' The ordem_vida arrays are used here with the cad_ordem table in the database named by
        ' pBdVida.
        pesquisa.p3Tabela = pBdVida & ".cad_ordem"
        pesquisa.p4CriterioOpcional = pCriterioOpcional
        pesquisa.p5OrdemListagem = "id_ordem"
        pesquisa.p6Colunas = p6OrdemVida
        pesquisa.p7ColunasLista = p7OrdemVida
        pesquisa.p8ColunasFiltro = p8OrdemVida
        pesquisa.p9RetornarResultado = True
        pesquisa.Show(pFormOrigem)

    End Sub
    '
    Sub PesquisarVeiculo(ByRef pFormOrigem As Form, _
                  ByVal pMetodoOrigem As String, _
                 Optional ByVal pCriterioOpcional As String = "")

        Dim pesquisa As New Apoio.UI.frmPesquisaSimples

        pesquisa.p1FormOrigem = pFormOrigem
        pesquisa.p2MetodoOrigem = pMetodoOrigem
        ' The table is prefixed with the shared strBD_Veiculos value, as in PesquisarColaborador
        ' and PesquisarMovtoVeiculo.
        pesquisa.p3Tabela = strBD_Veiculos & ".veiculo"
        pesquisa.p4CriterioOpcional = pCriterioOpcional
        pesquisa.p5OrdemListagem = "id"
        pesquisa.p6Colunas = p6Veiculo
        pesquisa.p7ColunasLista = p7Veiculo
        pesquisa.p8ColunasFiltro = p8Veiculo
        pesquisa.p9RetornarResultado = True
        pesquisa.Show(pFormOrigem)

    End Sub
    '
    Sub PesquisarMovtoVeiculo(ByRef pFormOrigem As Form, _
                              ByVal pMetodoOrigem As String, _
                             Optional ByVal pCriterioOpcional As String = "")

        Dim pesquisa As New Apoio.UI.frmPesquisaSimples

        pesquisa.p1FormOrigem = pFormOrigem
        pesquisa.p2MetodoOrigem = pMetodoOrigem
        ' These rows use the MovVeiculo arrays, whose data column is listed without formatting.
        pesquisa.p3Tabela = strBD_Veiculos & ".movto_veiculo"
        pesquisa.p4CriterioOpcional = pCriterioOpcional
        pesquisa.p5OrdemListagem = "id"
        pesquisa.p6Colunas = p6MovVeiculo
        pesquisa.p7ColunasLista = p7MovVeiculo
        pesquisa.p8ColunasFiltro = p8MovVeiculo
        pesquisa.p9RetornarResultado = True
        pesquisa.Show(pFormOrigem)

    End Sub
    '
    Sub PesquisarProduto(ByRef pFormOrigem As Form, _
                      ByVal pMetodoOrigem As String, _
                     Optional ByVal pCriterioOpcional As String = "")

        Dim pesquisa As New Apoio.UI.frmPesquisaSimples

        pesquisa.p1FormOrigem = pFormOrigem
        pesquisa.p2MetodoOrigem = pMetodoOrigem
        ' The table name has no database prefix. MySQL then resolves produto in the connection's
        ' current default database.
        pesquisa.p3Tabela = "produto"
        pesquisa.p4CriterioOpcional = pCriterioOpcional
        pesquisa.p5OrdemListagem = "id"
        pesquisa.p6Colunas = p6Produto
        pesquisa.p7ColunasLista = p7Produto
        pesquisa.p8ColunasFiltro = p8Produto
        pesquisa.p9RetornarResultado = True
        pesquisa.Show(pFormOrigem)

    End Sub
    '
    Sub PesquisarFornecedor(ByRef pFormOrigem As Form, _
                        ByVal pMetodoOrigem As String, _
                        ByVal pBdAlmox As String, _
                        Optional ByVal pCriterioOpcional As String = "")

        Dim pesquisa As New Apoio.UI.frmPesquisaSimples

        pesquisa.p1FormOrigem = pFormOrigem
        pesquisa.p2MetodoOrigem = pMetodoOrigem
        ' The database name comes from the pBdAlmox parameter, and the table is paired with the
        ' p6Fornecedor group.
        pesquisa.p3Tabela = pBdAlmox & ".fornecedor"
        pesquisa.p4CriterioOpcional = pCriterioOpcional
        pesquisa.p5OrdemListagem = "id"
        pesquisa.p6Colunas = p6Fornecedor
        pesquisa.p7ColunasLista = p7Fornecedor
        pesquisa.p8ColunasFiltro = p8Fornecedor
        pesquisa.p9RetornarResultado = True
        pesquisa.Show(pFormOrigem)

    End Sub
    '
    Sub PesquisarContato(ByRef pFormOrigem As Form, _
                       ByVal pMetodoOrigem As String, _
                       ByVal pBdAlmox As String, _
                       Optional ByVal pCriterioOpcional As String = "")

        Dim pesquisa As New Apoio.UI.frmPesquisaSimples

        pesquisa.p1FormOrigem = pFormOrigem
        pesquisa.p2MetodoOrigem = pMetodoOrigem
        ' The table is built from the same pBdAlmox parameter as PesquisarFornecedor, so a
        ' supplier lookup and a contact lookup point at the same database when given the same
        ' name.
        pesquisa.p3Tabela = pBdAlmox & ".fornecedor_contato"
        pesquisa.p4CriterioOpcional = pCriterioOpcional
        pesquisa.p5OrdemListagem = "id"
        pesquisa.p6Colunas = p6Contato
        pesquisa.p7ColunasLista = p7Contato
        pesquisa.p8ColunasFiltro = p8Contato
        pesquisa.p9RetornarResultado = True
        pesquisa.Show(pFormOrigem)

    End Sub
    '
    Sub PesquisaImob(ByVal pFormOrigem As Form, _
                     ByVal pMetodoOrigem As String, _
                     Optional ByVal pCriterioOpcional As String = "")

        Dim pesquisa As New Apoio.UI.frmPesquisaSimples

        pesquisa.p1FormOrigem = pFormOrigem
        pesquisa.p2MetodoOrigem = pMetodoOrigem
        ' The database name is read from configuration under the key bd.integracao.imob on each
        ' call. Both names are wrapped in backticks, so a database name with a hyphen or other
        ' special characters still works in MySQL.
        pesquisa.p3Tabela = "`" & GetConfig("bd.integracao.imob", Nothing, "", "") & "`.`imob`"
        pesquisa.p4CriterioOpcional = pCriterioOpcional
        ' The ordering column is also quoted with backticks, to match how the table name is
        ' written above.
        pesquisa.p5OrdemListagem = "`id`" ' imob
        pesquisa.p6Colunas = p6Imob
        pesquisa.p7ColunasLista = p7Imob
        pesquisa.p8ColunasFiltro = p8Imob
        pesquisa.p9RetornarResultado = True
        pesquisa.Show(pFormOrigem)

    End Sub

End Module
