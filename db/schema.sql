-- Bancos e tabelas que o módulo de movimentação de veículos lê e grava.
-- linkcenter é o banco da conexão (ordens de serviço, configuração geral, usuários).

DROP DATABASE IF EXISTS linkcenter;
CREATE DATABASE linkcenter CHARACTER SET utf8mb4;
DROP DATABASE IF EXISTS veiculos;
CREATE DATABASE veiculos CHARACTER SET utf8mb4;
DROP DATABASE IF EXISTS vida;
CREATE DATABASE vida CHARACTER SET utf8mb4;
DROP DATABASE IF EXISTS almox;
CREATE DATABASE almox CHARACTER SET utf8mb4;
DROP DATABASE IF EXISTS nss;
CREATE DATABASE nss CHARACTER SET utf8mb4;
DROP DATABASE IF EXISTS faturamento;
CREATE DATABASE faturamento CHARACTER SET utf8mb4;
DROP DATABASE IF EXISTS imob;
CREATE DATABASE imob CHARACTER SET utf8mb4;

CREATE USER IF NOT EXISTS 'veiculos'@'localhost' IDENTIFIED BY 'veiculos';
GRANT ALL ON linkcenter.* TO 'veiculos'@'localhost';
GRANT ALL ON veiculos.* TO 'veiculos'@'localhost';
GRANT ALL ON vida.* TO 'veiculos'@'localhost';
GRANT ALL ON almox.* TO 'veiculos'@'localhost';
GRANT ALL ON nss.* TO 'veiculos'@'localhost';
GRANT ALL ON faturamento.* TO 'veiculos'@'localhost';
GRANT ALL ON imob.* TO 'veiculos'@'localhost';

CREATE TABLE linkcenter.configuracao (parametro VARCHAR(60) PRIMARY KEY, valor VARCHAR(255));
CREATE TABLE linkcenter.usuario (id INT AUTO_INCREMENT PRIMARY KEY, nome VARCHAR(100), login VARCHAR(40) UNIQUE);
CREATE TABLE linkcenter.rastreamento (id INT AUTO_INCREMENT PRIMARY KEY, id_usuario INT, data DATETIME, texto TEXT);
CREATE TABLE linkcenter.os (
  id INT, id_sub INT, id_uc INT, id_consumidor INT, id_reclamante INT, nome VARCHAR(100),
  data DATETIME, data_agendamento DATETIME, data_conclusao DATETIME, data_cancelamento DATETIME,
  id_class_comercial INT, descr_class_comercial VARCHAR(100), descricao_motivo VARCHAR(100), historico TEXT,
  data_atend_alocacao DATETIME, data_atend_chegada DATETIME, data_atend_localizacao DATETIME,
  data_atend_desalocacao DATETIME, data_atend_fim_previsto DATETIME, data_atend_fim DATETIME,
  PRIMARY KEY (id, id_sub));
CREATE TABLE linkcenter.os_historico (
  id INT AUTO_INCREMENT PRIMARY KEY, historico TEXT, data DATETIME, id_uc INT, id_consumidor INT, id_reclamante INT,
  id_atendimento INT, id_sub INT, id_usuario INT, data_hora_usuario DATETIME);
CREATE TABLE linkcenter.produto (id INT AUTO_INCREMENT PRIMARY KEY, descricao VARCHAR(100), unidade VARCHAR(10));

CREATE TABLE veiculos.configuracao (parametro VARCHAR(60) PRIMARY KEY, valor VARCHAR(255));
CREATE TABLE veiculos.veiculo (
  id INT AUTO_INCREMENT PRIMARY KEY, indicativo VARCHAR(20), placa VARCHAR(10), descricao VARCHAR(100), km DECIMAL(12,1),
  munck TINYINT(1) DEFAULT 0, descricao_marca VARCHAR(60), ano INT, modelo VARCHAR(60));
CREATE TABLE veiculos.motivo_saida (id INT AUTO_INCREMENT PRIMARY KEY, descricao VARCHAR(100));
CREATE TABLE veiculos.colaborador (
  id INT AUTO_INCREMENT PRIMARY KEY, nome VARCHAR(100), cpf VARCHAR(14), rg VARCHAR(20), descricao_setor VARCHAR(60), profissao VARCHAR(60));
