-- Dados de exemplo para as telas.

INSERT INTO linkcenter.usuario (id, nome, login) VALUES (1, 'Administrador', 'admin');
INSERT INTO linkcenter.configuracao VALUES ('bd.integracao.almox', 'almox'), ('bd.integracao.faturamento', 'faturamento'), ('bd.integracao.imob', 'imob');
INSERT INTO linkcenter.os (id, id_sub, id_uc, id_consumidor, id_reclamante, nome, data, data_agendamento, id_class_comercial, descr_class_comercial, descricao_motivo, historico) VALUES
  (1001, 1, 501, 301, 401, 'POSTE CAÍDO NA RUA DAS FLORES', '2026-12-01 08:10:00', '2026-12-01 09:00:00', 12, 'EMERGÊNCIA', 'POSTE CAÍDO', 'Poste derrubado por caminhão'),
  (1002, 1, 502, 302, 402, 'FALTA DE ENERGIA - CENTRO', '2026-12-02 14:30:00', NULL, 10, 'FALTA DE ENERGIA', 'SEM ENERGIA', 'Bairro sem energia'),
  (1002, 2, 502, 302, 402, 'FALTA DE ENERGIA - CENTRO (RETORNO)', '2026-12-03 07:45:00', NULL, 10, 'FALTA DE ENERGIA', 'SEM ENERGIA', 'Retorno da equipe');
INSERT INTO linkcenter.os (id, id_sub, nome, data, data_conclusao) VALUES (1000, 1, 'TROCA DE MEDIDOR (CONCLUÍDA)', '2026-11-20 10:00:00', '2026-11-21 10:00:00');
INSERT INTO linkcenter.produto (descricao, unidade) VALUES ('CABO DE ALUMÍNIO 4 AWG', 'M'), ('ISOLADOR DE PINO', 'UN');

INSERT INTO veiculos.configuracao VALUES ('ano_mes', '202612'), ('bd.integracao.vida', 'vida'), ('bd.integracao.linkcenter', 'linkcenter');
INSERT INTO veiculos.veiculo (id, indicativo, placa, descricao, km, munck, descricao_marca, ano, modelo) VALUES
  (1, 'CB-01', 'ABC1D23', 'CAMINHÃO MUNCK', 85320, 1, 'MERCEDES-BENZ', 2019, 'ATEGO 1719'),
  (2, 'PK-02', 'QWE4R56', 'CAMINHONETE CABINE DUPLA', 40210, 0, 'TOYOTA', 2021, 'HILUX'),
  (3, 'UT-03', 'ZXC7V89', 'UTILITÁRIO', 12050, 0, 'FIAT', 2023, 'STRADA');
INSERT INTO veiculos.motivo_saida (id, descricao) VALUES (1, 'ATENDIMENTO EMERGENCIAL'), (2, 'MANUTENÇÃO PREVENTIVA'), (3, 'LIGAÇÃO NOVA');
INSERT INTO veiculos.colaborador (id, nome, cpf, rg, descricao_setor, profissao) VALUES
  (1, 'JOÃO DA SILVA', '111.222.333-44', '1234567', 'MANUTENÇÃO', 'ELETRICISTA'),
  (2, 'MARIA SOUZA', '555.666.777-88', '7654321', 'OPERAÇÃO', 'MOTORISTA'),
  (3, 'PEDRO OLIVEIRA', '999.888.777-66', '1122334', 'MANUTENÇÃO', 'AUXILIAR');

INSERT INTO vida.configuracao VALUES ('mes_contabil', '12'), ('ano_contabil', '2026');
INSERT INTO vida.cad_ordem (id_ordem, cod_ordem, sub_ordem, descricao, modelo_ordem, motivo, beneficiado, acoc_dt_emissao, id_orcamento_string) VALUES
  (1, 'ODI-0101', '01', 'EXTENSÃO DE REDE - LOTEAMENTO NORTE', 'ODI', 'EXPANSÃO', 'PREFEITURA', NULL, 'ORC-101'),
  (2, 'ODS-0202', '01', 'PODA DE ÁRVORES - AV. BRASIL', 'ODS', 'MANUTENÇÃO', 'CONCESSIONÁRIA', '2026-12-05', 'ORC-202'),
  (3, 'ODD-0303', '02', 'DESLIGAMENTO PROGRAMADO', 'ODD', 'MANUTENÇÃO', 'CONCESSIONÁRIA', '0000-00-00', 'ORC-303'),
  (4, 'ODI-0404', '01', 'REFORÇO DE REDE (ACOC EMITIDO)', 'ODI', 'EXPANSÃO', 'COOPERADO', '2026-11-10', 'ORC-404');

INSERT INTO almox.setor (id, descricao) VALUES (1, 'ALMOXARIFADO CENTRAL'), (2, 'OFICINA');
INSERT INTO almox.fornecedor (nome, cnpj, endereco, municipio, uf, telefone) VALUES ('AUTO PEÇAS BOA VIAGEM LTDA', '11.222.333/0001-81', 'RUA A, 100', 'CURITIBA', 'PR', '(41) 3333-0000');
INSERT INTO almox.fornecedor_contato (nome, endereco, cidade, uf, email, telefone, celular) VALUES ('CARLOS LIMA', 'RUA A, 100', 'CURITIBA', 'PR', 'carlos@example.com', '(41) 3333-0001', '(41) 99999-0001');

INSERT INTO nss.sistemas (id, prefixo_tabelas) VALUES (1, 'vei'), (2, 'vid');

INSERT INTO faturamento.solserv (protocolo, data_soli, zlc, nomesol, descr_serv, prioridade) VALUES (2001, '2026-12-04', '01/002/0003', 'ANA PEREIRA', 'RELIGAÇÃO DE ENERGIA', 'A');
INSERT INTO imob.imob (id, sequencia, descricao_uar, unidade, forma_imobil, num_patrimonial) VALUES (10, 1, 'TRANSFORMADOR 75 KVA', 'UN', 'I', 'PAT-0001');
INSERT INTO veiculos.movto_hora (ordem, subordem, descricao_ordem, tipo, id_colaborador, nome_colaborador, quantidade_minuto) VALUES ('ODI-0101', '01', 'EXTENSÃO DE REDE - LOTEAMENTO NORTE', 'ODI', 1, 'JOÃO DA SILVA', 90);
INSERT INTO veiculos.movto_colaborador (id_colaborador, nome_colaborador, data, id_ordem, tipo_ordem, ordem, subordem, descricao_ordem, descricao_evento, quantidade_horas) VALUES (1, 'JOÃO DA SILVA', '2026-12-01', 1, 'ODI', 'ODI-0101', '01', 'EXTENSÃO DE REDE - LOTEAMENTO NORTE', 'HORA NORMAL', 1.75);
INSERT INTO veiculos.custo_outros (data, descricao_tipo_custo, descricao_veiculo, descricao_fornecedor, valor_nf) VALUES ('2026-12-02', 'PNEUS', 'CAMINHÃO MUNCK', 'AUTO PEÇAS BOA VIAGEM LTDA', 1234.50);
