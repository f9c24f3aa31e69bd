# Tabelas.sql: the MariaDB/MySQL schema of the FENRAVAN edition and the rows a first start needs.
#
# Loaded by scripts/db-setup.sh (mariadb client) and, when found beside NFe.exe, by the program
# itself at start (Geral.ProcessaTabela: statement by statement, each ending in ";" at the end
# of a line; lines starting with # or / are skipped; backquotes are removed; the file is deleted
# after a full run). So: comments only on # lines, no backquotes, and every statement may run
# again (CREATE TABLE IF NOT EXISTS, INSERT IGNORE or insert-when-missing).
#
# Tables and columns are the ones the code names in its SQL (INSERT/UPDATE/SELECT/WHERE) and
# the columns it reads from the rows. The server runs with lower_case_table_names=1 (the code
# spells one table several ways) and without strict sql_mode (see scripts/db-setup.sh).
# Yes/No columns are BIT(1), SQL Server's bit: a VB True written as -1 is stored as 1 (non-strict
# sql_mode), and the SQL Server stand-in (stubs/SqlServerLocal) returns them as booleans.
#
# Two names are reserved words in MariaDB (configuracoes.SSL, cst.Mod) and are written with
# their table name; the columns of Municipios with spaces in their names come from a
# SELECT with quoted aliases, as the program removes backquotes.
#
# Tables the code creates itself are left out: AtualizacaoBanco (Cytanex.NFE ExecutorAtualizacoes),
# Impostos (Impostos*.CriarTabelaImpostos), ImpostoGeral (ADOImpostoGeralRepository).
#
CREATE TABLE IF NOT EXISTS Alid001 (
  Ativo BIT(1) DEFAULT 0,
  Bairro VARCHAR(150),
  CEP VARCHAR(150),
  CGC VARCHAR(150),
  Cidade VARCHAR(150),
  CodCidade BIGINT DEFAULT 0,
  CodCliente BIGINT DEFAULT 0,
  Codigo BIGINT DEFAULT 0,
  CodigoIBGEPais BIGINT DEFAULT 0,
  CODMUN BIGINT DEFAULT 0,
  Complemento VARCHAR(150),
  Contato VARCHAR(150),
  CPF VARCHAR(150),
  CreditoUtilizado DOUBLE DEFAULT 0,
  email VARCHAR(150),
  ENDERECO VARCHAR(150),
  ESTADO VARCHAR(150),
  FANTASIA VARCHAR(150),
  Fax VARCHAR(150),
  Fone1 VARCHAR(150),
  Fone2 VARCHAR(150),
  INSCEST VARCHAR(150),
  LimiteCredito DOUBLE DEFAULT 0,
  mae VARCHAR(150),
  Numero VARCHAR(60),
  NumeroEndereco VARCHAR(60),
  ObsComercial VARCHAR(150),
  ObsFinaceiro VARCHAR(150),
  Pai VARCHAR(150),
  Pais VARCHAR(150),
  RAZAOSOC VARCHAR(150),
  rg VARCHAR(150),
  Telefone VARCHAR(150),
  TipoContribuinte VARCHAR(60),
  END VARCHAR(150),
  EmailFinanceiro VARCHAR(150),
  InscricaoMunicipal VARCHAR(150),
  InscricaoSuframa VARCHAR(150)
);
CREATE TABLE IF NOT EXISTS Alid002 (
  cgc VARCHAR(150),
  Codigo BIGINT NOT NULL AUTO_INCREMENT,
  cpf VARCHAR(150),
  Nome VARCHAR(150),
  RAZAOSOC VARCHAR(150),
  Bairro VARCHAR(150),
  CEP VARCHAR(150),
  Complemento VARCHAR(150),
  END VARCHAR(150),
  ESTADO VARCHAR(150),
  Email VARCHAR(150),
  FONE1 VARCHAR(150),
  INSCEST VARCHAR(150),
  cidade VARCHAR(150),
  numero VARCHAR(60),
  PRIMARY KEY (Codigo)
);
CREATE TABLE IF NOT EXISTS Alid004 (
  cod BIGINT NOT NULL AUTO_INCREMENT,
  Nome VARCHAR(150),
  QUANTIDADE DOUBLE DEFAULT 0,
  Simbolo VARCHAR(150),
  Unidade VARCHAR(150),
  PRIMARY KEY (cod)
);
CREATE TABLE IF NOT EXISTS alid005 (
  COD BIGINT DEFAULT 0,
  CodigoIBGEEstado BIGINT DEFAULT 0,
  CodigoIBGEMunicipio BIGINT DEFAULT 0,
  ESTADO VARCHAR(150),
  modelo VARCHAR(60),
  NOME VARCHAR(150),
  status VARCHAR(60),
  Codigo BIGINT NOT NULL AUTO_INCREMENT,
  IBGECidade VARCHAR(150),
  IBGEEstado VARCHAR(150),
  PRIMARY KEY (Codigo)
);
CREATE TABLE IF NOT EXISTS ALID008 (
  Codigo BIGINT NOT NULL AUTO_INCREMENT,
  VENDA VARCHAR(150),
  XTPMONET VARCHAR(150),
  DescricaoNFE VARCHAR(150),
  TPMONET VARCHAR(150),
  PRIMARY KEY (Codigo)
);
CREATE TABLE IF NOT EXISTS Alid009 (
  AliquotaCofins DOUBLE DEFAULT 0,
  AliquotaPis DOUBLE DEFAULT 0,
  CFOP_Cupom VARCHAR(150),
  ClFiscal VARCHAR(150),
  CODBAR BIGINT DEFAULT 0,
  Codigo BIGINT NOT NULL AUTO_INCREMENT,
  codigobase BIGINT DEFAULT 0,
  codigopesquisa VARCHAR(60),
  codprefixo VARCHAR(60),
  codsufixo VARCHAR(60),
  ComissaoFornecedor DOUBLE DEFAULT 0,
  CST VARCHAR(150),
  CST_Cupom VARCHAR(150),
  custoaltocusto DOUBLE DEFAULT 0,
  custobaixocusto DOUBLE DEFAULT 0,
  Desativar BIT(1) DEFAULT 0,
  descon VARCHAR(150),
  FABRICANTE VARCHAR(150),
  Grupo VARCHAR(150),
  IAT VARCHAR(150),
  Icms DOUBLE DEFAULT 0,
  ImpostoTotal VARCHAR(150),
  ipi DOUBLE DEFAULT 0,
  ItemNovo VARCHAR(150),
  liberado BIT(1) DEFAULT 0,
  local1 VARCHAR(150),
  local2 VARCHAR(150),
  lucro VARCHAR(150),
  maximo VARCHAR(150),
  minimo VARCHAR(150),
  MPVENDA VARCHAR(150),
  multiplositens VARCHAR(150),
  NOME VARCHAR(150),
  PMU VARCHAR(150),
  pST DOUBLE DEFAULT 0,
  PTAB DOUBLE DEFAULT 0,
  QTDUNIMED DOUBLE DEFAULT 0,
  QuantEstoque DOUBLE DEFAULT 0,
  QuantFiscal DOUBLE DEFAULT 0,
  quantgeral DOUBLE DEFAULT 0,
  quantUnidade DOUBLE DEFAULT 0,
  Tipo_Atividade VARCHAR(60),
  TipoAliquota VARCHAR(60),
  UNIMED VARCHAR(150),
  vBCSTRet DOUBLE DEFAULT 0,
  vICMSSTRet DOUBLE DEFAULT 0,
  vICMSSubstituto DOUBLE DEFAULT 0,
  NomeCliente VARCHAR(150),
  codnota BIGINT DEFAULT 0,
  PRIMARY KEY (Codigo)
);
CREATE TABLE IF NOT EXISTS alid015 (
  Acrescimo DOUBLE DEFAULT 0,
  BoletoCaixa VARCHAR(150),
  Boletogerado VARCHAR(150),
  cliente VARCHAR(150),
  Codigo BIGINT NOT NULL AUTO_INCREMENT,
  data DATETIME NULL,
  DTPAGTO DATETIME NULL,
  DTVENC DATETIME NULL,
  nf VARCHAR(150),
  NossoNumero VARCHAR(150),
  TIPORD VARCHAR(60),
  TPMONET VARCHAR(150),
  valor DOUBLE DEFAULT 0,
  VALPAGO VARCHAR(150),
  nfe1 VARCHAR(150),
  PRIMARY KEY (Codigo)
);
CREATE TABLE IF NOT EXISTS Alid050 (
  cep VARCHAR(150),
  CGCCPFTRAN VARCHAR(150),
  ChaveAcesso VARCHAR(150),
  CLIENTE VARCHAR(150),
  codigo BIGINT NOT NULL AUTO_INCREMENT,
  codnota BIGINT DEFAULT 0,
  DataCancelamento DATETIME NULL,
  DataHoraRecibo DATETIME NULL,
  dias INT DEFAULT 0,
  DTEMIS DATETIME NULL,
  ENDTRANS VARCHAR(150),
  finalidadeEmissao INT DEFAULT 0,
  FomaEmissao INT DEFAULT 0,
  fonetransp VARCHAR(150),
  formapag VARCHAR(150),
  INSCEST VARCHAR(150),
  Modelo VARCHAR(60),
  MotivoCancelamento LONGTEXT,
  MUNICTRANS VARCHAR(150),
  NATUREZA VARCHAR(150),
  NomeVendedorImprimir VARCHAR(150),
  NumeroEvento BIGINT DEFAULT 0,
  NumeroRecibo VARCHAR(60),
  NUMNF BIGINT DEFAULT 0,
  PLACATRANS VARCHAR(150),
  ProtocoloCancelamento VARCHAR(150),
  protocolonfe VARCHAR(150),
  Serie VARCHAR(60),
  status VARCHAR(60),
  tiponota VARCHAR(60),
  TipoOperacao VARCHAR(60),
  TIPOTRANS VARCHAR(60),
  transmitida BIT(1) DEFAULT 0,
  TRANSP VARCHAR(150),
  UFMUNIC VARCHAR(150),
  UFTRANS VARCHAR(150),
  valornota DOUBLE DEFAULT 0,
  valorproduto DOUBLE DEFAULT 0,
  Vendedor VARCHAR(150),
  PRIMARY KEY (codigo)
);
CREATE TABLE IF NOT EXISTS alid052 (
  AliquotaICMSST DOUBLE DEFAULT 0,
  AliquotaInternaDestino DOUBLE DEFAULT 0,
  AliquotaInternaOrigem DOUBLE DEFAULT 0,
  AliquotaIPI DOUBLE DEFAULT 0,
  BaseCalculoICMSST DOUBLE DEFAULT 0,
  BaseCalculoIcmsSTRetido DOUBLE DEFAULT 0,
  BaseCalculoIPI DOUBLE DEFAULT 0,
  BaseCofins DOUBLE DEFAULT 0,
  BaseIbsCbs DOUBLE DEFAULT 0,
  BaseIcms DOUBLE DEFAULT 0,
  basePis DOUBLE DEFAULT 0,
  CEST VARCHAR(150),
  CFOP VARCHAR(150),
  ClassificacaoFiscal VARCHAR(150),
  codigo BIGINT NOT NULL AUTO_INCREMENT,
  CodigoImposto BIGINT DEFAULT 0,
  CodigoNota BIGINT DEFAULT 0,
  codProd BIGINT DEFAULT 0,
  confins DOUBLE DEFAULT 0,
  CreditoIcmsAproveitado DOUBLE DEFAULT 0,
  CST VARCHAR(150),
  cstcofins VARCHAR(150),
  CstIPI VARCHAR(150),
  cstpis VARCHAR(150),
  desconto DOUBLE DEFAULT 0,
  descricao LONGTEXT,
  despAcessorias DOUBLE DEFAULT 0,
  emissao DATETIME NULL,
  frete DOUBLE DEFAULT 0,
  icms DOUBLE DEFAULT 0,
  IcmsSTRetido DOUBLE DEFAULT 0,
  ImpostoGeral VARCHAR(150),
  IPI_Devolucao DOUBLE DEFAULT 0,
  ITEM INT DEFAULT 0,
  ModalidadeBaseCalculo VARCHAR(150),
  ModoCalculo VARCHAR(150),
  MotivoDesoneracao VARCHAR(150),
  NumeroOrdemCompra VARCHAR(60),
  NumNf BIGINT DEFAULT 0,
  OrdemCompra VARCHAR(150),
  PercentualValorAgregado DOUBLE DEFAULT 0,
  PerPartilhaInterestadual VARCHAR(150),
  pFCPUFDest DOUBLE DEFAULT 0,
  pICMSInter DOUBLE DEFAULT 0,
  Pis DOUBLE DEFAULT 0,
  pST DOUBLE DEFAULT 0,
  QTDE DOUBLE DEFAULT 0,
  QTDUM DOUBLE DEFAULT 0,
  ReducaoBaseIcms DOUBLE DEFAULT 0,
  Seguro DOUBLE DEFAULT 0,
  UNIMED VARCHAR(150),
  ValorCofins DOUBLE DEFAULT 0,
  ValorIcms DOUBLE DEFAULT 0,
  ValorIcmsDesoneracao DOUBLE DEFAULT 0,
  ValorIPi DOUBLE DEFAULT 0,
  ValorPis DOUBLE DEFAULT 0,
  VALUNIT VARCHAR(150),
  vBCSTRet DOUBLE DEFAULT 0,
  VIcmsDestino DOUBLE DEFAULT 0,
  VIcmsFCPDestino DOUBLE DEFAULT 0,
  VIcmsRemetente DOUBLE DEFAULT 0,
  vICMSSTRet DOUBLE DEFAULT 0,
  vICMSSubstituto DOUBLE DEFAULT 0,
  PRIMARY KEY (codigo)
);
CREATE TABLE IF NOT EXISTS Alid200 (
  Ativo BIT(1) DEFAULT 0,
  Codigo BIGINT NOT NULL AUTO_INCREMENT,
  nome VARCHAR(150),
  COMISSAO DOUBLE DEFAULT 0,
  PRIMARY KEY (Codigo)
);
CREATE TABLE IF NOT EXISTS alid201 (
  CLIENTE VARCHAR(150),
  com DOUBLE DEFAULT 0,
  COMISSAO DOUBLE DEFAULT 0,
  DATAVENDA DATETIME NULL,
  DescontUnitario VARCHAR(150),
  ITEMBAIXO VARCHAR(150),
  LimiteVenda DOUBLE DEFAULT 0,
  nf BIGINT DEFAULT 0,
  NomeCliente VARCHAR(150),
  NomeVendedor VARCHAR(150),
  NumeroNFE BIGINT DEFAULT 0,
  percentual DOUBLE DEFAULT 0,
  produto VARCHAR(150),
  quantidade DOUBLE DEFAULT 0,
  valorMinimo DOUBLE DEFAULT 0,
  valorpago DOUBLE DEFAULT 0,
  VALORTOTAL DOUBLE DEFAULT 0,
  VALORUNIT DOUBLE DEFAULT 0,
  VENDEDOR VARCHAR(150)
);
CREATE TABLE IF NOT EXISTS ALTERACA (
  ALIQUICM DOUBLE DEFAULT 0,
  ALTERACA VARCHAR(150),
  CAIXA VARCHAR(150),
  CODIGO BIGINT NOT NULL AUTO_INCREMENT,
  DATA DATETIME NULL,
  DESCRICAO LONGTEXT,
  pedido VARCHAR(150),
  QUANTIDADE DOUBLE DEFAULT 0,
  TOTAL DOUBLE DEFAULT 0,
  VALORICM DOUBLE DEFAULT 0,
  Serie VARCHAR(60),
  SomaDeQUANTIDADE VARCHAR(150),
  SomaDeVALORICM VARCHAR(150),
  PRIMARY KEY (CODIGO)
);
CREATE TABLE IF NOT EXISTS Arquivos_Recebidos_Sefaz (
  Arquivo LONGTEXT,
  cStat VARCHAR(60),
  Emissao DATETIME NULL,
  maxNSU BIGINT DEFAULT 0,
  Motivo LONGTEXT,
  UltNSU BIGINT DEFAULT 0
);
CREATE TABLE IF NOT EXISTS ArquivoXml (
  Arquivo LONGBLOB,
  ChaveAcesso VARCHAR(150),
  codigo BIGINT NOT NULL AUTO_INCREMENT,
  Data DATETIME NULL,
  evento VARCHAR(60),
  NF BIGINT DEFAULT 0,
  tipo VARCHAR(60),
  Emissao DATETIME NULL,
  InOperacao VARCHAR(150),
  NomeCliente VARCHAR(150),
  PRIMARY KEY (codigo)
);
CREATE TABLE IF NOT EXISTS CabecalhoEvento (
  arquivo LONGTEXT,
  ChaveAcesso VARCHAR(150),
  CodEvento VARCHAR(60),
  cStat VARCHAR(60),
  Emissao DATETIME NULL,
  ID BIGINT NOT NULL AUTO_INCREMENT,
  NSU BIGINT DEFAULT 0,
  Protocolo VARCHAR(150),
  RespostaSefaz LONGTEXT,
  PRIMARY KEY (ID)
);
CREATE TABLE IF NOT EXISTS CabecalhoNFe (
  Arquivo LONGBLOB,
  Baixado BIT(1) DEFAULT 0,
  ChaveAcesso VARCHAR(150),
  CNPJ VARCHAR(150),
  CPF VARCHAR(150),
  cStat VARCHAR(60),
  DataAutorizacao DATETIME NULL,
  Emissao DATETIME NULL,
  Id BIGINT NOT NULL AUTO_INCREMENT,
  IE VARCHAR(150),
  Lancado BIT(1) DEFAULT 0,
  NSU BIGINT DEFAULT 0,
  NumeroNF BIGINT DEFAULT 0,
  Protocolo VARCHAR(150),
  RazaoSocial VARCHAR(150),
  Situacao VARCHAR(150),
  Tipo_Manifesto VARCHAR(60),
  ValorTotal DOUBLE DEFAULT 0,
  PRIMARY KEY (Id)
);
CREATE TABLE IF NOT EXISTS cartacorrecao (
  ChaveAcesso VARCHAR(150),
  CodigoRecibo VARCHAR(60),
  Data DATETIME NULL,
  DescricaoRecibo LONGTEXT,
  Evento VARCHAR(60),
  Hora VARCHAR(30),
  id BIGINT NOT NULL AUTO_INCREMENT,
  NotaFiscal VARCHAR(150),
  Sequencia INT DEFAULT 0,
  PRIMARY KEY (id)
);
CREATE TABLE IF NOT EXISTS cClass (
  cClassTrib VARCHAR(150),
  Creditopara VARCHAR(150),
  CSTIBSCBS VARCHAR(150),
  DataAtualizacao DATETIME NULL,
  DescricaocClassTrib LONGTEXT,
  DescricaoCSTIBSCBS VARCHAR(150),
  dFimVig DATETIME NULL,
  dIniVig DATETIME NULL,
  Identificacao BIGINT DEFAULT 0,
  Identificação BIGINT DEFAULT 0,
  ind_CredPres BIT(1) DEFAULT 0,
  ind_gTribRegular BIT(1) DEFAULT 0,
  ind_RedutorBC BIT(1) DEFAULT 0,
  indMono BIT(1) DEFAULT 0,
  indMonoDif BIT(1) DEFAULT 0,
  indMonoRet BIT(1) DEFAULT 0,
  indMonoReten BIT(1) DEFAULT 0,
  LC21425 VARCHAR(150),
  LcRedacao LONGTEXT,
  NomecClassTrib VARCHAR(150),
  pRedCBS DOUBLE DEFAULT 0,
  pRedIBS DOUBLE DEFAULT 0,
  TipodeAliquota VARCHAR(60)
);
CREATE TABLE IF NOT EXISTS Certificado (
  Base64 LONGTEXT,
  CNPJ VARCHAR(150),
  CSC VARCHAR(150),
  Hora VARCHAR(30),
  Id BIGINT NOT NULL AUTO_INCREMENT,
  Nome VARCHAR(150),
  Senha VARCHAR(150),
  Serie VARCHAR(60),
  Thumbprint VARCHAR(150),
  Token LONGTEXT,
  Vencimento DATETIME NULL,
  PRIMARY KEY (Id)
);
CREATE TABLE IF NOT EXISTS CEST (
  CEST VARCHAR(150),
  descricao LONGTEXT,
  id BIGINT NOT NULL AUTO_INCREMENT,
  NCM VARCHAR(150),
  Segmento VARCHAR(150),
  PRIMARY KEY (id)
);
CREATE TABLE IF NOT EXISTS Cfop (
  cfop VARCHAR(150),
  CodigoCFOP BIGINT DEFAULT 0,
  Comunicacao BIT(1) DEFAULT 0,
  Consumidor BIT(1) DEFAULT 0,
  descricao LONGTEXT,
  Devolucao BIT(1) DEFAULT 0,
  Entrada BIT(1) DEFAULT 0,
  id BIGINT NOT NULL AUTO_INCREMENT,
  idCSTCSOSN BIGINT DEFAULT 0,
  idempresa BIGINT DEFAULT 0,
  indNFe VARCHAR(150),
  ListaCST VARCHAR(150),
  ListaCSTSimples VARCHAR(150),
  NOME VARCHAR(150),
  Padrao BIT(1) DEFAULT 0,
  qtdBase DOUBLE DEFAULT 0,
  Saida BIT(1) DEFAULT 0,
  Transporte BIT(1) DEFAULT 0,
  PRIMARY KEY (id)
);
CREATE TABLE IF NOT EXISTS cidade (
  cod BIGINT DEFAULT 0,
  codigo BIGINT DEFAULT 0,
  CodigoIBGEEstado BIGINT DEFAULT 0,
  CodigoIBGEMunicipio BIGINT DEFAULT 0,
  ESTADO VARCHAR(150),
  Nome VARCHAR(150)
);
CREATE TABLE IF NOT EXISTS Cliente (
  Ativo BIT(1) DEFAULT 0,
  Bairro VARCHAR(150),
  CEP VARCHAR(150),
  cgc VARCHAR(150),
  Cidade VARCHAR(150),
  Codigo BIGINT NOT NULL AUTO_INCREMENT,
  Complemento VARCHAR(150),
  CPF VARCHAR(150),
  CreditoUtilizado DOUBLE DEFAULT 0,
  Email VARCHAR(150),
  EmailFinanceiro VARCHAR(150),
  Estado VARCHAR(150),
  Fone1 VARCHAR(150),
  INSCEST VARCHAR(150),
  InscricaoMunicipal VARCHAR(150),
  InscricaoSuframa VARCHAR(150),
  Numero VARCHAR(60),
  RAZAOSOC VARCHAR(150),
  TipoContribuinte VARCHAR(60),
  END VARCHAR(150),
  LimiteCredito DOUBLE DEFAULT 0,
  PRIMARY KEY (Codigo)
);
CREATE TABLE IF NOT EXISTS COMPRAS (
  ALIQUOTA DOUBLE DEFAULT 0,
  BASEICM DOUBLE DEFAULT 0,
  BASESUBSTI DOUBLE DEFAULT 0,
  CODIGOBASE BIGINT DEFAULT 0,
  COMPLEMEN1 VARCHAR(150),
  COMPLEMEN2 VARCHAR(150),
  COMPLEMEN3 VARCHAR(150),
  COMPLEMEN4 VARCHAR(150),
  DESCPROD VARCHAR(150),
  DESCRICAO1 VARCHAR(150),
  DESCRICAO2 VARCHAR(150),
  DESCRICAO3 VARCHAR(150),
  DESPESAS VARCHAR(150),
  DUPLICATAS VARCHAR(150),
  EMISSAO DATETIME NULL,
  EMITIDA BIT(1) DEFAULT 0,
  ESPECIE VARCHAR(150),
  FORNECEDOR VARCHAR(150),
  FRETE DOUBLE DEFAULT 0,
  FRETE12 DOUBLE DEFAULT 0,
  ICMS DOUBLE DEFAULT 0,
  ICMSSUBSTI DOUBLE DEFAULT 0,
  IPI DOUBLE DEFAULT 0,
  ISS VARCHAR(150),
  MARCA VARCHAR(150),
  MERCADORIA VARCHAR(150),
  MODELO VARCHAR(60),
  NUMERONF BIGINT DEFAULT 0,
  OPERACAO VARCHAR(150),
  PESOBRUTO DOUBLE DEFAULT 0,
  PESOLIQUI DOUBLE DEFAULT 0,
  SAIDAD VARCHAR(150),
  SAIDAH VARCHAR(150),
  SEGURO DOUBLE DEFAULT 0,
  SERIE VARCHAR(60),
  SERVICOS VARCHAR(150),
  TOTAL DOUBLE DEFAULT 0,
  TRANSPORTA VARCHAR(150),
  VOLUMES VARCHAR(150)
);
CREATE TABLE IF NOT EXISTS Configuracao (
  atualizandoversao BIT(1) DEFAULT 0,
  BloqueaVendaSemEstoqueNF BIT(1) DEFAULT 0,
  ExigirCadastroCheque BIT(1) DEFAULT 0,
  LimitarCredito BIT(1) DEFAULT 0,
  MostrarCustoVenda BIT(1) DEFAULT 0,
  PercDescontoMaximo DOUBLE DEFAULT 0,
  QuantCaracteresCodProdutoBalanca DOUBLE DEFAULT 0,
  QuantidadePadraoUM DOUBLE DEFAULT 0,
  SenhaBaixaCR VARCHAR(150),
  SenhaCancelamentoVenda VARCHAR(150),
  SenhaExclusaoItem VARCHAR(150),
  SenhaFechamentoCaixa VARCHAR(150),
  SenhaGaveta VARCHAR(150),
  SenhaReimpressao VARCHAR(150),
  SenhaSupervidor VARCHAR(150),
  SenhaTrocaMercadoria VARCHAR(150),
  SistemaInativo BIT(1) DEFAULT 0,
  UltimaAtualizacao DATETIME NULL,
  UtilizaTef BIT(1) DEFAULT 0,
  VersaoAPP VARCHAR(150),
  DataBackup DATETIME NULL,
  DataBackupEmailEnviado DATETIME NULL
);
CREATE TABLE IF NOT EXISTS Configuracaogeral (
  Baixa_Estoque_Aplicacao BIT(1) DEFAULT 0
);
CREATE TABLE IF NOT EXISTS configuracaotransmissao (
  CIOT VARCHAR(150),
  EnderecoSchema VARCHAR(150),
  GravaArquivoXmlLocal BIT(1) DEFAULT 0,
  Homologacao BIT(1) DEFAULT 0,
  Homologacao_MDFe BIT(1) DEFAULT 0,
  Homologacao_NFSe BIT(1) DEFAULT 0,
  LocalArquivoSchema VARCHAR(150),
  LocalArquivoSchema_MFDe VARCHAR(150),
  LocalArquivoSchema_NFSe VARCHAR(150),
  LocalArquivoXML VARCHAR(150),
  LocalArquivoXML_MDFe VARCHAR(150),
  LocalArquivoXML_NFSe VARCHAR(150),
  LocalArquivoXMLNFe VARCHAR(150),
  RNTRC VARCHAR(150)
);
CREATE TABLE IF NOT EXISTS configuracoes (
  EmailEnvio VARCHAR(150),
  HoraProgramada VARCHAR(30) DEFAULT '18:00:00',
  id BIGINT DEFAULT 0,
  LocalImagemLocal VARCHAR(150),
  LocalImagemServidor VARCHAR(150),
  LocalTxtLocal VARCHAR(150),
  LocalTxtServidor VARCHAR(150),
  Maquina VARCHAR(150),
  MaquinaAuto VARCHAR(150),
  PortaSMTP VARCHAR(150),
  senha VARCHAR(150),
  ServidorSMPT VARCHAR(150),
  configuracoes.SSL BIT(1) DEFAULT 0,
  UsuarioEmail VARCHAR(150)
);
CREATE TABLE IF NOT EXISTS contabancaria (
  Agencia VARCHAR(150),
  ArquivoRemessa VARCHAR(150),
  Banco VARCHAR(150),
  Carteira VARCHAR(150),
  CodConvenio BIGINT DEFAULT 0,
  Codigo BIGINT NOT NULL AUTO_INCREMENT,
  CodigoBanco BIGINT DEFAULT 0,
  CodInstrucao1 BIGINT DEFAULT 0,
  Conta VARCHAR(150),
  Dias INT DEFAULT 0,
  DigitoConta VARCHAR(150),
  DVAgencia VARCHAR(150),
  EspecieDoc VARCHAR(150),
  Instrucao1 VARCHAR(150),
  Instrucao2 VARCHAR(150),
  Instrucao3 VARCHAR(150),
  Instrucao4 VARCHAR(150),
  Instrucao5 VARCHAR(150),
  Mora VARCHAR(150),
  NOME VARCHAR(150),
  NossoNumero VARCHAR(150),
  NumRemessa BIGINT DEFAULT 0,
  PadraoBoleto VARCHAR(150),
  PRIMARY KEY (Codigo)
);
CREATE TABLE IF NOT EXISTS contasacado (
  Agencia VARCHAR(150),
  ArquivoRemessa VARCHAR(150),
  Banco VARCHAR(150),
  Carteira VARCHAR(150),
  CodConvenio BIGINT DEFAULT 0,
  Codigo BIGINT NOT NULL AUTO_INCREMENT,
  CodigoBanco BIGINT DEFAULT 0,
  CodInstrucao1 BIGINT DEFAULT 0,
  Conta VARCHAR(150),
  Dias INT DEFAULT 0,
  DigitoConta VARCHAR(150),
  DVAgencia VARCHAR(150),
  EspecieDoc VARCHAR(150),
  Instrucao1 VARCHAR(150),
  Instrucao2 VARCHAR(150),
  Instrucao3 VARCHAR(150),
  Instrucao4 VARCHAR(150),
  Instrucao5 VARCHAR(150),
  Mora VARCHAR(150),
  NomeSacado VARCHAR(150),
  NossoNumero VARCHAR(150),
  NumRemessa BIGINT DEFAULT 0,
  PadraoBoleto VARCHAR(150),
  BB VARCHAR(150),
  BRADESCO VARCHAR(150),
  CEF VARCHAR(150),
  ITAU VARCHAR(150),
  ImprimeJuros VARCHAR(150),
  ImprimeMora VARCHAR(150),
  SICOOB VARCHAR(150),
  multa DOUBLE DEFAULT 0,
  PRIMARY KEY (Codigo)
);
CREATE TABLE IF NOT EXISTS CST (
  cst VARCHAR(150),
  id BIGINT NOT NULL AUTO_INCREMENT,
  Padrao BIT(1) DEFAULT 0,
  SimplesNacional BIT(1) DEFAULT 0,
  AproveitaCredito VARCHAR(150),
  CalculaDiferimento VARCHAR(150),
  CalculaST VARCHAR(150),
  ConsFinal VARCHAR(150),
  CST.Mod VARCHAR(150),
  ModalidadeBaseCalculo VARCHAR(150),
  ModalidadeBaseCalculoST VARCHAR(150),
  MotivoDesoneracao VARCHAR(150),
  ReduzBC VARCHAR(150),
  ReduzBCST VARCHAR(150),
  descricao LONGTEXT,
  PRIMARY KEY (id)
);
CREATE TABLE IF NOT EXISTS cstcsosn (
  convencao VARCHAR(150),
  ID BIGINT NOT NULL AUTO_INCREMENT,
  Idempresa BIGINT DEFAULT 0,
  nome VARCHAR(150),
  PRIMARY KEY (ID)
);
CREATE TABLE IF NOT EXISTS CSTNovoRegime (
  CSTIBSCBS VARCHAR(150),
  DescricaoCSTIBSCBS VARCHAR(150),
  Identificacao BIGINT DEFAULT 0,
  ind_gDif VARCHAR(150),
  ind_gIBSCBS VARCHAR(150),
  ind_gIBSCBSMono VARCHAR(150),
  ind_gRed VARCHAR(150),
  ind_gTransfCred VARCHAR(150),
  indBPe VARCHAR(150),
  indBPeTM VARCHAR(150),
  indCTe VARCHAR(150),
  indCteOS VARCHAR(150),
  indNF3e VARCHAR(150),
  indNFCe VARCHAR(150),
  indNFCom VARCHAR(150),
  indNFe VARCHAR(150),
  indNFSe VARCHAR(150)
);
CREATE TABLE IF NOT EXISTS dadosNfSaida (
  AliquotaIcmsSubst DOUBLE DEFAULT 0,
  AliquotaInternaDestino DOUBLE DEFAULT 0,
  AliquotaInternaOrigem DOUBLE DEFAULT 0,
  AliquotaIPI DOUBLE DEFAULT 0,
  BaseCalculoICMSST DOUBLE DEFAULT 0,
  BaseCalculoIcmsSTRetido DOUBLE DEFAULT 0,
  BaseCalculoIPI DOUBLE DEFAULT 0,
  BaseCofins DOUBLE DEFAULT 0,
  BaseIbsCbs DOUBLE DEFAULT 0,
  BaseIcms DOUBLE DEFAULT 0,
  basePis DOUBLE DEFAULT 0,
  CBS DOUBLE DEFAULT 0,
  cCLASStRIB VARCHAR(150),
  CEST VARCHAR(150),
  CFOP VARCHAR(150),
  ClassificacaoFiscal VARCHAR(150),
  CodANP VARCHAR(60),
  codigo BIGINT NOT NULL AUTO_INCREMENT,
  CodigoImposto BIGINT DEFAULT 0,
  CodigoNota BIGINT DEFAULT 0,
  Codnota BIGINT DEFAULT 0,
  codProd BIGINT DEFAULT 0,
  codproduto BIGINT DEFAULT 0,
  confins DOUBLE DEFAULT 0,
  CONTR VARCHAR(150),
  CreditoIcmsAproveitado DOUBLE DEFAULT 0,
  cst VARCHAR(150),
  cstcofins VARCHAR(150),
  CSTIbsCbs VARCHAR(150),
  CstIPI VARCHAR(150),
  cstpis VARCHAR(150),
  desconto DOUBLE DEFAULT 0,
  descricao LONGTEXT,
  DescricaoANP VARCHAR(150),
  despAcessorias DOUBLE DEFAULT 0,
  Emissao DATETIME NULL,
  frete DOUBLE DEFAULT 0,
  GALPAO VARCHAR(150),
  I_S DOUBLE DEFAULT 0,
  IBS DOUBLE DEFAULT 0,
  icms DOUBLE DEFAULT 0,
  IcmsSTRetido DOUBLE DEFAULT 0,
  ImpostoGeral VARCHAR(150),
  IPI_Devolucao DOUBLE DEFAULT 0,
  Item INT DEFAULT 0,
  ModalidadeBaseCalculo VARCHAR(150),
  ModalidadeBaseIcmsSubst VARCHAR(150),
  ModoCalculo VARCHAR(150),
  MotivoDesoneracao VARCHAR(150),
  nomeproduto VARCHAR(150),
  NumeroOrdemCompra VARCHAR(60),
  NUMNF BIGINT DEFAULT 0,
  OrdemCompra VARCHAR(150),
  PercentualValorAgregado DOUBLE DEFAULT 0,
  PerPartilhaInterestadual VARCHAR(150),
  pFCPUFDest DOUBLE DEFAULT 0,
  pICMSInter DOUBLE DEFAULT 0,
  Pis DOUBLE DEFAULT 0,
  pST DOUBLE DEFAULT 0,
  QTDE DOUBLE DEFAULT 0,
  QTDE01 DOUBLE DEFAULT 0,
  QTDE02 DOUBLE DEFAULT 0,
  QTDE03 DOUBLE DEFAULT 0,
  QTDUM DOUBLE DEFAULT 0,
  quantidade DOUBLE DEFAULT 0,
  ReducaoBaseIcms DOUBLE DEFAULT 0,
  Seguro DOUBLE DEFAULT 0,
  Serie VARCHAR(60),
  UFANP VARCHAR(150),
  UNIDADE VARCHAR(150),
  UNIMED VARCHAR(150),
  ValorBaseCalculoIcmsSubst DOUBLE DEFAULT 0,
  ValorCBS DOUBLE DEFAULT 0,
  ValorCofins DOUBLE DEFAULT 0,
  ValorIBS DOUBLE DEFAULT 0,
  ValorIcms DOUBLE DEFAULT 0,
  ValorIcmsDesoneracao DOUBLE DEFAULT 0,
  ValorIcmsSubst DOUBLE DEFAULT 0,
  ValorIPi DOUBLE DEFAULT 0,
  ValorIS DOUBLE DEFAULT 0,
  ValorPis DOUBLE DEFAULT 0,
  valortotal DOUBLE DEFAULT 0,
  valorunitario DOUBLE DEFAULT 0,
  VALUNIT VARCHAR(150),
  vBCSTRet DOUBLE DEFAULT 0,
  VIcmsDestino DOUBLE DEFAULT 0,
  VIcmsFCPDestino DOUBLE DEFAULT 0,
  VIcmsRemetente DOUBLE DEFAULT 0,
  vICMSSTRet DOUBLE DEFAULT 0,
  vICMSSubstituto DOUBLE DEFAULT 0,
  CodFabricante VARCHAR(60),
  PRIMARY KEY (codigo)
);
CREATE TABLE IF NOT EXISTS dadosOrcamento (
  codigo BIGINT NOT NULL AUTO_INCREMENT,
  codpeca VARCHAR(60),
  Descricao LONGTEXT,
  doc VARCHAR(150),
  Quant DOUBLE DEFAULT 0,
  Total DOUBLE DEFAULT 0,
  unid VARCHAR(150),
  PRIMARY KEY (codigo)
);
CREATE TABLE IF NOT EXISTS departamento (
  Idempresa BIGINT DEFAULT 0,
  nome VARCHAR(150)
);
CREATE TABLE IF NOT EXISTS DifalPadrao (
  CalculoPorDentro BIT(1) DEFAULT 0,
  CFOP VARCHAR(150),
  CST VARCHAR(150),
  DataCriacao DATETIME NULL,
  Estado VARCHAR(150),
  Id BIGINT NOT NULL AUTO_INCREMENT,
  PerFCP DOUBLE DEFAULT 0,
  PerInterEstadual DOUBLE DEFAULT 0,
  PerInterno DOUBLE DEFAULT 0,
  AliquotaCofins DOUBLE DEFAULT 0,
  AliquotaPis DOUBLE DEFAULT 0,
  CstPisCofins VARCHAR(150),
  PRIMARY KEY (Id)
);
CREATE TABLE IF NOT EXISTS Emitente (
  CNPJ VARCHAR(150),
  Nome VARCHAR(150),
  Telefone VARCHAR(150)
);
CREATE TABLE IF NOT EXISTS Empresa (
  Bairro VARCHAR(150),
  CEP VARCHAR(150),
  CGC VARCHAR(150),
  Cidade VARCHAR(150),
  codigo BIGINT NOT NULL AUTO_INCREMENT,
  complemento VARCHAR(150),
  ConvenioMunicipal BIT(1) DEFAULT 0,
  Email VARCHAR(150),
  Endereco VARCHAR(150),
  Estado VARCHAR(150),
  Fax VARCHAR(150),
  Fone VARCHAR(150),
  InscricaoEstadual VARCHAR(150),
  InscricaoMunicipal VARCHAR(150),
  Matriz BIT(1) DEFAULT 0,
  Numero VARCHAR(60),
  Razao VARCHAR(150),
  Responsavel VARCHAR(150),
  CodigoConvenio VARCHAR(60),
  CodigoNaturezaInformacao VARCHAR(60),
  CodigofianlidadeArquivo VARCHAR(60),
  DDD VARCHAR(150),
  Fabricante VARCHAR(150),
  Fantazia VARCHAR(150),
  Modelo VARCHAR(60),
  ModeloNota VARCHAR(60),
  Modelo_Equipamento VARCHAR(60),
  NumeroDeSerie VARCHAR(60),
  NumeroRamais VARCHAR(60),
  NumeroTroncos VARCHAR(60),
  SerieImpressora VARCHAR(60),
  celular VARCHAR(150),
  celular1 VARCHAR(150),
  cnac VARCHAR(150),
  opcao VARCHAR(150),
  CRT VARCHAR(60),
  UsarReformaTributaria BIT(1) DEFAULT 0,
  PRIMARY KEY (codigo)
);
CREATE TABLE IF NOT EXISTS entradanf (
  Codigofor BIGINT DEFAULT 0
);
CREATE TABLE IF NOT EXISTS ESTOQUE (
  COD_PRODUTO VARCHAR(60),
  codigo BIGINT NOT NULL AUTO_INCREMENT,
  PRIMARY KEY (codigo)
);
CREATE TABLE IF NOT EXISTS faturacliente (
  auton VARCHAR(150),
  cnpj VARCHAR(150),
  codcliente BIGINT DEFAULT 0,
  CodigoBarra BIGINT DEFAULT 0,
  cpf VARCHAR(150),
  emissao DATETIME NULL,
  fatura VARCHAR(150),
  fone VARCHAR(150),
  LinhaDigitavel VARCHAR(150),
  nbanco VARCHAR(150),
  nome VARCHAR(150),
  nota VARCHAR(150),
  pagamento VARCHAR(150),
  valor DOUBLE DEFAULT 0,
  vencimento DATETIME NULL
);
CREATE TABLE IF NOT EXISTS fichadeestoque (
  Anterior DOUBLE DEFAULT 0,
  clifor VARCHAR(150),
  codigo BIGINT DEFAULT 0,
  CodigoAutoItem BIGINT DEFAULT 0,
  CodPeca VARCHAR(60),
  data DATETIME NULL,
  descricao LONGTEXT,
  item INT DEFAULT 0,
  Natureza VARCHAR(150),
  nf BIGINT DEFAULT 0,
  Quantidade DOUBLE DEFAULT 0,
  Saldo DOUBLE DEFAULT 0,
  Tipo VARCHAR(60),
  Total DOUBLE DEFAULT 0,
  Unitario DOUBLE DEFAULT 0,
  vendedor VARCHAR(150)
);
CREATE TABLE IF NOT EXISTS FichaDeEstoqueF (
  clifor VARCHAR(150),
  codbase VARCHAR(60),
  codigo BIGINT DEFAULT 0,
  codpeca VARCHAR(60),
  codprefixo VARCHAR(60),
  codsufixo VARCHAR(60),
  data DATETIME NULL,
  descricao LONGTEXT,
  natureza VARCHAR(150),
  NF BIGINT DEFAULT 0,
  quantidade DOUBLE DEFAULT 0,
  saldo DOUBLE DEFAULT 0,
  tipo VARCHAR(60),
  total DOUBLE DEFAULT 0,
  unitario DOUBLE DEFAULT 0,
  vendedor VARCHAR(150)
);
CREATE TABLE IF NOT EXISTS Fornecedor (
  Bairro VARCHAR(150),
  CEP VARCHAR(150),
  cgc VARCHAR(150),
  Cidade VARCHAR(150),
  Codigo BIGINT NOT NULL AUTO_INCREMENT,
  Complemento VARCHAR(150),
  cpf VARCHAR(150),
  Estado VARCHAR(150),
  ETransportadora BIT(1) DEFAULT 0,
  Fone1 VARCHAR(150),
  RAZAOSOC VARCHAR(150),
  END VARCHAR(150),
  Email VARCHAR(150),
  INSCEST VARCHAR(150),
  codcidade BIGINT DEFAULT 0,
  numero VARCHAR(60),
  PRIMARY KEY (Codigo)
);
CREATE TABLE IF NOT EXISTS func (
  Idempresa BIGINT DEFAULT 0,
  nome VARCHAR(150)
);
CREATE TABLE IF NOT EXISTS FUNCIONARIO (
  CODIGO BIGINT NOT NULL AUTO_INCREMENT,
  nome VARCHAR(150),
  COMISSAO DOUBLE DEFAULT 0,
  PRIMARY KEY (CODIGO)
);
CREATE TABLE IF NOT EXISTS Grupo (
  Codigo BIGINT NOT NULL AUTO_INCREMENT,
  Nome VARCHAR(150),
  PRIMARY KEY (Codigo)
);
CREATE TABLE IF NOT EXISTS HistoricoNFE (
  chave VARCHAR(150),
  Cliente VARCHAR(150),
  codigo BIGINT NOT NULL AUTO_INCREMENT,
  data DATETIME NULL,
  Libera BIT(1) DEFAULT 0,
  maquina VARCHAR(150),
  nf BIGINT DEFAULT 0,
  Retorno LONGTEXT,
  TipoNota VARCHAR(60),
  PRIMARY KEY (codigo)
);
CREATE TABLE IF NOT EXISTS HistoricoProduto (
  anterior DOUBLE DEFAULT 0,
  california DOUBLE DEFAULT 0,
  ClienteForn VARCHAR(150),
  CodUnid BIGINT DEFAULT 0,
  data DATETIME NULL,
  descricao LONGTEXT,
  nf BIGINT DEFAULT 0,
  produto VARCHAR(150),
  Saldo DOUBLE DEFAULT 0,
  santa DOUBLE DEFAULT 0,
  santa2 DOUBLE DEFAULT 0,
  tipo VARCHAR(60),
  unidade VARCHAR(150)
);
CREATE TABLE IF NOT EXISTS icms (
  IdEmpresa BIGINT DEFAULT 0,
  uf VARCHAR(150)
);
CREATE TABLE IF NOT EXISTS icmsUF (
  IdEmpresa BIGINT DEFAULT 0,
  uf VARCHAR(150)
);
CREATE TABLE IF NOT EXISTS ImpostoEstado (
  estado VARCHAR(150),
  id BIGINT NOT NULL AUTO_INCREMENT,
  AliquotaFCP DOUBLE DEFAULT 0,
  AliquotaICMS DOUBLE DEFAULT 0,
  AliquotaInterEstadual DOUBLE DEFAULT 0,
  PRIMARY KEY (id)
);
CREATE TABLE IF NOT EXISTS InformacoesComplementares (
  Ativo BIT(1) DEFAULT 0,
  DataAlteracao DATETIME NULL,
  DataCriacao DATETIME NULL,
  Descricao LONGTEXT,
  ID BIGINT NOT NULL AUTO_INCREMENT,
  PRIMARY KEY (ID)
);
CREATE TABLE IF NOT EXISTS ITENS002 (
  base DOUBLE DEFAULT 0,
  CFOP VARCHAR(150),
  CODIGO BIGINT NOT NULL AUTO_INCREMENT,
  CST VARCHAR(150),
  DESCRICAO LONGTEXT,
  ICM VARCHAR(150),
  IPI DOUBLE DEFAULT 0,
  NUMERONF BIGINT DEFAULT 0,
  QUANTIDADE DOUBLE DEFAULT 0,
  UNITARIO DOUBLE DEFAULT 0,
  PRIMARY KEY (CODIGO)
);
CREATE TABLE IF NOT EXISTS ItensEntradaNf (
  codigo BIGINT NOT NULL AUTO_INCREMENT,
  codigopesquisa VARCHAR(60),
  codpeca VARCHAR(60),
  Desativar BIT(1) DEFAULT 0,
  nome VARCHAR(150),
  PRIMARY KEY (codigo)
);
CREATE TABLE IF NOT EXISTS MDF (
  ChaveAcesso VARCHAR(150),
  CodCidadeCarregamento BIGINT DEFAULT 0,
  CodCidadeDesCarregamento BIGINT DEFAULT 0,
  codigo BIGINT NOT NULL AUTO_INCREMENT,
  CPF_CNPJ_Motorista VARCHAR(150),
  DataViagem DATETIME NULL,
  Emissao DATETIME NULL,
  FormaEmissao VARCHAR(150),
  HoraEmissao VARCHAR(30),
  HoraViagrem VARCHAR(30),
  IBGECidadeCarregamento VARCHAR(150),
  IBGECidadeDesCarregamento VARCHAR(150),
  Modalidade VARCHAR(150),
  Modelo VARCHAR(60),
  Motorista VARCHAR(150),
  NomeCidadeCarregamento VARCHAR(150),
  NomeCidadeDesCarregamento VARCHAR(150),
  NumeroMDF BIGINT DEFAULT 0,
  Placa VARCHAR(150),
  Protocolo VARCHAR(150),
  RNTRC VARCHAR(150),
  Serie VARCHAR(60),
  Status VARCHAR(60),
  Tara DOUBLE DEFAULT 0,
  TipoCarroceria VARCHAR(60),
  TipoEmitente VARCHAR(60),
  TipoRodado VARCHAR(60),
  TipoTransportador VARCHAR(60),
  UFCarregamento VARCHAR(150),
  UFDesCarregamento VARCHAR(150),
  UFVeiculo VARCHAR(150),
  PRIMARY KEY (codigo)
);
CREATE TABLE IF NOT EXISTS MDFDados (
  ChaveAcesso VARCHAR(150),
  Cliente VARCHAR(150),
  Codigo BIGINT NOT NULL AUTO_INCREMENT,
  CodigoMDF BIGINT DEFAULT 0,
  NumeroNfe BIGINT DEFAULT 0,
  Valor DOUBLE DEFAULT 0,
  PRIMARY KEY (Codigo)
);
CREATE TABLE IF NOT EXISTS Municipios (
  Municipio VARCHAR(150)
)
SELECT CAST(NULL AS CHAR(150)) AS 'Unidade Federativa', CAST(NULL AS CHAR(150)) AS 'Codigo do Municipio' FROM DUAL WHERE 1=0;
CREATE TABLE IF NOT EXISTS NaturezaNotaSaida (
  CFOP VARCHAR(150),
  codigo BIGINT NOT NULL AUTO_INCREMENT,
  entrada DATETIME NULL,
  ImprimeFornecedor VARCHAR(150),
  NaoCalcularDifal BIT(1) DEFAULT 0,
  NaoGeraFinaceiro BIT(1) DEFAULT 0,
  nome VARCHAR(150),
  origem VARCHAR(60),
  PRIMARY KEY (codigo)
);
CREATE TABLE IF NOT EXISTS NaturezaOficial (
  CfopDentro VARCHAR(150),
  CfopExterior VARCHAR(150),
  CfopFora VARCHAR(150),
  CsosnSimples VARCHAR(150),
  CstIcmsNormal VARCHAR(150),
  CstIpi VARCHAR(150),
  CstPisCofins VARCHAR(150),
  DescricaoOficial LONGTEXT,
  Devolucao BIT(1) DEFAULT 0,
  Grupo VARCHAR(150),
  Id BIGINT NOT NULL AUTO_INCREMENT,
  NomeNfe VARCHAR(150),
  OrigemSugestao VARCHAR(60),
  Tipo VARCHAR(60),
  PRIMARY KEY (Id)
);
CREATE TABLE IF NOT EXISTS naturezaoperacao (
  CFOP VARCHAR(150),
  CfopDentro VARCHAR(150),
  CfopExterior VARCHAR(150),
  CfopFora VARCHAR(150),
  CFOPPadrao VARCHAR(150),
  codigo BIGINT NOT NULL AUTO_INCREMENT,
  LancaReceita BIT(1) DEFAULT 0,
  NaoCalcularDifal BIT(1) DEFAULT 0,
  NaoGeraFinaceiro BIT(1) DEFAULT 0,
  nome VARCHAR(150),
  NomeNfe VARCHAR(150),
  origem VARCHAR(60),
  UsarFornecedor BIT(1) DEFAULT 0,
  PRIMARY KEY (codigo)
);
CREATE TABLE IF NOT EXISTS ncm (
  aliqNac DOUBLE DEFAULT 0,
  CEST VARCHAR(150),
  chave VARCHAR(150),
  descricao LONGTEXT,
  estadual VARCHAR(150),
  ex VARCHAR(60),
  fonte VARCHAR(150),
  id BIGINT NOT NULL AUTO_INCREMENT,
  importadosfederal VARCHAR(150),
  municipal VARCHAR(150),
  nacionalfederal VARCHAR(150),
  Ncm VARCHAR(150),
  tipo VARCHAR(60),
  versao VARCHAR(150),
  vigenciafim DATETIME NULL,
  vigenciainicio DATETIME NULL,
  Fim VARCHAR(150),
  Inicio VARCHAR(150),
  Linhas VARCHAR(150),
  PRIMARY KEY (id)
);
CREATE TABLE IF NOT EXISTS nossonumero (
  Numero VARCHAR(60)
);
CREATE TABLE IF NOT EXISTS NossoNumeroEmitido (
  CodCliente BIGINT DEFAULT 0,
  Emissao DATETIME NULL,
  Fatura VARCHAR(150),
  NomeCliente VARCHAR(150),
  NossoNumero VARCHAR(150),
  Valor DOUBLE DEFAULT 0,
  Vencimento DATETIME NULL
);
CREATE TABLE IF NOT EXISTS NotaFiscalSaida (
  Acrescimo DOUBLE DEFAULT 0,
  BaseCOFINS DOUBLE DEFAULT 0,
  BaseIcms DOUBLE DEFAULT 0,
  baseicmssubst DOUBLE DEFAULT 0,
  baseicmssubstit DOUBLE DEFAULT 0,
  BasePIS DOUBLE DEFAULT 0,
  CalculaDifalPorDentro BIT(1) DEFAULT 0,
  cep VARCHAR(150),
  CGCCPFTRAN VARCHAR(150),
  ChaveAcesso VARCHAR(150),
  ChaveComplementar VARCHAR(150),
  CLIENTE VARCHAR(150),
  codcliente BIGINT DEFAULT 0,
  codigo BIGINT NOT NULL AUTO_INCREMENT,
  codnota BIGINT DEFAULT 0,
  CondPag VARCHAR(150),
  ConsumidorFinal BIT(1) DEFAULT 0,
  DataCancelamento DATETIME NULL,
  DataHoraRecibo DATETIME NULL,
  datasaida DATETIME NULL,
  DESCONTO DOUBLE DEFAULT 0,
  DestinoOperacao INT DEFAULT 0,
  dias INT DEFAULT 0,
  EFORNECEDOR BIT(1) DEFAULT 0,
  emissao DATETIME NULL,
  enderecoentrega VARCHAR(150),
  ENDTRANS VARCHAR(150),
  Especie VARCHAR(150),
  finalidadeEmissao INT DEFAULT 0,
  FomaEmissao INT DEFAULT 0,
  fonetransp VARCHAR(150),
  formapag VARCHAR(150),
  horasaida VARCHAR(30),
  informacoes LONGTEXT,
  INSCEST VARCHAR(150),
  LiberadaSefaz BIT(1) DEFAULT 0,
  localentrega VARCHAR(150),
  Maquina VARCHAR(150),
  Modelo VARCHAR(60),
  MotivoCancelamento LONGTEXT,
  MUNICTRANS VARCHAR(150),
  NATUREZA VARCHAR(150),
  NomeCliente VARCHAR(150),
  nomevendedorimprimir VARCHAR(150),
  NumeroEvento BIGINT DEFAULT 0,
  numerolote BIGINT DEFAULT 0,
  NumeroPedido VARCHAR(60),
  NumeroRecibo VARCHAR(60),
  NUMNF BIGINT DEFAULT 0,
  oc VARCHAR(150),
  outrasdespacessorias DOUBLE DEFAULT 0,
  outrasdespesas DOUBLE DEFAULT 0,
  peso DOUBLE DEFAULT 0,
  PLACATRANS VARCHAR(150),
  ProtocoloCancelamento VARCHAR(150),
  ProtocoloNfe VARCHAR(150),
  qntdTransportadora DOUBLE DEFAULT 0,
  QuantidadeParcela INT DEFAULT 0,
  RNTC VARCHAR(150),
  romaneiogerado BIT(1) DEFAULT 0,
  seguro DOUBLE DEFAULT 0,
  serie VARCHAR(60),
  Sintegra BIT(1) DEFAULT 0,
  status VARCHAR(60),
  TipoAtendimento VARCHAR(60),
  TipoNota VARCHAR(60),
  TipoOperacao VARCHAR(60),
  TIPOTRANS VARCHAR(60),
  transmitida BIT(1) DEFAULT 0,
  TRANSP VARCHAR(150),
  transportadora VARCHAR(150),
  UFMUNIC VARCHAR(150),
  UFTRANS VARCHAR(150),
  UFVeiculo VARCHAR(150),
  ValorCofins DOUBLE DEFAULT 0,
  valordesconto DOUBLE DEFAULT 0,
  valorfrete DOUBLE DEFAULT 0,
  ValorIcms DOUBLE DEFAULT 0,
  ValorIcmsSubst DOUBLE DEFAULT 0,
  ValorIPI DOUBLE DEFAULT 0,
  ValorNota DOUBLE DEFAULT 0,
  ValorPIS DOUBLE DEFAULT 0,
  valorproduto DOUBLE DEFAULT 0,
  ValorPromissoria1 DOUBLE DEFAULT 0,
  ValorPromissoria2 DOUBLE DEFAULT 0,
  ValorPromissoria3 DOUBLE DEFAULT 0,
  ValorPromissoria4 DOUBLE DEFAULT 0,
  ValorPromissoria5 DOUBLE DEFAULT 0,
  valorseguro DOUBLE DEFAULT 0,
  ValorTotalFCP DOUBLE DEFAULT 0,
  ValorTotalICMSDestino DOUBLE DEFAULT 0,
  ValorTotalICMSEmitente DOUBLE DEFAULT 0,
  valortotalipi DOUBLE DEFAULT 0,
  valortotalnota DOUBLE DEFAULT 0,
  valortotalproduto DOUBLE DEFAULT 0,
  Vendedor VARCHAR(150),
  VlIcmsdoDesconto DOUBLE DEFAULT 0,
  VlSemDesconto DOUBLE DEFAULT 0,
  volume VARCHAR(150),
  PRIMARY KEY (codigo)
);
CREATE TABLE IF NOT EXISTS NotaReferencia (
  ChaveAcesso VARCHAR(150),
  CNPJ VARCHAR(150),
  CodNota BIGINT DEFAULT 0,
  CPF VARCHAR(150),
  IE VARCHAR(150),
  Isento VARCHAR(150),
  MesAno VARCHAR(150),
  Modelo VARCHAR(60),
  Numero VARCHAR(60),
  Serie VARCHAR(60),
  Tipo VARCHAR(60),
  TipoCliente VARCHAR(60),
  UF VARCHAR(150)
);
CREATE TABLE IF NOT EXISTS NSU (
  DataUltimoAcesso DATETIME NULL,
  HoraUltimoAcesso VARCHAR(30),
  MaxNSU BIGINT DEFAULT 0,
  UltimoNSU BIGINT DEFAULT 0,
  ID BIGINT NOT NULL AUTO_INCREMENT,
  PRIMARY KEY (ID)
);
CREATE TABLE IF NOT EXISTS numeronota (
  numeroMDF BIGINT DEFAULT 0,
  NumeroNFE BIGINT DEFAULT 0,
  NumeroNFEScan BIGINT DEFAULT 0,
  numeronota BIGINT DEFAULT 0,
  numerosd BIGINT DEFAULT 0
);
CREATE TABLE IF NOT EXISTS numerosinutilizados (
  codigo BIGINT NOT NULL AUTO_INCREMENT,
  data DATETIME NULL,
  justificativa LONGTEXT,
  numerofinal BIGINT DEFAULT 0,
  numeroinicio BIGINT DEFAULT 0,
  Protocolo VARCHAR(150),
  RespostaSefaz LONGTEXT,
  PRIMARY KEY (codigo)
);
CREATE TABLE IF NOT EXISTS Operadora (
  Bairro VARCHAR(150),
  CEP VARCHAR(150),
  Cidade VARCHAR(150),
  CNPJ VARCHAR(150),
  Codigo BIGINT NOT NULL AUTO_INCREMENT,
  Complemento VARCHAR(150),
  Endereco VARCHAR(150),
  Estado VARCHAR(150),
  Fone VARCHAR(150),
  IE VARCHAR(150),
  Nome VARCHAR(150),
  Numero VARCHAR(60),
  PRIMARY KEY (Codigo)
);
CREATE TABLE IF NOT EXISTS OperadoraCartao (
  Bairro VARCHAR(150),
  CEP VARCHAR(150),
  Cidade VARCHAR(150),
  CNPJ VARCHAR(150),
  Codigo BIGINT NOT NULL AUTO_INCREMENT,
  Complemento VARCHAR(150),
  Endereco VARCHAR(150),
  Estado VARCHAR(150),
  Fone VARCHAR(150),
  InscricaoEstadual VARCHAR(150),
  Nome VARCHAR(150),
  Numero VARCHAR(60),
  PRIMARY KEY (Codigo)
);
CREATE TABLE IF NOT EXISTS orcamento (
  CLiente VARCHAR(150),
  codigo BIGINT NOT NULL AUTO_INCREMENT,
  CupomEmitido VARCHAR(150),
  doc VARCHAR(150),
  Documento VARCHAR(150),
  DTEMIS DATETIME NULL,
  NFeEmitida BIT(1) DEFAULT 0,
  Status VARCHAR(60),
  PRIMARY KEY (codigo)
);
CREATE TABLE IF NOT EXISTS Pis_Cofins (
  AliquotaCofins DOUBLE DEFAULT 0,
  AliquotaPis DOUBLE DEFAULT 0,
  cst VARCHAR(150),
  Id BIGINT NOT NULL AUTO_INCREMENT,
  Descricao LONGTEXT,
  EditaAliquota VARCHAR(150),
  Padrao BIT(1) DEFAULT 0,
  PRIMARY KEY (Id)
);
CREATE TABLE IF NOT EXISTS Produto (
  cod BIGINT DEFAULT 0,
  codigo BIGINT NOT NULL AUTO_INCREMENT,
  Nome VARCHAR(150),
  QuantEstoque DOUBLE DEFAULT 0,
  CBS DOUBLE DEFAULT 0,
  CEST VARCHAR(150),
  CSTIbsCbs VARCHAR(150),
  IBS DOUBLE DEFAULT 0,
  I_S DOUBLE DEFAULT 0,
  cCLASStRIB VARCHAR(150),
  classificacaofiscal VARCHAR(150),
  custo DOUBLE DEFAULT 0,
  pST DOUBLE DEFAULT 0,
  ptab DOUBLE DEFAULT 0,
  unimed VARCHAR(150),
  vBCSTRet DOUBLE DEFAULT 0,
  vICMSSTRet DOUBLE DEFAULT 0,
  vICMSSubstituto DOUBLE DEFAULT 0,
  PRIMARY KEY (codigo)
);
CREATE TABLE IF NOT EXISTS produtofornecedor (
  CodFornecedor BIGINT DEFAULT 0,
  CodProduto BIGINT DEFAULT 0,
  CodProdutoFornecedor VARCHAR(60)
);
CREATE TABLE IF NOT EXISTS produtoimposto (
  AliquotaConfins DOUBLE DEFAULT 0,
  AliquotaConfinsST DOUBLE DEFAULT 0,
  AliquotaCreditoICMS DOUBLE DEFAULT 0,
  AliquotaIcms DOUBLE DEFAULT 0,
  AliquotaIcmsConsumidor DOUBLE DEFAULT 0,
  AliquotaIcmsSubstituicao DOUBLE DEFAULT 0,
  AliquotaInternaDestino DOUBLE DEFAULT 0,
  AliquotaInternaOrigem DOUBLE DEFAULT 0,
  AliquotaIPI DOUBLE DEFAULT 0,
  AliquotaPIs DOUBLE DEFAULT 0,
  AliquotaPisST DOUBLE DEFAULT 0,
  CFOP VARCHAR(150),
  ClasseEnquadramentoIPI VARCHAR(150),
  CNPJProdutorIPI VARCHAR(150),
  Codigo BIGINT NOT NULL AUTO_INCREMENT,
  CodigoEnquadramentoIPI VARCHAR(60),
  CodigoProduto BIGINT DEFAULT 0,
  CodigoSeloControloIPI VARCHAR(60),
  DescricaoCFOP VARCHAR(150),
  Estado VARCHAR(150),
  InformacaoComplementar LONGTEXT,
  ModalidadeBcST VARCHAR(150),
  ModalidadeST VARCHAR(150),
  MotivoDesoneracao VARCHAR(150),
  Origem VARCHAR(60),
  origemProduto VARCHAR(60),
  Padrao BIT(1) DEFAULT 0,
  PercentualMargemvalorAgregadoIcmsSubstituicao DOUBLE DEFAULT 0,
  PercentualReducaoBaseCalculo DOUBLE DEFAULT 0,
  PercentualReducaoBaseCalculoSubstituicao DOUBLE DEFAULT 0,
  pFCPUFDest DOUBLE DEFAULT 0,
  pICMSInter DOUBLE DEFAULT 0,
  QuantidadeSeloControle DOUBLE DEFAULT 0,
  SituacaoTributariaConfins VARCHAR(150),
  SituacaoTributariaIPI VARCHAR(150),
  SituacaoTributariaPIS VARCHAR(150),
  TipoCalculoIPI VARCHAR(60),
  TipoTributacao VARCHAR(60),
  ValorIcmsDesoneracao DOUBLE DEFAULT 0,
  ValorPorUnidade DOUBLE DEFAULT 0,
  codproduto BIGINT DEFAULT 0,
  desccfop VARCHAR(150),
  PRIMARY KEY (Codigo)
);
CREATE TABLE IF NOT EXISTS Produtos (
  aliq_cofins DOUBLE DEFAULT 0,
  Aliq_Pis DOUBLE DEFAULT 0,
  california DOUBLE DEFAULT 0,
  Codigo BIGINT NOT NULL AUTO_INCREMENT,
  CodUsuario BIGINT DEFAULT 0,
  LimiteVenda DOUBLE DEFAULT 0,
  MinimoVenda VARCHAR(150),
  nome VARCHAR(150),
  Preco DOUBLE DEFAULT 0,
  QtdMedida DOUBLE DEFAULT 0,
  QuantEstoque DOUBLE DEFAULT 0,
  santa1 DOUBLE DEFAULT 0,
  santa2 DOUBLE DEFAULT 0,
  CBS DOUBLE DEFAULT 0,
  CEST VARCHAR(150),
  CSTIbsCbs VARCHAR(150),
  IBS DOUBLE DEFAULT 0,
  I_S DOUBLE DEFAULT 0,
  UnidMedida VARCHAR(150),
  cCLASStRIB VARCHAR(150),
  classificacaofiscal VARCHAR(150),
  custoTotal DOUBLE DEFAULT 0,
  pST DOUBLE DEFAULT 0,
  vBCSTRet DOUBLE DEFAULT 0,
  vICMSSTRet DOUBLE DEFAULT 0,
  vICMSSubstituto DOUBLE DEFAULT 0,
  PRIMARY KEY (Codigo)
);
CREATE TABLE IF NOT EXISTS proposta (
  Bloqueado BIT(1) DEFAULT 0,
  CLiente VARCHAR(150),
  codigo BIGINT NOT NULL AUTO_INCREMENT,
  DTEMIS DATETIME NULL,
  faturado BIT(1) DEFAULT 0,
  Liberado BIT(1) DEFAULT 0,
  NUMNF BIGINT DEFAULT 0,
  Previsao DATETIME NULL,
  Vendedor VARCHAR(150),
  PRIMARY KEY (codigo)
);
CREATE TABLE IF NOT EXISTS receita (
  Acrescimo DOUBLE DEFAULT 0,
  CLIENTE VARCHAR(150),
  data DATETIME NULL,
  DTPAGTO DATETIME NULL,
  DTVENC DATETIME NULL,
  nf BIGINT DEFAULT 0,
  TIPORD VARCHAR(60),
  TPMONET VARCHAR(150),
  valor DOUBLE DEFAULT 0,
  VALPAGO VARCHAR(150)
);
CREATE TABLE IF NOT EXISTS REDUCOES (
  DATA DATETIME NULL,
  ALIQUOTA19 DOUBLE DEFAULT 0,
  Aliqu01 DOUBLE DEFAULT 0,
  Aliqu02 DOUBLE DEFAULT 0,
  Aliqu03 DOUBLE DEFAULT 0,
  Aliqu04 DOUBLE DEFAULT 0,
  Aliqu05 DOUBLE DEFAULT 0,
  Aliqu06 DOUBLE DEFAULT 0,
  Aliqu07 DOUBLE DEFAULT 0,
  Aliqu08 DOUBLE DEFAULT 0,
  Aliqu09 DOUBLE DEFAULT 0,
  Aliqu10 DOUBLE DEFAULT 0,
  Aliqu11 DOUBLE DEFAULT 0,
  Aliqu12 DOUBLE DEFAULT 0,
  Aliqu13 DOUBLE DEFAULT 0,
  Aliqu14 DOUBLE DEFAULT 0,
  Aliqu15 DOUBLE DEFAULT 0,
  CANCELAMEN VARCHAR(150),
  CONTADORZ VARCHAR(150),
  CupomF VARCHAR(150),
  Cupomi VARCHAR(150),
  DESCONTOS DOUBLE DEFAULT 0,
  PDV VARCHAR(150),
  Serie VARCHAR(60),
  Totalf DOUBLE DEFAULT 0,
  Totali DOUBLE DEFAULT 0,
  aliquota01 DOUBLE DEFAULT 0,
  aliquota02 DOUBLE DEFAULT 0,
  aliquota03 DOUBLE DEFAULT 0,
  aliquota04 DOUBLE DEFAULT 0,
  aliquota05 DOUBLE DEFAULT 0,
  aliquota06 DOUBLE DEFAULT 0,
  aliquota07 DOUBLE DEFAULT 0,
  aliquota08 DOUBLE DEFAULT 0,
  aliquota09 DOUBLE DEFAULT 0,
  aliquota10 DOUBLE DEFAULT 0,
  aliquota11 DOUBLE DEFAULT 0,
  aliquota12 DOUBLE DEFAULT 0,
  aliquota13 DOUBLE DEFAULT 0,
  aliquota14 DOUBLE DEFAULT 0,
  aliquota15 DOUBLE DEFAULT 0
);
CREATE TABLE IF NOT EXISTS ResponsavelTecnico (
  Cnpj VARCHAR(150),
  Codigo BIGINT NOT NULL AUTO_INCREMENT,
  CSRT VARCHAR(150),
  Email VARCHAR(150),
  empresa VARCHAR(150),
  hash_CSRT VARCHAR(150),
  Responsavel VARCHAR(150),
  Telefone VARCHAR(150),
  PRIMARY KEY (Codigo)
);
CREATE TABLE IF NOT EXISTS ResumoNotaEntrada (
  Baixada VARCHAR(150),
  Cancelada VARCHAR(150),
  Chave VARCHAR(150),
  CNPJ VARCHAR(150),
  Codigo BIGINT DEFAULT 0,
  DataImportacao DATETIME NULL,
  Emissao DATETIME NULL,
  Evento VARCHAR(60),
  Fornecedor VARCHAR(150),
  Hora VARCHAR(30),
  Manifesto VARCHAR(150),
  NFe VARCHAR(150),
  Valor DOUBLE DEFAULT 0,
  ID BIGINT NOT NULL AUTO_INCREMENT,
  PRIMARY KEY (ID)
);
CREATE TABLE IF NOT EXISTS SerieNF (
  ID BIGINT NOT NULL AUTO_INCREMENT,
  NumeroNF BIGINT DEFAULT 0,
  serie VARCHAR(60),
  Tipo VARCHAR(60),
  Usuario VARCHAR(150),
  PRIMARY KEY (ID)
);
CREATE TABLE IF NOT EXISTS SubGrupo (
  Codigo BIGINT NOT NULL AUTO_INCREMENT,
  Grupo VARCHAR(150),
  Nome VARCHAR(150),
  PRIMARY KEY (Codigo)
);
CREATE TABLE IF NOT EXISTS subproposta (
  codProd BIGINT DEFAULT 0,
  descricao LONGTEXT,
  item INT DEFAULT 0,
  NUMNF BIGINT DEFAULT 0,
  QTDE DOUBLE DEFAULT 0,
  QTDUM DOUBLE DEFAULT 0,
  UNIMED VARCHAR(150),
  Bloqueado BIT(1) DEFAULT 0,
  CLIENTE VARCHAR(150),
  Codigo BIGINT NOT NULL AUTO_INCREMENT,
  DESCONTO DOUBLE DEFAULT 0,
  DTEMIS DATETIME NULL,
  InfComplementar LONGTEXT,
  Liberado BIT(1) DEFAULT 0,
  NATUREZA VARCHAR(150),
  NomeCliente VARCHAR(150),
  NomeVendedor VARCHAR(150),
  Previsao DATETIME NULL,
  Total DOUBLE DEFAULT 0,
  ValorNota DOUBLE DEFAULT 0,
  Vendedor VARCHAR(150),
  faturado BIT(1) DEFAULT 0,
  formapag VARCHAR(150),
  status VARCHAR(60),
  valorproduto DOUBLE DEFAULT 0,
  PRIMARY KEY (Codigo)
);
CREATE TABLE IF NOT EXISTS tblCliente (
  admissao DATETIME NULL,
  Ativo BIT(1) DEFAULT 0,
  Avulso BIT(1) DEFAULT 0,
  Bairro VARCHAR(150),
  bairroC VARCHAR(150),
  BairroE VARCHAR(150),
  Boleto BIT(1) DEFAULT 0,
  CEP VARCHAR(150),
  cepC VARCHAR(150),
  CepE VARCHAR(150),
  cgc VARCHAR(150),
  Cidade VARCHAR(150),
  cidadeC VARCHAR(150),
  CidadeE VARCHAR(150),
  CodCidade BIGINT DEFAULT 0,
  CodCliente BIGINT NOT NULL AUTO_INCREMENT,
  CodigoIBGEPais BIGINT DEFAULT 0,
  CodUsuario BIGINT DEFAULT 0,
  Complemento VARCHAR(150),
  complementoC VARCHAR(150),
  Contato VARCHAR(150),
  Contrato BIT(1) DEFAULT 0,
  CPF VARCHAR(150),
  CreditoUtilizado DOUBLE DEFAULT 0,
  DataNasc DATETIME NULL,
  Dia INT DEFAULT 0,
  DocEstrangeiro VARCHAR(150),
  Email VARCHAR(150),
  EmailFinanceiro VARCHAR(150),
  EndTrab VARCHAR(150),
  excluido BIT(1) DEFAULT 0,
  fantasia VARCHAR(150),
  fax VARCHAR(150),
  fone1 VARCHAR(150),
  fone1C VARCHAR(150),
  fone2 VARCHAR(150),
  FoneTRab VARCHAR(150),
  Icms DOUBLE DEFAULT 0,
  IE VARCHAR(150),
  InscricaoMunicipal VARCHAR(150),
  inscricaosuframa VARCHAR(150),
  ISSQN VARCHAR(150),
  LimiteCredito DOUBLE DEFAULT 0,
  localtrabalho VARCHAR(150),
  mae VARCHAR(150),
  NFMensal BIT(1) DEFAULT 0,
  NomeCliente VARCHAR(150),
  Numero VARCHAR(60),
  NumeroE VARCHAR(60),
  ObsServico LONGTEXT,
  Pai VARCHAR(150),
  Pais VARCHAR(150),
  Recibo BIT(1) DEFAULT 0,
  Renda DOUBLE DEFAULT 0,
  RendaFamiliar DOUBLE DEFAULT 0,
  RetemImposto BIT(1) DEFAULT 0,
  rg VARCHAR(150),
  rua VARCHAR(150),
  ruaC VARCHAR(150),
  RuaE VARCHAR(150),
  Servico INT DEFAULT 0,
  Tempo VARCHAR(150),
  TipoCliente VARCHAR(60),
  TipoContribuinte VARCHAR(60),
  uf VARCHAR(150),
  UFC VARCHAR(150),
  UFE VARCHAR(150),
  ValorContrato DOUBLE DEFAULT 0,
  ISENT VARCHAR(150),
  PRIMARY KEY (CodCliente)
);
CREATE TABLE IF NOT EXISTS tblContasRec (
  Acrescimo DOUBLE DEFAULT 0,
  BoletoGerado VARCHAR(150),
  Codigo BIGINT NOT NULL AUTO_INCREMENT,
  CodigoCR BIGINT DEFAULT 0,
  ContaEnviado VARCHAR(150),
  DataLancamento DATETIME NULL,
  DataPagamento DATETIME NULL,
  DataReceb DATETIME NULL,
  Documento VARCHAR(150),
  EnvioBoleto VARCHAR(150),
  JurosPago DOUBLE DEFAULT 0,
  NF VARCHAR(150),
  NomeCli VARCHAR(150),
  NossoNumero VARCHAR(150),
  Recebimento DOUBLE DEFAULT 0,
  TipoPag VARCHAR(60),
  Valor DOUBLE DEFAULT 0,
  ValorPago DOUBLE DEFAULT 0,
  Vencimento DATETIME NULL,
  nfe1 VARCHAR(150),
  nfe2 VARCHAR(150),
  PRIMARY KEY (Codigo)
);
CREATE TABLE IF NOT EXISTS tblcTribNacional (
  cTribNac VARCHAR(150),
  xTribNac LONGTEXT
);
CREATE TABLE IF NOT EXISTS TblFichaEstoque (
  Cliente VARCHAR(150),
  CodMercadoria BIGINT DEFAULT 0,
  data DATETIME NULL,
  Quantidade DOUBLE DEFAULT 0,
  Saldo DOUBLE DEFAULT 0,
  Status VARCHAR(60),
  tipo VARCHAR(60)
);
CREATE TABLE IF NOT EXISTS TblFichaEstoqueF (
  Cliente VARCHAR(150),
  CodMercadoria BIGINT DEFAULT 0,
  Data DATETIME NULL,
  Quantidade DOUBLE DEFAULT 0,
  Saldo DOUBLE DEFAULT 0,
  Tipo VARCHAR(60)
);
CREATE TABLE IF NOT EXISTS TblFormaPag (
  Codigo BIGINT NOT NULL AUTO_INCREMENT,
  DescricaoNFE VARCHAR(150),
  Nome VARCHAR(150),
  Valor DOUBLE DEFAULT 0,
  AVista BIT(1) DEFAULT 0,
  Cartao BIT(1) DEFAULT 0,
  Cheque BIT(1) DEFAULT 0,
  Quitado BIT(1) DEFAULT 0,
  PRIMARY KEY (Codigo)
);
CREATE TABLE IF NOT EXISTS tblFornecedor (
  Atividade VARCHAR(150),
  ativo BIT(1) DEFAULT 0,
  Bairro VARCHAR(150),
  CEP VARCHAR(150),
  CGC VARCHAR(150),
  Cidade VARCHAR(150),
  CodFornecedor BIGINT NOT NULL AUTO_INCREMENT,
  Complemento VARCHAR(150),
  Contato VARCHAR(150),
  datacadastro DATETIME NULL,
  Email VARCHAR(150),
  Fantasia VARCHAR(150),
  Fax VARCHAR(150),
  Fone1 VARCHAR(150),
  Fone2 VARCHAR(150),
  InscEst VARCHAR(150),
  Numero VARCHAR(60),
  Obs LONGTEXT,
  RazaoSocial VARCHAR(150),
  Rua VARCHAR(150),
  UF VARCHAR(150),
  CPF VARCHAR(150),
  codcidade BIGINT NULL,
  PRIMARY KEY (CodFornecedor)
);
CREATE TABLE IF NOT EXISTS tblFuncionario (
  Ativo BIT(1) DEFAULT 0,
  Bairro VARCHAR(150),
  CEP VARCHAR(150),
  Cidade VARCHAR(150),
  CodFuncionario BIGINT NOT NULL AUTO_INCREMENT,
  Complemento VARCHAR(150),
  CPF VARCHAR(150),
  DataAdmissao DATETIME NULL,
  DataDemissao DATETIME NULL,
  DataNasci DATETIME NULL,
  Estado VARCHAR(150),
  FiliacaoMae VARCHAR(150),
  FiliacaoPai VARCHAR(150),
  Fone1 VARCHAR(150),
  Fone2 VARCHAR(150),
  Funcao VARCHAR(150),
  Inss DOUBLE DEFAULT 0,
  Naturalidade VARCHAR(150),
  Nome VARCHAR(150),
  NomeFunc VARCHAR(150),
  NumCT BIGINT DEFAULT 0,
  Obs LONGTEXT,
  RG VARCHAR(150),
  Rua VARCHAR(150),
  Salario DOUBLE DEFAULT 0,
  ValorDaComicao DOUBLE DEFAULT 0,
  PRIMARY KEY (CodFuncionario)
);
CREATE TABLE IF NOT EXISTS tblGrupos (
  Contagem BIGINT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  LancaComissao BIT(1) DEFAULT 0,
  MaterialPesado BIT(1) DEFAULT 0,
  RazaoSocial VARCHAR(150),
  Valor DOUBLE DEFAULT 0,
  ValorPL DOUBLE DEFAULT 0
);
CREATE TABLE IF NOT EXISTS tblMarcaFab (
  CodMarcaFab BIGINT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  DscMarcaFab VARCHAR(150)
);
CREATE TABLE IF NOT EXISTS tblMDFe (
  Autorizacao_Cancelamento VARCHAR(150),
  Autorizacao_Encerramento VARCHAR(150),
  Barra VARCHAR(150),
  Cancelado BIT(1) DEFAULT 0,
  Capacidade_Maxima_M3_Veiculo DOUBLE DEFAULT 0,
  Capacidade_Maxima_Veiculo DOUBLE DEFAULT 0,
  CEPCarrega VARCHAR(150),
  CEPDescarrega VARCHAR(150),
  ChaveAcesso VARCHAR(150),
  CidadeDestino VARCHAR(150),
  CidadeOrigem VARCHAR(150),
  CNPJ_CPF_Propietario_Veiculo VARCHAR(150),
  CPF_Motorista_Veiculo VARCHAR(150),
  DataAutorizacao DATETIME NULL,
  Emissao DATETIME NULL,
  Encerrado BIT(1) DEFAULT 0,
  Hora VARCHAR(30),
  id BIGINT NOT NULL AUTO_INCREMENT,
  IE_Propietario_Veiculo VARCHAR(150),
  indPag VARCHAR(150),
  LatitudeCarrega VARCHAR(150),
  LatitudeDescarrega VARCHAR(150),
  LongitudeCarrega VARCHAR(150),
  LongitudeDescarrega VARCHAR(150),
  MDFe VARCHAR(150),
  Modelo VARCHAR(60),
  Motorista_Veiculo VARCHAR(150),
  NCM VARCHAR(150),
  Nome_Proprietario_Veiculo VARCHAR(150),
  Peso_Carga DOUBLE DEFAULT 0,
  Peso_Veiculo_Vazio DOUBLE DEFAULT 0,
  Placa_Veiculo VARCHAR(150),
  ProdutoPredominante VARCHAR(150),
  Protocolo VARCHAR(150),
  Protocolo_Cancelamento VARCHAR(150),
  Protocolo_Encerramento VARCHAR(150),
  QRCode LONGTEXT,
  Quant_NFe_Vinculado DOUBLE DEFAULT 0,
  Renavam VARCHAR(150),
  Retorno_Sefaz LONGTEXT,
  RNTRC_propietario_Veiculo VARCHAR(150),
  Status VARCHAR(60),
  Tipo_Proprietario_Veiculo VARCHAR(60),
  TipoCarga VARCHAR(60),
  TipoTransporte VARCHAR(60),
  Transmitida BIT(1) DEFAULT 0,
  UF_Veiculo VARCHAR(150),
  UFDestino VARCHAR(150),
  UFOrigem VARCHAR(150),
  Unid_Medida_Carga VARCHAR(150),
  ValorTotal DOUBLE DEFAULT 0,
  vContrato DOUBLE DEFAULT 0,
  PRIMARY KEY (id)
);
CREATE TABLE IF NOT EXISTS tblMDFe_NFeReferencia (
  ChaveAcesso VARCHAR(150),
  Cidade VARCHAR(150),
  Cliente VARCHAR(150),
  Emissao DATETIME NULL,
  IdMDFe BIGINT DEFAULT 0,
  NFe VARCHAR(150),
  UF VARCHAR(150),
  Valor DOUBLE DEFAULT 0,
  Id BIGINT NOT NULL AUTO_INCREMENT,
  PRIMARY KEY (Id)
);
CREATE TABLE IF NOT EXISTS tblmercadoria (
  ipi DOUBLE DEFAULT 0,
  MargemAplicada DOUBLE DEFAULT 0,
  ativo BIT(1) DEFAULT 0,
  Barra VARCHAR(150),
  CBS DOUBLE DEFAULT 0,
  cCLASStRIB VARCHAR(150),
  ClassificacaoFiscal VARCHAR(150),
  cNBS VARCHAR(150),
  CodFabricante VARCHAR(60),
  CodigoServico VARCHAR(60),
  CodMarcaFab BIGINT DEFAULT 0,
  CodMercadoria BIGINT NOT NULL AUTO_INCREMENT,
  CSTIbsCbs VARCHAR(150),
  Descricao LONGTEXT,
  Grupo BIGINT DEFAULT 0,
  I_S DOUBLE DEFAULT 0,
  IBS DOUBLE DEFAULT 0,
  precooferta DOUBLE DEFAULT 0,
  PrecoVenda DOUBLE DEFAULT 0,
  QuantFiscal DOUBLE DEFAULT 0,
  Quantidade DOUBLE DEFAULT 0,
  servico BIT(1) DEFAULT 0,
  SubGrupo BIGINT DEFAULT 0,
  Unidade VARCHAR(150),
  UsarVenda BIT(1) DEFAULT 0,
  Aliquota DOUBLE DEFAULT 0,
  Balanca BIT(1) DEFAULT 0,
  CEST VARCHAR(150),
  CfopDentro VARCHAR(150),
  CfopFora VARCHAR(150),
  CodANP VARCHAR(60),
  Cor VARCHAR(150),
  CstPisCofins VARCHAR(150),
  CustoTotal DOUBLE DEFAULT 0,
  DescricaoANP VARCHAR(150),
  Detalhe VARCHAR(150),
  Embalagem VARCHAR(150),
  Icms DOUBLE DEFAULT 0,
  Locacao VARCHAR(150),
  Marca VARCHAR(150),
  Numero VARCHAR(60),
  PercAlternativo DOUBLE DEFAULT 0,
  PercCusto DOUBLE DEFAULT 0,
  PercVenda DOUBLE DEFAULT 0,
  Pesavel VARCHAR(150),
  PrecoAlternativo BIT(1) DEFAULT 0,
  PrecoCusto DOUBLE DEFAULT 0,
  PrecoFiscal DOUBLE DEFAULT 0,
  PrecoFob DOUBLE DEFAULT 0,
  PrecoMedio DOUBLE DEFAULT 0,
  UFANP VARCHAR(150),
  maximo DOUBLE DEFAULT 0,
  minimo DOUBLE DEFAULT 0,
  obs LONGTEXT,
  pST DOUBLE DEFAULT 0,
  vBCSTRet DOUBLE DEFAULT 0,
  vICMSSTRet DOUBLE DEFAULT 0,
  vICMSSubstituto DOUBLE DEFAULT 0,
  PRIMARY KEY (CodMercadoria)
);
CREATE TABLE IF NOT EXISTS tblNBS (
  cNBS VARCHAR(150),
  xNBS LONGTEXT
);
CREATE TABLE IF NOT EXISTS tblNCM (
  Aliquota DOUBLE DEFAULT 0,
  CEST VARCHAR(150),
  ID BIGINT NOT NULL AUTO_INCREMENT,
  NCM VARCHAR(150),
  Nome VARCHAR(150),
  PRIMARY KEY (ID)
);
CREATE TABLE IF NOT EXISTS tblNFEProduto (
  CFOP VARCHAR(150),
  CodMercadoria BIGINT DEFAULT 0,
  CodNFE BIGINT DEFAULT 0,
  CodProVenda VARCHAR(60),
  CompraAlt VARCHAR(150),
  Cst VARCHAR(150),
  CustoMedio DOUBLE DEFAULT 0,
  Estoque DOUBLE DEFAULT 0,
  Icms DOUBLE DEFAULT 0,
  Ipi DOUBLE DEFAULT 0,
  Item INT DEFAULT 0,
  NCM VARCHAR(150),
  PercIcmsProduto DOUBLE DEFAULT 0,
  PrecoOferta DOUBLE DEFAULT 0,
  PrecoParaVenda DOUBLE DEFAULT 0,
  Quantidade DOUBLE DEFAULT 0,
  ValorTotal DOUBLE DEFAULT 0,
  ValorUnitalt DOUBLE DEFAULT 0,
  ValorUnitario DOUBLE DEFAULT 0,
  BaseCalcIcms DOUBLE DEFAULT 0,
  CFOPNota VARCHAR(150),
  CodFiscal BIGINT DEFAULT 0,
  CodFornec BIGINT DEFAULT 0,
  Desconto DOUBLE DEFAULT 0,
  DiferencaICMS VARCHAR(150),
  Emissao DATETIME NULL,
  Entrada DATETIME NULL,
  Especie VARCHAR(150),
  Finalizado BIT(1) DEFAULT 0,
  Frete DOUBLE DEFAULT 0,
  IcmsNota DOUBLE DEFAULT 0,
  NumNFE BIGINT DEFAULT 0,
  OutrasDesp DOUBLE DEFAULT 0,
  Seguro DOUBLE DEFAULT 0,
  SubIcms VARCHAR(150),
  TotalMerc DOUBLE DEFAULT 0,
  TotalNFE DOUBLE DEFAULT 0,
  ValorIpi DOUBLE DEFAULT 0,
  CodCompra BIGINT NOT NULL AUTO_INCREMENT,
  PrecoMedio DOUBLE DEFAULT 0,
  PRIMARY KEY (CodCompra)
);
CREATE TABLE IF NOT EXISTS tblNFSe (
  AliqMunicipal DOUBLE DEFAULT 0,
  Ambiente VARCHAR(60),
  Autorizacao_Cancelamento VARCHAR(150),
  Cancelado BIT(1) DEFAULT 0,
  cCLASStRIB VARCHAR(150),
  ChaveAcessoDPS VARCHAR(150),
  ChaveAcessoNFDs VARCHAR(150),
  cNBS VARCHAR(150),
  CodCliente BIGINT DEFAULT 0,
  CodServico BIGINT DEFAULT 0,
  CSTIbsCbs VARCHAR(150),
  cTribNac VARCHAR(150),
  DataCompetencia DATETIME NULL,
  DataHoraAutorizacao DATETIME NULL,
  Descricao LONGTEXT,
  Emissao DATETIME NULL,
  Hora VARCHAR(30),
  Id BIGINT NOT NULL AUTO_INCREMENT,
  NFDs VARCHAR(150),
  NFSe VARCHAR(150),
  NomeCliente VARCHAR(150),
  NumeroDPS BIGINT DEFAULT 0,
  PercISSRetido DOUBLE DEFAULT 0,
  Protocolo_Cancelamento VARCHAR(150),
  QRCode LONGTEXT,
  RetemISS BIT(1) DEFAULT 0,
  Serie VARCHAR(60),
  Status VARCHAR(60),
  Total_Trib_Estadual DOUBLE DEFAULT 0,
  Total_Trib_Federal DOUBLE DEFAULT 0,
  Total_Trib_Municipal DOUBLE DEFAULT 0,
  TotalNF DOUBLE DEFAULT 0,
  Transmitida BIT(1) DEFAULT 0,
  ValorISSRetido DOUBLE DEFAULT 0,
  ValorServicos DOUBLE DEFAULT 0,
  xNBS LONGTEXT,
  xTribNac LONGTEXT,
  PRIMARY KEY (Id)
);
CREATE TABLE IF NOT EXISTS tblNotaFiscalEntrada (
  BaseCalcIcms DOUBLE DEFAULT 0,
  BaseCalcIcmsE DOUBLE DEFAULT 0,
  BaseCalcSIcms DOUBLE DEFAULT 0,
  BaseCalSIcmsE BIGINT DEFAULT 0,
  CFOP VARCHAR(150),
  ChaveAcesso VARCHAR(150),
  CodFiscal BIGINT DEFAULT 0,
  CodFornec BIGINT DEFAULT 0,
  CodNFE BIGINT NOT NULL AUTO_INCREMENT,
  COMPLEMENT1 VARCHAR(150),
  COMPLEMENT2 VARCHAR(150),
  COMPLEMENT3 VARCHAR(150),
  COMPLEMENT4 VARCHAR(150),
  Desconto DOUBLE DEFAULT 0,
  DiferencaICMS VARCHAR(150),
  DiferencaICMSE VARCHAR(150),
  DiferencialCMS DOUBLE DEFAULT 0,
  DiferencialCMSE DOUBLE DEFAULT 0,
  Emissao DATETIME NULL,
  Entrada DATETIME NULL,
  Especie VARCHAR(150),
  Filial VARCHAR(150),
  Finalizado BIT(1) DEFAULT 0,
  FormaPag VARCHAR(150),
  Frete DOUBLE DEFAULT 0,
  Icms DOUBLE DEFAULT 0,
  IcmsE DOUBLE DEFAULT 0,
  Indice INT DEFAULT 0,
  Intervalo VARCHAR(150),
  MARCA VARCHAR(150),
  MeiaNota BIT(1) DEFAULT 0,
  MODELO VARCHAR(60),
  NumNFE BIGINT DEFAULT 0,
  NumParcelas BIGINT DEFAULT 0,
  OPERACAO VARCHAR(150),
  OutrasDesp DOUBLE DEFAULT 0,
  PercDesconto DOUBLE DEFAULT 0,
  PrimeiraParc DATETIME NULL,
  ProtocoloAutorizacao VARCHAR(150),
  Seguro DOUBLE DEFAULT 0,
  Serie VARCHAR(60),
  Sintegra BIT(1) DEFAULT 0,
  SubIcms VARCHAR(150),
  SubIcmsE VARCHAR(150),
  TotalMerc DOUBLE DEFAULT 0,
  TotalMercE DOUBLE DEFAULT 0,
  TotalNFE DOUBLE DEFAULT 0,
  TotalNFEE DOUBLE DEFAULT 0,
  ValorIpi DOUBLE DEFAULT 0,
  ValorIpiE DOUBLE DEFAULT 0,
  VOLUMES VARCHAR(150),
  razaosocial VARCHAR(150),
  PRIMARY KEY (CodNFE)
);
CREATE TABLE IF NOT EXISTS tblProducao (
  Cancelado BIT(1) DEFAULT 0,
  Codigo BIGINT NOT NULL AUTO_INCREMENT,
  Emissao DATETIME NULL,
  Pedido VARCHAR(150),
  CodCliente BIGINT DEFAULT 0,
  Desconto DOUBLE DEFAULT 0,
  Total DOUBLE DEFAULT 0,
  TotalProduto DOUBLE DEFAULT 0,
  Vendedor VARCHAR(150),
  PRIMARY KEY (Codigo)
);
CREATE TABLE IF NOT EXISTS tblProducaoPedido (
  Codigo BIGINT NOT NULL AUTO_INCREMENT,
  CodVenda BIGINT DEFAULT 0,
  CodProVenda VARCHAR(60),
  CodProduto BIGINT DEFAULT 0,
  Desconto DOUBLE DEFAULT 0,
  Descricao LONGTEXT,
  Item INT DEFAULT 0,
  Quantidade DOUBLE DEFAULT 0,
  SubTotal VARCHAR(150),
  Total DOUBLE DEFAULT 0,
  Unidade VARCHAR(150),
  ValorUnit DOUBLE DEFAULT 0,
  PRIMARY KEY (Codigo)
);
CREATE TABLE IF NOT EXISTS TblSubGrupo (
  Contagem BIGINT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  Descricao LONGTEXT,
  Grupo VARCHAR(150)
);
CREATE TABLE IF NOT EXISTS tblTef_Transacoes (
  Bandeira VARCHAR(150),
  CodigoAutorizacao VARCHAR(60),
  CodigoTransacao VARCHAR(60),
  Data DATETIME NULL,
  Hash VARCHAR(150),
  Hora VARCHAR(30),
  NSUHost INT DEFAULT 0,
  NumeroNF BIGINT DEFAULT 0,
  Status VARCHAR(60),
  Terminal VARCHAR(150),
  Tipo VARCHAR(60),
  Valor DOUBLE DEFAULT 0
);
CREATE TABLE IF NOT EXISTS tblTefClisitef (
  Ambiente_Teste BIT(1) DEFAULT 0,
  CodLoja VARCHAR(60),
  DescontoSemAlterarPDV BIT(1) DEFAULT 0,
  EmpresaCnpj VARCHAR(150),
  EnderecoProxy VARCHAR(150),
  Excluido BIT(1) DEFAULT 0,
  HabilitarCodBarra BIT(1) DEFAULT 0,
  Inicio_Ambiente_Teste DATETIME NULL,
  MantemConexaoAtiva BIT(1) DEFAULT 0,
  PinPadMensagem VARCHAR(150),
  PinPadPorta VARCHAR(150),
  PinPadTipo VARCHAR(150),
  QRCodePinPad BIT(1) DEFAULT 0,
  Recarga_TipoConfirmacao VARCHAR(150),
  RecargaMulticoncessionaria VARCHAR(150),
  SoftwareHouseCnpj VARCHAR(150),
  terminal VARCHAR(150),
  TimeOutConexao VARCHAR(150),
  TipoComunicacaoExterna VARCHAR(60),
  TipoProxy VARCHAR(60),
  Token LONGTEXT,
  TransacoesHabilitadas VARCHAR(150),
  URLTLS VARCHAR(150)
);
CREATE TABLE IF NOT EXISTS TblTEFConfig (
  AmbienteTeste BIT(1) DEFAULT 0,
  BaixaEstoqueInsumo BIT(1) DEFAULT 0,
  BaixaEstoqueProdutoPrincipal BIT(1) DEFAULT 0,
  BaudRate VARCHAR(150),
  BitP VARCHAR(150),
  ClientePadrao VARCHAR(150),
  Codigo BIGINT NOT NULL AUTO_INCREMENT,
  DanfePadraoWindows BIT(1) DEFAULT 0,
  Estoque DOUBLE DEFAULT 0,
  EstoqueFiscal VARCHAR(150),
  ExibirEstoqueNormal BIT(1) DEFAULT 0,
  ExibirOperadoraCartao BIT(1) DEFAULT 0,
  Filizola BIT(1) DEFAULT 0,
  FrentePDV BIT(1) DEFAULT 0,
  ImprimirInsumo BIT(1) DEFAULT 0,
  ImprimirViaAssinatua BIT(1) DEFAULT 0,
  JustificativaCancelamento VARCHAR(150),
  JustificativaContigencia VARCHAR(150),
  LocalArmazenamentoXML VARCHAR(150),
  MensagemRodape LONGTEXT,
  ModeloImpressora VARCHAR(60),
  ModeloNFC VARCHAR(60),
  ModoAutoComEstoque BIT(1) DEFAULT 0,
  ModoAutoEstoqueExistente BIT(1) DEFAULT 0,
  NaoPermitirContigencia BIT(1) DEFAULT 0,
  NaoRateiaDesconto BIT(1) DEFAULT 0,
  NaoVinculaOrcamento BIT(1) DEFAULT 0,
  PesquisaConcomitante BIT(1) DEFAULT 0,
  PortaBalanca VARCHAR(150),
  PrecoAlternativo BIT(1) DEFAULT 0,
  QuestionarImpressao BIT(1) DEFAULT 0,
  TempoEspera VARCHAR(150),
  Tentativas VARCHAR(150),
  Toledo BIT(1) DEFAULT 0,
  TransmissaoUNIFE BIT(1) DEFAULT 0,
  TransmitirEmContigencia BIT(1) DEFAULT 0,
  UsaBalanca BIT(1) DEFAULT 0,
  UsaGaveta BIT(1) DEFAULT 0,
  UsaSenhaSupervisor BIT(1) DEFAULT 0,
  UtilizaTef BIT(1) DEFAULT 0,
  VersaoXML VARCHAR(150),
  PRIMARY KEY (Codigo)
);
CREATE TABLE IF NOT EXISTS tblTipoCST (
  Codigo BIGINT NOT NULL AUTO_INCREMENT,
  CST VARCHAR(150),
  Descricao LONGTEXT,
  Nome VARCHAR(150),
  PRIMARY KEY (Codigo)
);
CREATE TABLE IF NOT EXISTS tblTipoDoc (
  CFOP VARCHAR(150),
  CodTipoDoc BIGINT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  Descricao LONGTEXT,
  Despesa BIT(1) DEFAULT 0,
  DscTipoDoc VARCHAR(150),
  NLancaCaixa BIT(1) DEFAULT 0,
  NomeAbreviado VARCHAR(150),
  Receita BIT(1) DEFAULT 0
);
CREATE TABLE IF NOT EXISTS tblTransportadora (
  Bairro VARCHAR(150),
  CEP VARCHAR(150),
  Cidade VARCHAR(150),
  cnpj VARCHAR(150),
  Codigo BIGINT NOT NULL AUTO_INCREMENT,
  Contato VARCHAR(150),
  Endereco VARCHAR(150),
  Estado VARCHAR(150),
  Fax VARCHAR(150),
  Fone1 VARCHAR(150),
  Fone2 VARCHAR(150),
  IE VARCHAR(150),
  Motorista VARCHAR(150),
  Numero VARCHAR(60),
  Placa VARCHAR(150),
  RazaoSocial VARCHAR(150),
  PRIMARY KEY (Codigo)
);
CREATE TABLE IF NOT EXISTS tblVendas (
  Cliente VARCHAR(150),
  CodCliente BIGINT DEFAULT 0,
  CodVenda BIGINT DEFAULT 0,
  CodVendedor BIGINT DEFAULT 0,
  DataVenda DATETIME NULL,
  Desconto DOUBLE DEFAULT 0,
  Faturado BIT(1) DEFAULT 0,
  TipoVenda VARCHAR(60),
  TotalProduto DOUBLE DEFAULT 0,
  TotalVendas DOUBLE DEFAULT 0,
  VendaConfirmada VARCHAR(150)
);
CREATE TABLE IF NOT EXISTS tblVendasProduto (
  CodMercadoria BIGINT DEFAULT 0,
  CodVenda BIGINT DEFAULT 0,
  Desconto DOUBLE DEFAULT 0,
  Descricao LONGTEXT,
  Metro VARCHAR(150),
  Quantidade DOUBLE DEFAULT 0,
  Unidade VARCHAR(150),
  VUnitario VARCHAR(150),
  QTD_Metro DOUBLE DEFAULT 0,
  Total DOUBLE DEFAULT 0,
  Total_Metro DOUBLE DEFAULT 0
);
CREATE TABLE IF NOT EXISTS tipoMonetario (
  Codigo BIGINT NOT NULL AUTO_INCREMENT,
  nome VARCHAR(150),
  VENDA VARCHAR(150),
  DescricaoNFE VARCHAR(150),
  TPMONET VARCHAR(150),
  PRIMARY KEY (Codigo)
);
CREATE TABLE IF NOT EXISTS Unidade (
  CODIGO BIGINT NOT NULL AUTO_INCREMENT,
  Com DOUBLE DEFAULT 0,
  Nome VARCHAR(150),
  Simbolo VARCHAR(150),
  QUANTIDADE DOUBLE DEFAULT 0,
  PRIMARY KEY (CODIGO)
);
CREATE TABLE IF NOT EXISTS Usuario (
  codigo BIGINT NOT NULL AUTO_INCREMENT,
  Nome VARCHAR(150),
  Grupo VARCHAR(150),
  Senha VARCHAR(150),
  PRIMARY KEY (codigo)
);
CREATE TABLE IF NOT EXISTS Vales (
  baixado BIT(1) DEFAULT 0,
  CLIENTE VARCHAR(150),
  codigo BIGINT NOT NULL AUTO_INCREMENT,
  DTEMIS DATETIME NULL,
  NUMNF BIGINT DEFAULT 0,
  ValorNota DOUBLE DEFAULT 0,
  Vendedor VARCHAR(150),
  PRIMARY KEY (codigo)
);
CREATE TABLE IF NOT EXISTS valesprodutos (
  codigo BIGINT NOT NULL AUTO_INCREMENT,
  codProd BIGINT DEFAULT 0,
  descricao LONGTEXT,
  ITEM INT DEFAULT 0,
  NUMNF BIGINT DEFAULT 0,
  QTDE DOUBLE DEFAULT 0,
  QTDUM DOUBLE DEFAULT 0,
  VALUNIT VARCHAR(150),
  PRIMARY KEY (codigo)
);
CREATE TABLE IF NOT EXISTS webservicesefaz (
  Endereco VARCHAR(150),
  Estado VARCHAR(150),
  Homologacao BIT(1) DEFAULT 0,
  Id BIGINT NOT NULL AUTO_INCREMENT,
  Producao BIT(1) DEFAULT 0,
  Servico INT DEFAULT 0,
  PRIMARY KEY (Id)
);
CREATE TABLE IF NOT EXISTS EMPRESAS (
  Codigo BIGINT NOT NULL AUTO_INCREMENT,
  RAZAO VARCHAR(150),
  ENDERECO VARCHAR(150),
  numero VARCHAR(60),
  BAIRRO VARCHAR(150),
  cidade VARCHAR(150),
  ESTADO VARCHAR(150),
  CEP VARCHAR(150),
  FONE VARCHAR(150),
  CGC VARCHAR(150),
  IE VARCHAR(150),
  InscricaoMunicipal VARCHAR(150),
  cnac VARCHAR(150),
  CRT VARCHAR(60),
  PRIMARY KEY (Codigo)
);
CREATE TABLE IF NOT EXISTS statusnota (
  Id BIGINT NOT NULL AUTO_INCREMENT,
  Descricao LONGTEXT,
  PRIMARY KEY (Id)
);
# IBS/CBS/IS per state (FrmCadastroNovoImposto).
CREATE TABLE IF NOT EXISTS Impostos (
  ID INT NOT NULL AUTO_INCREMENT,
  IBS DECIMAL(5,2) NOT NULL,
  CBS DECIMAL(5,2) NOT NULL,
  IS_ DECIMAL(5,2) NOT NULL,
  UF VARCHAR(2) NOT NULL,
  PRIMARY KEY (ID)
);
#
# A database loaded by an earlier version of this file gets the same columns: Yes/No columns as
# BIT(1) (a -1 already stored becomes 1), tblFuncionario.Salario/Inss numeric, TblSubGrupo.Contagem
# its auto-increment key (rows without one are numbered), ncm.ex, configuracoes.MaquinaAuto (a
# machine name) and HoraProgramada (read as text; 18:00:00 is what the program writes by default).
ALTER TABLE Alid001 MODIFY COLUMN IF EXISTS Ativo BIT(1) DEFAULT 0;
ALTER TABLE Alid009 MODIFY COLUMN IF EXISTS Desativar BIT(1) DEFAULT 0, MODIFY COLUMN IF EXISTS liberado BIT(1) DEFAULT 0;
ALTER TABLE Alid050 MODIFY COLUMN IF EXISTS transmitida BIT(1) DEFAULT 0;
ALTER TABLE Alid200 MODIFY COLUMN IF EXISTS Ativo BIT(1) DEFAULT 0;
ALTER TABLE CabecalhoNFe MODIFY COLUMN IF EXISTS Baixado BIT(1) DEFAULT 0, MODIFY COLUMN IF EXISTS Lancado BIT(1) DEFAULT 0;
ALTER TABLE cClass MODIFY COLUMN IF EXISTS ind_CredPres BIT(1) DEFAULT 0, MODIFY COLUMN IF EXISTS ind_gTribRegular BIT(1) DEFAULT 0, MODIFY COLUMN IF EXISTS ind_RedutorBC BIT(1) DEFAULT 0, MODIFY COLUMN IF EXISTS indMono BIT(1) DEFAULT 0, MODIFY COLUMN IF EXISTS indMonoDif BIT(1) DEFAULT 0, MODIFY COLUMN IF EXISTS indMonoRet BIT(1) DEFAULT 0, MODIFY COLUMN IF EXISTS indMonoReten BIT(1) DEFAULT 0;
ALTER TABLE Cfop MODIFY COLUMN IF EXISTS Comunicacao BIT(1) DEFAULT 0, MODIFY COLUMN IF EXISTS Consumidor BIT(1) DEFAULT 0, MODIFY COLUMN IF EXISTS Devolucao BIT(1) DEFAULT 0, MODIFY COLUMN IF EXISTS Entrada BIT(1) DEFAULT 0, MODIFY COLUMN IF EXISTS Padrao BIT(1) DEFAULT 0, MODIFY COLUMN IF EXISTS Saida BIT(1) DEFAULT 0, MODIFY COLUMN IF EXISTS Transporte BIT(1) DEFAULT 0;
ALTER TABLE Cliente MODIFY COLUMN IF EXISTS Ativo BIT(1) DEFAULT 0;
ALTER TABLE COMPRAS MODIFY COLUMN IF EXISTS EMITIDA BIT(1) DEFAULT 0;
ALTER TABLE Configuracao MODIFY COLUMN IF EXISTS atualizandoversao BIT(1) DEFAULT 0, MODIFY COLUMN IF EXISTS BloqueaVendaSemEstoqueNF BIT(1) DEFAULT 0, MODIFY COLUMN IF EXISTS ExigirCadastroCheque BIT(1) DEFAULT 0, MODIFY COLUMN IF EXISTS LimitarCredito BIT(1) DEFAULT 0, MODIFY COLUMN IF EXISTS MostrarCustoVenda BIT(1) DEFAULT 0, MODIFY COLUMN IF EXISTS SistemaInativo BIT(1) DEFAULT 0, MODIFY COLUMN IF EXISTS UtilizaTef BIT(1) DEFAULT 0;
ALTER TABLE Configuracaogeral MODIFY COLUMN IF EXISTS Baixa_Estoque_Aplicacao BIT(1) DEFAULT 0;
ALTER TABLE configuracaotransmissao MODIFY COLUMN IF EXISTS GravaArquivoXmlLocal BIT(1) DEFAULT 0, MODIFY COLUMN IF EXISTS Homologacao BIT(1) DEFAULT 0, MODIFY COLUMN IF EXISTS Homologacao_MDFe BIT(1) DEFAULT 0, MODIFY COLUMN IF EXISTS Homologacao_NFSe BIT(1) DEFAULT 0;
ALTER TABLE configuracoes MODIFY COLUMN IF EXISTS configuracoes.SSL BIT(1) DEFAULT 0;
ALTER TABLE CST MODIFY COLUMN IF EXISTS Padrao BIT(1) DEFAULT 0, MODIFY COLUMN IF EXISTS SimplesNacional BIT(1) DEFAULT 0;
ALTER TABLE DifalPadrao MODIFY COLUMN IF EXISTS CalculoPorDentro BIT(1) DEFAULT 0;
ALTER TABLE Empresa MODIFY COLUMN IF EXISTS ConvenioMunicipal BIT(1) DEFAULT 0, MODIFY COLUMN IF EXISTS Matriz BIT(1) DEFAULT 0, MODIFY COLUMN IF EXISTS UsarReformaTributaria BIT(1) DEFAULT 0;
ALTER TABLE Fornecedor MODIFY COLUMN IF EXISTS ETransportadora BIT(1) DEFAULT 0;
ALTER TABLE HistoricoNFE MODIFY COLUMN IF EXISTS Libera BIT(1) DEFAULT 0;
ALTER TABLE InformacoesComplementares MODIFY COLUMN IF EXISTS Ativo BIT(1) DEFAULT 0;
ALTER TABLE ItensEntradaNf MODIFY COLUMN IF EXISTS Desativar BIT(1) DEFAULT 0;
ALTER TABLE NaturezaNotaSaida MODIFY COLUMN IF EXISTS NaoCalcularDifal BIT(1) DEFAULT 0, MODIFY COLUMN IF EXISTS NaoGeraFinaceiro BIT(1) DEFAULT 0;
ALTER TABLE NaturezaOficial MODIFY COLUMN IF EXISTS Devolucao BIT(1) DEFAULT 0;
ALTER TABLE naturezaoperacao MODIFY COLUMN IF EXISTS LancaReceita BIT(1) DEFAULT 0, MODIFY COLUMN IF EXISTS NaoCalcularDifal BIT(1) DEFAULT 0, MODIFY COLUMN IF EXISTS NaoGeraFinaceiro BIT(1) DEFAULT 0, MODIFY COLUMN IF EXISTS UsarFornecedor BIT(1) DEFAULT 0;
ALTER TABLE NotaFiscalSaida MODIFY COLUMN IF EXISTS CalculaDifalPorDentro BIT(1) DEFAULT 0, MODIFY COLUMN IF EXISTS ConsumidorFinal BIT(1) DEFAULT 0, MODIFY COLUMN IF EXISTS EFORNECEDOR BIT(1) DEFAULT 0, MODIFY COLUMN IF EXISTS LiberadaSefaz BIT(1) DEFAULT 0, MODIFY COLUMN IF EXISTS romaneiogerado BIT(1) DEFAULT 0, MODIFY COLUMN IF EXISTS Sintegra BIT(1) DEFAULT 0, MODIFY COLUMN IF EXISTS transmitida BIT(1) DEFAULT 0;
ALTER TABLE orcamento MODIFY COLUMN IF EXISTS NFeEmitida BIT(1) DEFAULT 0;
ALTER TABLE Pis_Cofins MODIFY COLUMN IF EXISTS Padrao BIT(1) DEFAULT 0;
ALTER TABLE produtoimposto MODIFY COLUMN IF EXISTS Padrao BIT(1) DEFAULT 0;
ALTER TABLE proposta MODIFY COLUMN IF EXISTS Bloqueado BIT(1) DEFAULT 0, MODIFY COLUMN IF EXISTS faturado BIT(1) DEFAULT 0, MODIFY COLUMN IF EXISTS Liberado BIT(1) DEFAULT 0;
ALTER TABLE subproposta MODIFY COLUMN IF EXISTS Bloqueado BIT(1) DEFAULT 0, MODIFY COLUMN IF EXISTS Liberado BIT(1) DEFAULT 0, MODIFY COLUMN IF EXISTS faturado BIT(1) DEFAULT 0;
ALTER TABLE tblCliente MODIFY COLUMN IF EXISTS Ativo BIT(1) DEFAULT 0, MODIFY COLUMN IF EXISTS Avulso BIT(1) DEFAULT 0, MODIFY COLUMN IF EXISTS Boleto BIT(1) DEFAULT 0, MODIFY COLUMN IF EXISTS Contrato BIT(1) DEFAULT 0, MODIFY COLUMN IF EXISTS excluido BIT(1) DEFAULT 0, MODIFY COLUMN IF EXISTS NFMensal BIT(1) DEFAULT 0, MODIFY COLUMN IF EXISTS Recibo BIT(1) DEFAULT 0, MODIFY COLUMN IF EXISTS RetemImposto BIT(1) DEFAULT 0;
ALTER TABLE TblFormaPag MODIFY COLUMN IF EXISTS AVista BIT(1) DEFAULT 0, MODIFY COLUMN IF EXISTS Cartao BIT(1) DEFAULT 0, MODIFY COLUMN IF EXISTS Cheque BIT(1) DEFAULT 0, MODIFY COLUMN IF EXISTS Quitado BIT(1) DEFAULT 0;
ALTER TABLE tblFornecedor MODIFY COLUMN IF EXISTS ativo BIT(1) DEFAULT 0;
ALTER TABLE tblFuncionario MODIFY COLUMN IF EXISTS Ativo BIT(1) DEFAULT 0;
ALTER TABLE tblGrupos MODIFY COLUMN IF EXISTS LancaComissao BIT(1) DEFAULT 0, MODIFY COLUMN IF EXISTS MaterialPesado BIT(1) DEFAULT 0;
ALTER TABLE tblMDFe MODIFY COLUMN IF EXISTS Cancelado BIT(1) DEFAULT 0, MODIFY COLUMN IF EXISTS Encerrado BIT(1) DEFAULT 0, MODIFY COLUMN IF EXISTS Transmitida BIT(1) DEFAULT 0;
ALTER TABLE tblmercadoria MODIFY COLUMN IF EXISTS ativo BIT(1) DEFAULT 0, MODIFY COLUMN IF EXISTS servico BIT(1) DEFAULT 0, MODIFY COLUMN IF EXISTS UsarVenda BIT(1) DEFAULT 0, MODIFY COLUMN IF EXISTS PrecoAlternativo BIT(1) DEFAULT 0, MODIFY COLUMN IF EXISTS Balanca BIT(1) DEFAULT 0;
ALTER TABLE tblNFEProduto MODIFY COLUMN IF EXISTS Finalizado BIT(1) DEFAULT 0;
ALTER TABLE tblNFSe MODIFY COLUMN IF EXISTS Cancelado BIT(1) DEFAULT 0, MODIFY COLUMN IF EXISTS RetemISS BIT(1) DEFAULT 0, MODIFY COLUMN IF EXISTS Transmitida BIT(1) DEFAULT 0;
ALTER TABLE tblNotaFiscalEntrada MODIFY COLUMN IF EXISTS Finalizado BIT(1) DEFAULT 0, MODIFY COLUMN IF EXISTS MeiaNota BIT(1) DEFAULT 0, MODIFY COLUMN IF EXISTS Sintegra BIT(1) DEFAULT 0;
ALTER TABLE tblProducao MODIFY COLUMN IF EXISTS Cancelado BIT(1) DEFAULT 0;
ALTER TABLE tblTefClisitef MODIFY COLUMN IF EXISTS Ambiente_Teste BIT(1) DEFAULT 0, MODIFY COLUMN IF EXISTS DescontoSemAlterarPDV BIT(1) DEFAULT 0, MODIFY COLUMN IF EXISTS Excluido BIT(1) DEFAULT 0, MODIFY COLUMN IF EXISTS HabilitarCodBarra BIT(1) DEFAULT 0, MODIFY COLUMN IF EXISTS MantemConexaoAtiva BIT(1) DEFAULT 0, MODIFY COLUMN IF EXISTS QRCodePinPad BIT(1) DEFAULT 0;
ALTER TABLE TblTEFConfig MODIFY COLUMN IF EXISTS AmbienteTeste BIT(1) DEFAULT 0, MODIFY COLUMN IF EXISTS BaixaEstoqueInsumo BIT(1) DEFAULT 0, MODIFY COLUMN IF EXISTS BaixaEstoqueProdutoPrincipal BIT(1) DEFAULT 0, MODIFY COLUMN IF EXISTS DanfePadraoWindows BIT(1) DEFAULT 0, MODIFY COLUMN IF EXISTS ExibirEstoqueNormal BIT(1) DEFAULT 0, MODIFY COLUMN IF EXISTS ExibirOperadoraCartao BIT(1) DEFAULT 0, MODIFY COLUMN IF EXISTS Filizola BIT(1) DEFAULT 0, MODIFY COLUMN IF EXISTS FrentePDV BIT(1) DEFAULT 0, MODIFY COLUMN IF EXISTS ImprimirInsumo BIT(1) DEFAULT 0, MODIFY COLUMN IF EXISTS ImprimirViaAssinatua BIT(1) DEFAULT 0, MODIFY COLUMN IF EXISTS ModoAutoComEstoque BIT(1) DEFAULT 0, MODIFY COLUMN IF EXISTS ModoAutoEstoqueExistente BIT(1) DEFAULT 0, MODIFY COLUMN IF EXISTS NaoPermitirContigencia BIT(1) DEFAULT 0, MODIFY COLUMN IF EXISTS NaoRateiaDesconto BIT(1) DEFAULT 0, MODIFY COLUMN IF EXISTS NaoVinculaOrcamento BIT(1) DEFAULT 0, MODIFY COLUMN IF EXISTS PesquisaConcomitante BIT(1) DEFAULT 0, MODIFY COLUMN IF EXISTS PrecoAlternativo BIT(1) DEFAULT 0, MODIFY COLUMN IF EXISTS QuestionarImpressao BIT(1) DEFAULT 0, MODIFY COLUMN IF EXISTS Toledo BIT(1) DEFAULT 0, MODIFY COLUMN IF EXISTS TransmissaoUNIFE BIT(1) DEFAULT 0, MODIFY COLUMN IF EXISTS TransmitirEmContigencia BIT(1) DEFAULT 0, MODIFY COLUMN IF EXISTS UsaBalanca BIT(1) DEFAULT 0, MODIFY COLUMN IF EXISTS UsaGaveta BIT(1) DEFAULT 0, MODIFY COLUMN IF EXISTS UsaSenhaSupervisor BIT(1) DEFAULT 0, MODIFY COLUMN IF EXISTS UtilizaTef BIT(1) DEFAULT 0;
ALTER TABLE tblTipoDoc MODIFY COLUMN IF EXISTS Despesa BIT(1) DEFAULT 0, MODIFY COLUMN IF EXISTS NLancaCaixa BIT(1) DEFAULT 0, MODIFY COLUMN IF EXISTS Receita BIT(1) DEFAULT 0;
ALTER TABLE tblVendas MODIFY COLUMN IF EXISTS Faturado BIT(1) DEFAULT 0;
ALTER TABLE Vales MODIFY COLUMN IF EXISTS baixado BIT(1) DEFAULT 0;
ALTER TABLE webservicesefaz MODIFY COLUMN IF EXISTS Homologacao BIT(1) DEFAULT 0, MODIFY COLUMN IF EXISTS Producao BIT(1) DEFAULT 0;
ALTER TABLE tblFuncionario MODIFY COLUMN IF EXISTS Salario DOUBLE DEFAULT 0, MODIFY COLUMN IF EXISTS Inss DOUBLE DEFAULT 0;
ALTER TABLE TblSubGrupo MODIFY Contagem BIGINT NOT NULL AUTO_INCREMENT, ADD PRIMARY KEY IF NOT EXISTS (Contagem);
ALTER TABLE ncm ADD COLUMN IF NOT EXISTS ex VARCHAR(60);
# tblmercadoria's maximo/minimo as numbers, and Balanca/maximo/minimo never NULL: Nfe_Net AdoProduto.CriaLista reads
# them without a null check, and BeltaRex produtoFenravan.IncluirProduto (a product the invoice window adds) leaves them out.
ALTER TABLE tblmercadoria MODIFY COLUMN IF EXISTS maximo DOUBLE DEFAULT 0, MODIFY COLUMN IF EXISTS minimo DOUBLE DEFAULT 0;
UPDATE tblmercadoria SET Balanca=COALESCE(Balanca,0), maximo=COALESCE(maximo,0), minimo=COALESCE(minimo,0) WHERE Balanca IS NULL OR maximo IS NULL OR minimo IS NULL;
# The supplier's product code that links a supplier's item to the company's product (BeltaRex ProdutoBaseFenravan.Lista_Vinculo).
ALTER TABLE produtofornecedor ADD COLUMN IF NOT EXISTS CodProdutoFornecedor VARCHAR(60);
# A supplier's city code only when one is known: FornecedorFenravan reads codcidade before the city's name, and the
# supplier the devolução by XML registers (FornecedorNfeFenravan.Incluir_Fornecedor_NFe) has the name only.
ALTER TABLE tblFornecedor MODIFY COLUMN IF EXISTS codcidade BIGINT NULL DEFAULT NULL;
UPDATE tblFornecedor SET codcidade=NULL WHERE codcidade=0;
# The FENRAVAN note's instalments, contingency, devolução and receiver columns (NotaFenravan Grava_Nota, CriaLista),
# and ArquivoXml.Arquivo as bytes, as ArquivoFenravan writes and reads it (CabecalhoNFe.Arquivo too: ADOCabecalhoNFe).
ALTER TABLE NotaFiscalSaida ADD COLUMN IF NOT EXISTS Vencimento1 DATETIME NULL, ADD COLUMN IF NOT EXISTS Vencimento2 DATETIME NULL, ADD COLUMN IF NOT EXISTS Vencimento3 DATETIME NULL, ADD COLUMN IF NOT EXISTS Vencimento4 DATETIME NULL, ADD COLUMN IF NOT EXISTS Vencimento5 DATETIME NULL, ADD COLUMN IF NOT EXISTS ValorDuplicata DOUBLE DEFAULT 0, ADD COLUMN IF NOT EXISTS ValorDuplicata1 DOUBLE DEFAULT 0, ADD COLUMN IF NOT EXISTS ValorDuplicata2 DOUBLE DEFAULT 0, ADD COLUMN IF NOT EXISTS ValorDuplicata3 DOUBLE DEFAULT 0, ADD COLUMN IF NOT EXISTS ValorDuplicata4 DOUBLE DEFAULT 0, ADD COLUMN IF NOT EXISTS DataContigencia DATETIME NULL, ADD COLUMN IF NOT EXISTS horaContigencia VARCHAR(10) NULL, ADD COLUMN IF NOT EXISTS justificativa VARCHAR(255) NULL, ADD COLUMN IF NOT EXISTS ValorTotalIPI_Devolucao DOUBLE DEFAULT 0, ADD COLUMN IF NOT EXISTS ValorIcmsDesoneracao DOUBLE DEFAULT 0, ADD COLUMN IF NOT EXISTS Recebedor VARCHAR(60) NULL, ADD COLUMN IF NOT EXISTS Recebedor_CNPJ VARCHAR(20) NULL, ADD COLUMN IF NOT EXISTS Recebedor_IE VARCHAR(20) NULL, ADD COLUMN IF NOT EXISTS Recebedor_Endereco VARCHAR(60) NULL, ADD COLUMN IF NOT EXISTS Recebedor_Numero VARCHAR(10) NULL, ADD COLUMN IF NOT EXISTS Recebedor_Complemento VARCHAR(60) NULL, ADD COLUMN IF NOT EXISTS Recebedor_Bairro VARCHAR(60) NULL, ADD COLUMN IF NOT EXISTS Recebedor_Municipio VARCHAR(60) NULL, ADD COLUMN IF NOT EXISTS Recebedor_CodMunicipio VARCHAR(7) NULL, ADD COLUMN IF NOT EXISTS Recebedor_UF VARCHAR(2) NULL, ADD COLUMN IF NOT EXISTS Recebedor_CEP VARCHAR(9) NULL, ADD COLUMN IF NOT EXISTS Recebedor_Tel VARCHAR(20) NULL, ADD COLUMN IF NOT EXISTS Recebedor_Email VARCHAR(100) NULL, ADD COLUMN IF NOT EXISTS formapgto VARCHAR(50) NULL;
ALTER TABLE ArquivoXml MODIFY COLUMN IF EXISTS Arquivo LONGBLOB;
ALTER TABLE CabecalhoNFe MODIFY COLUMN IF EXISTS Arquivo LONGBLOB;
# ResponsavelTecnico's Codigo and empresa spelled as ResponsavelTecnicoDapper.Lista reads them (Dapper's row names
# are case-sensitive).
ALTER TABLE ResponsavelTecnico CHANGE COLUMN IF EXISTS codigo Codigo BIGINT NOT NULL AUTO_INCREMENT, CHANGE COLUMN IF EXISTS Empresa empresa VARCHAR(150);
# The FENRAVAN receivables as ContasReceberFenravan(Dapper) read them: NF is the instalment "note/NN" as text.
ALTER TABLE tblContasRec MODIFY COLUMN IF EXISTS NF VARCHAR(150), ADD COLUMN IF NOT EXISTS CodigoCR BIGINT DEFAULT 0, ADD COLUMN IF NOT EXISTS JurosPago DOUBLE DEFAULT 0, ADD COLUMN IF NOT EXISTS NomeCli VARCHAR(150), ADD COLUMN IF NOT EXISTS DataLancamento DATETIME NULL, ADD COLUMN IF NOT EXISTS DataReceb DATETIME NULL, ADD COLUMN IF NOT EXISTS Recebimento DOUBLE DEFAULT 0;
ALTER TABLE configuracoes MODIFY COLUMN IF EXISTS MaquinaAuto VARCHAR(150), MODIFY COLUMN IF EXISTS HoraProgramada VARCHAR(30) DEFAULT '18:00:00';
UPDATE configuracoes SET HoraProgramada='18:00:00' WHERE HoraProgramada IS NULL;
# The incoming note as AdoNotaFiscalEntrada.Alterar writes it, and its items' key CodCompra, which
# AdoNFEProduto leaves to the database (items already stored without one are numbered).
ALTER TABLE tblNotaFiscalEntrada ADD COLUMN IF NOT EXISTS BaseCalSIcmsE BIGINT DEFAULT 0, ADD COLUMN IF NOT EXISTS COMPLEMENT1 VARCHAR(150), ADD COLUMN IF NOT EXISTS COMPLEMENT2 VARCHAR(150), ADD COLUMN IF NOT EXISTS COMPLEMENT3 VARCHAR(150), ADD COLUMN IF NOT EXISTS COMPLEMENT4 VARCHAR(150), ADD COLUMN IF NOT EXISTS DiferencialCMS DOUBLE DEFAULT 0, ADD COLUMN IF NOT EXISTS DiferencialCMSE DOUBLE DEFAULT 0;
ALTER TABLE tblNFEProduto MODIFY CodCompra BIGINT NOT NULL AUTO_INCREMENT, ADD PRIMARY KEY IF NOT EXISTS (CodCompra);
#
# Rows a first start needs. Each insert leaves rows already there alone (fixed key with
# INSERT IGNORE, or only when the table is still empty), so the file can run again.
#
# The emitting company (Cadastro > Empresa). The licence check and the NF-e jobs read CGC. Its regime (CRT 3,
# regime normal) is the one of the shipped ConfiguracaoSoma.txt; a company row loaded with CRT 1 gets it too.
INSERT IGNORE INTO Empresa (Codigo,Razao,Fantazia,Endereco,Numero,Complemento,Bairro,Cidade,Estado,CEP,Fone,Fax,CGC,InscricaoEstadual,InscricaoMunicipal,Email,Matriz,Responsavel,cnac,CRT,UsarReformaTributaria,ConvenioMunicipal)
VALUES (1,'EMPRESA DE TESTE LTDA','EMPRESA TESTE','RUA DA BAHIA','1000','SALA 1','CENTRO','BELO HORIZONTE','MG','30160011','3132220000','','11222333000181','0623079040081','','nfe@localhost',1,'RESPONSAVEL TESTE','4751201','3',0,0);
UPDATE Empresa SET CRT='3' WHERE Codigo=1 AND CGC='11222333000181' AND CRT='1';
# The company's city, in the city table and in the municipality list.
INSERT INTO Alid005 (Cod,Nome,Estado,CodigoIBGEMunicipio,CodigoIBGEEstado)
SELECT 1,'BELO HORIZONTE','MG','3106200','31' FROM DUAL WHERE NOT EXISTS (SELECT 1 FROM Alid005 WHERE CodigoIBGEMunicipio='3106200');
# The city of the register's company 11444777000161 (stubs/SefazLocal), for Empresa's CNPJ look-up.
INSERT INTO Alid005 (Cod,Nome,Estado,CodigoIBGEMunicipio,CodigoIBGEEstado)
SELECT 2,'SAO PAULO','SP','3550308','35' FROM DUAL WHERE NOT EXISTS (SELECT 1 FROM Alid005 WHERE CodigoIBGEMunicipio='3550308');
INSERT INTO Municipios
SELECT 'BELO HORIZONTE','MG','3106200' FROM DUAL WHERE NOT EXISTS (SELECT 1 FROM Municipios);
# General configuration (one row; the update check writes SistemaInativo and VersaoAPP into it).
INSERT INTO Configuracao (SistemaInativo,VersaoAPP,AtualizandoVersao,UtilizaTef,PercDescontoMaximo,QuantidadePadraoUM)
SELECT 0,'6.01.10',0,0,0,1 FROM DUAL WHERE NOT EXISTS (SELECT 1 FROM Configuracao);
INSERT INTO ConfiguracaoGeral (Baixa_Estoque_Aplicacao)
SELECT 0 FROM DUAL WHERE NOT EXISTS (SELECT 1 FROM ConfiguracaoGeral);
# E-mail settings (Arquivo > Configuracao E-mail): the local SMTP peer.
INSERT INTO configuracoes (id,ServidorSMPT,PortaSMTP,UsuarioEmail,senha,EmailEnvio,configuracoes.SSL,Maquina,MaquinaAuto,HoraProgramada)
SELECT 1,'127.0.0.1','2525','nfe@localhost','','nfe@localhost',0,'','','18:00:00' FROM DUAL WHERE NOT EXISTS (SELECT 1 FROM configuracoes);
# Transmission settings: test environment (homologacao), schema and XML folders.
INSERT INTO ConfiguracaoTransmissao (GravaArquivoXmlLocal,Homologacao,LocalArquivoSchema,LocalArquivoXML,EnderecoSchema,LocalArquivoXMLNFe,Homologacao_MDFe,LocalArquivoSchema_MFDe,LocalArquivoXML_MDFe,RNTRC,CIOT,Homologacao_NFSe,LocalArquivoSchema_NFSe,LocalArquivoXML_NFSe)
SELECT 1,1,'C:\\Schemas','C:\\UNIFE\\Gerados','C:\\Schemas','C:\\UNIFE\\Gerados',1,'C:\\Schemas','C:\\UNIFE\\Gerados','','',1,'C:\\Schemas','C:\\UNIFE\\Gerados' FROM DUAL WHERE NOT EXISTS (SELECT 1 FROM ConfiguracaoTransmissao);
# Invoice numbers (one row) and the series per document type.
INSERT INTO numeronota (numeronota,NumeroNFE,NumeroNFEScan,numerosd,numeroMDF)
SELECT 0,0,0,0,0 FROM DUAL WHERE NOT EXISTS (SELECT 1 FROM numeronota);
INSERT IGNORE INTO SerieNF (ID,Tipo,Serie,Usuario,NumeroNF) VALUES
(1,'NF-e','1','',0),
(2,'NFC-e','1','',0),
(3,'MDF-e','001','',0);
INSERT INTO NSU (UltimoNSU,MaxNSU,DataUltimoAcesso,HoraUltimoAcesso)
SELECT 0,0,NULL,'' FROM DUAL WHERE NOT EXISTS (SELECT 1 FROM NSU);
# ICMS rate of the company's state.
INSERT INTO ImpostoEstado (Estado,AliquotaICMS,AliquotaInterEstadual,AliquotaFCP)
SELECT 'MG',18,12,0 FROM DUAL WHERE NOT EXISTS (SELECT 1 FROM ImpostoEstado WHERE Estado='MG');
# SEFAZ service addresses (Servico = BeltaRex.Percistencia.TipoServico), both environments,
# state MG and the national environment AN: all point at the local stand-in (stubs/SefazLocal).
INSERT IGNORE INTO WebServiceSefaz (Id,Endereco,Estado,Homologacao,Producao,Servico) VALUES
(1,'http://127.0.0.1:8910/ws/NFeAutorizacao4','MG',1,0,0),
(2,'http://127.0.0.1:8910/ws/NFeAutorizacao4','MG',0,1,0),
(3,'http://127.0.0.1:8910/ws/NFeAutorizacao4','MG',1,0,1),
(4,'http://127.0.0.1:8910/ws/NFeAutorizacao4','MG',0,1,1),
(5,'http://127.0.0.1:8910/ws/NFeAutorizacao4','MG',1,0,2),
(6,'http://127.0.0.1:8910/ws/NFeAutorizacao4','MG',0,1,2),
(7,'http://127.0.0.1:8910/ws/NFeAutorizacao4','MG',1,0,3),
(8,'http://127.0.0.1:8910/ws/NFeAutorizacao4','MG',0,1,3),
(9,'http://127.0.0.1:8910/ws/NFeRecepcaoEvento4','MG',1,0,4),
(10,'http://127.0.0.1:8910/ws/NFeRecepcaoEvento4','MG',0,1,4),
(11,'http://127.0.0.1:8910/ws/NFeRecepcaoEvento4','MG',1,0,5),
(12,'http://127.0.0.1:8910/ws/NFeRecepcaoEvento4','MG',0,1,5),
(13,'http://127.0.0.1:8910/ws/NFeInutilizacao4','MG',1,0,6),
(14,'http://127.0.0.1:8910/ws/NFeInutilizacao4','MG',0,1,6),
(15,'http://127.0.0.1:8910/ws/NFeInutilizacao4','MG',1,0,7),
(16,'http://127.0.0.1:8910/ws/NFeInutilizacao4','MG',0,1,7),
(17,'http://127.0.0.1:8910/ws/NFeRecepcaoEvento4','MG',1,0,8),
(18,'http://127.0.0.1:8910/ws/NFeRecepcaoEvento4','MG',0,1,8),
(19,'http://127.0.0.1:8910/ws/NFeStatusServico4','MG',1,0,9),
(20,'http://127.0.0.1:8910/ws/NFeStatusServico4','MG',0,1,9),
(21,'http://127.0.0.1:8910/ws/NFeConsultaProtocolo4','MG',1,0,10),
(22,'http://127.0.0.1:8910/ws/NFeConsultaProtocolo4','MG',0,1,10),
(23,'http://127.0.0.1:8910/ws/NFeConsultaProtocolo4','MG',1,0,11),
(24,'http://127.0.0.1:8910/ws/NFeConsultaProtocolo4','MG',0,1,11),
(25,'http://127.0.0.1:8910/ws/NFeRecepcaoEvento4','MG',1,0,12),
(26,'http://127.0.0.1:8910/ws/NFeRecepcaoEvento4','MG',0,1,12),
(27,'http://127.0.0.1:8910/ws/CadConsultaCadastro4','MG',1,0,13),
(28,'http://127.0.0.1:8910/ws/CadConsultaCadastro4','MG',0,1,13),
(29,'http://127.0.0.1:8910/ws/NFeStatusServico4','MG',1,0,14),
(30,'http://127.0.0.1:8910/ws/NFeStatusServico4','MG',0,1,14),
(31,'http://127.0.0.1:8910/ws/NFeDistribuicaoDFe','MG',1,0,16),
(32,'http://127.0.0.1:8910/ws/NFeDistribuicaoDFe','MG',0,1,16),
(33,'http://127.0.0.1:8910/ws/NFeDistribuicaoDFe','MG',1,0,17),
(34,'http://127.0.0.1:8910/ws/NFeDistribuicaoDFe','MG',0,1,17),
(35,'http://127.0.0.1:8910/ws/NFeInutilizacao4','MG',1,0,19),
(36,'http://127.0.0.1:8910/ws/NFeInutilizacao4','MG',0,1,19),
(37,'http://127.0.0.1:8910/ws/NFeStatusServico4','MG',1,0,20),
(38,'http://127.0.0.1:8910/ws/NFeStatusServico4','MG',0,1,20),
(39,'http://127.0.0.1:8910/ws/NFeRecepcaoEvento4','MG',1,0,21),
(40,'http://127.0.0.1:8910/ws/NFeRecepcaoEvento4','MG',0,1,21),
(41,'http://127.0.0.1:8910/ws/NFeConsultaProtocolo4','MG',1,0,22),
(42,'http://127.0.0.1:8910/ws/NFeConsultaProtocolo4','MG',0,1,22),
(43,'http://127.0.0.1:8910/ws/NFeRecepcaoEvento4','MG',1,0,23),
(44,'http://127.0.0.1:8910/ws/NFeRecepcaoEvento4','MG',0,1,23),
(45,'http://127.0.0.1:8910/ws/MDFeRecepcaoSinc','MG',1,0,25),
(46,'http://127.0.0.1:8910/ws/MDFeRecepcaoSinc','MG',0,1,25),
(47,'http://127.0.0.1:8910/ws/MDFeRecepcaoEvento','MG',1,0,26),
(48,'http://127.0.0.1:8910/ws/MDFeRecepcaoEvento','MG',0,1,26),
(49,'http://127.0.0.1:8910/ws/MDFeRecepcaoEvento','MG',1,0,27),
(50,'http://127.0.0.1:8910/ws/MDFeRecepcaoEvento','MG',0,1,27),
(51,'http://127.0.0.1:8910/ws/NFeRecepcaoEvento4','MG',1,0,28),
(52,'http://127.0.0.1:8910/ws/NFeRecepcaoEvento4','MG',0,1,28),
(53,'http://127.0.0.1:8910/ws/NFeRecepcaoEvento4','MG',1,0,29),
(54,'http://127.0.0.1:8910/ws/NFeRecepcaoEvento4','MG',0,1,29),
(55,'http://127.0.0.1:8910/ws/NFeAutorizacao4','AN',1,0,0),
(56,'http://127.0.0.1:8910/ws/NFeAutorizacao4','AN',0,1,0),
(57,'http://127.0.0.1:8910/ws/NFeAutorizacao4','AN',1,0,1),
(58,'http://127.0.0.1:8910/ws/NFeAutorizacao4','AN',0,1,1),
(59,'http://127.0.0.1:8910/ws/NFeAutorizacao4','AN',1,0,2),
(60,'http://127.0.0.1:8910/ws/NFeAutorizacao4','AN',0,1,2),
(61,'http://127.0.0.1:8910/ws/NFeAutorizacao4','AN',1,0,3),
(62,'http://127.0.0.1:8910/ws/NFeAutorizacao4','AN',0,1,3),
(63,'http://127.0.0.1:8910/ws/NFeRecepcaoEvento4','AN',1,0,4),
(64,'http://127.0.0.1:8910/ws/NFeRecepcaoEvento4','AN',0,1,4),
(65,'http://127.0.0.1:8910/ws/NFeRecepcaoEvento4','AN',1,0,5),
(66,'http://127.0.0.1:8910/ws/NFeRecepcaoEvento4','AN',0,1,5),
(67,'http://127.0.0.1:8910/ws/NFeInutilizacao4','AN',1,0,6),
(68,'http://127.0.0.1:8910/ws/NFeInutilizacao4','AN',0,1,6),
(69,'http://127.0.0.1:8910/ws/NFeInutilizacao4','AN',1,0,7),
(70,'http://127.0.0.1:8910/ws/NFeInutilizacao4','AN',0,1,7),
(71,'http://127.0.0.1:8910/ws/NFeRecepcaoEvento4','AN',1,0,8),
(72,'http://127.0.0.1:8910/ws/NFeRecepcaoEvento4','AN',0,1,8),
(73,'http://127.0.0.1:8910/ws/NFeStatusServico4','AN',1,0,9),
(74,'http://127.0.0.1:8910/ws/NFeStatusServico4','AN',0,1,9),
(75,'http://127.0.0.1:8910/ws/NFeConsultaProtocolo4','AN',1,0,10),
(76,'http://127.0.0.1:8910/ws/NFeConsultaProtocolo4','AN',0,1,10),
(77,'http://127.0.0.1:8910/ws/NFeConsultaProtocolo4','AN',1,0,11),
(78,'http://127.0.0.1:8910/ws/NFeConsultaProtocolo4','AN',0,1,11),
(79,'http://127.0.0.1:8910/ws/NFeRecepcaoEvento4','AN',1,0,12),
(80,'http://127.0.0.1:8910/ws/NFeRecepcaoEvento4','AN',0,1,12),
(81,'http://127.0.0.1:8910/ws/CadConsultaCadastro4','AN',1,0,13),
(82,'http://127.0.0.1:8910/ws/CadConsultaCadastro4','AN',0,1,13),
(83,'http://127.0.0.1:8910/ws/NFeStatusServico4','AN',1,0,14),
(84,'http://127.0.0.1:8910/ws/NFeStatusServico4','AN',0,1,14),
(85,'http://127.0.0.1:8910/ws/NFeDistribuicaoDFe','AN',1,0,16),
(86,'http://127.0.0.1:8910/ws/NFeDistribuicaoDFe','AN',0,1,16),
(87,'http://127.0.0.1:8910/ws/NFeDistribuicaoDFe','AN',1,0,17),
(88,'http://127.0.0.1:8910/ws/NFeDistribuicaoDFe','AN',0,1,17),
(89,'http://127.0.0.1:8910/ws/NFeInutilizacao4','AN',1,0,19),
(90,'http://127.0.0.1:8910/ws/NFeInutilizacao4','AN',0,1,19),
(91,'http://127.0.0.1:8910/ws/NFeStatusServico4','AN',1,0,20),
(92,'http://127.0.0.1:8910/ws/NFeStatusServico4','AN',0,1,20),
(93,'http://127.0.0.1:8910/ws/NFeRecepcaoEvento4','AN',1,0,21),
(94,'http://127.0.0.1:8910/ws/NFeRecepcaoEvento4','AN',0,1,21),
(95,'http://127.0.0.1:8910/ws/NFeConsultaProtocolo4','AN',1,0,22),
(96,'http://127.0.0.1:8910/ws/NFeConsultaProtocolo4','AN',0,1,22),
(97,'http://127.0.0.1:8910/ws/NFeRecepcaoEvento4','AN',1,0,23),
(98,'http://127.0.0.1:8910/ws/NFeRecepcaoEvento4','AN',0,1,23),
(99,'http://127.0.0.1:8910/ws/MDFeRecepcaoSinc','AN',1,0,25),
(100,'http://127.0.0.1:8910/ws/MDFeRecepcaoSinc','AN',0,1,25),
(101,'http://127.0.0.1:8910/ws/MDFeRecepcaoEvento','AN',1,0,26),
(102,'http://127.0.0.1:8910/ws/MDFeRecepcaoEvento','AN',0,1,26),
(103,'http://127.0.0.1:8910/ws/MDFeRecepcaoEvento','AN',1,0,27),
(104,'http://127.0.0.1:8910/ws/MDFeRecepcaoEvento','AN',0,1,27),
(105,'http://127.0.0.1:8910/ws/NFeRecepcaoEvento4','AN',1,0,28),
(106,'http://127.0.0.1:8910/ws/NFeRecepcaoEvento4','AN',0,1,28),
(107,'http://127.0.0.1:8910/ws/NFeRecepcaoEvento4','AN',1,0,29),
(108,'http://127.0.0.1:8910/ws/NFeRecepcaoEvento4','AN',0,1,29);