CREATE TABLE veiculos.movto_veiculo (
  id INT AUTO_INCREMENT PRIMARY KEY, data DATE, descricao TEXT,
  id_ordem INT, ordem VARCHAR(20), subordem VARCHAR(20), descricao_ordem VARCHAR(255), tipo VARCHAR(3), odd TINYINT(1) DEFAULT 0,
  id_veiculo INT, descricao_veiculo VARCHAR(100), indicativo VARCHAR(20), placa VARCHAR(10),
  hora_saida DATETIME, km_saida DECIMAL(12,1), hora_chegada DATETIME, km_chegada DECIMAL(12,1),
  munck_inicio DATETIME, munck_fim DATETIME, id_motivo_saida INT, descricao_motivo_saida VARCHAR(100),
  id_usuario INT, nome_usuario VARCHAR(100), data_usuario DATETIME, data_cancelamento DATE);
CREATE TABLE veiculos.movto_veiculo_det (
  id INT AUTO_INCREMENT PRIMARY KEY, id_movto_veiculo INT, id_colaborador INT, nome_colaborador VARCHAR(100),
  id_usuario INT, nome_usuario VARCHAR(100), data_usuario DATETIME);
CREATE TABLE veiculos.movto_veiculo_os (
  id INT AUTO_INCREMENT PRIMARY KEY, id_movto_veiculo INT, protocolo INT, sub_protocolo INT, descricao VARCHAR(255));
CREATE TABLE veiculos.movto_veiculo_historico (
  id INT AUTO_INCREMENT PRIMARY KEY, id_movto_veiculo INT, historico TEXT, data DATETIME, id_usuario INT, nome_usuario VARCHAR(100));
CREATE TABLE veiculos.movto_hora (
  id INT AUTO_INCREMENT PRIMARY KEY, ordem VARCHAR(20), subordem VARCHAR(20), descricao_ordem VARCHAR(255), tipo VARCHAR(3),
  id_colaborador INT, nome_colaborador VARCHAR(100), quantidade_minuto INT);
CREATE TABLE veiculos.movto_colaborador (
  id INT AUTO_INCREMENT PRIMARY KEY, id_colaborador INT, nome_colaborador VARCHAR(100), data DATE, id_ordem INT, tipo_ordem VARCHAR(3),
  ordem VARCHAR(20), subordem VARCHAR(20), descricao_ordem VARCHAR(255), descricao_evento VARCHAR(100), quantidade_horas DECIMAL(8,2));
CREATE TABLE veiculos.custo_outros (
  id INT AUTO_INCREMENT PRIMARY KEY, data DATE, descricao_tipo_custo VARCHAR(100), descricao_veiculo VARCHAR(100),
  descricao_fornecedor VARCHAR(100), valor_nf DECIMAL(12,2));
CREATE TABLE veiculos.equipe (id INT AUTO_INCREMENT PRIMARY KEY, descricao VARCHAR(100));
CREATE TABLE veiculos.equipe_det (id INT AUTO_INCREMENT PRIMARY KEY, id_equipe INT);

CREATE TABLE vida.configuracao (parametro VARCHAR(60) PRIMARY KEY, valor VARCHAR(255));
CREATE TABLE vida.cad_ordem (
  id_ordem INT AUTO_INCREMENT PRIMARY KEY, cod_ordem VARCHAR(20), sub_ordem VARCHAR(20), descricao VARCHAR(255), modelo_ordem VARCHAR(3),
  motivo VARCHAR(100), beneficiado VARCHAR(100), acoc_dt_emissao DATE, id_orcamento_string VARCHAR(20));

CREATE TABLE almox.setor (id INT AUTO_INCREMENT PRIMARY KEY, descricao VARCHAR(100));
CREATE TABLE almox.fornecedor (
  id INT AUTO_INCREMENT PRIMARY KEY, nome VARCHAR(100), cnpj VARCHAR(18), endereco VARCHAR(100), municipio VARCHAR(60), uf CHAR(2), telefone VARCHAR(20));
CREATE TABLE almox.fornecedor_contato (
  id INT AUTO_INCREMENT PRIMARY KEY, nome VARCHAR(100), endereco VARCHAR(100), cidade VARCHAR(60), uf CHAR(2), email VARCHAR(100),
  telefone VARCHAR(20), celular VARCHAR(20));

CREATE TABLE nss.sistemas (id INT AUTO_INCREMENT PRIMARY KEY, prefixo_tabelas VARCHAR(20));

CREATE TABLE faturamento.solserv (
  cod INT AUTO_INCREMENT PRIMARY KEY, protocolo INT, data_soli DATE, zlc VARCHAR(20), nomesol VARCHAR(100), descr_serv VARCHAR(255), prioridade CHAR(1));

CREATE TABLE imob.imob (
  registro INT AUTO_INCREMENT PRIMARY KEY, id INT, sequencia INT, descricao_uar VARCHAR(100), unidade VARCHAR(10), forma_imobil CHAR(1),
  num_patrimonial VARCHAR(20));
