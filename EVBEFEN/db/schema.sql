-- EVBEFEN central SQL Server database: the tables and columns the program's SQL uses (no rows).
CREATE TABLE Armazem (
    IdArmazem int NOT NULL PRIMARY KEY,
    CodArmazem nvarchar(10),
    DescArmazem nvarchar(50),
    LocaArmazem nvarchar(50),
    MoraArmazem nvarchar(100),
    CpostalArmazem nvarchar(20),
    Registo nvarchar(10)
)
GO
CREATE TABLE ArmProd (
    IdProduto int,
    IdArmazem int,
    QtStockProduto decimal(18,3)
)
GO
CREATE TABLE Cliente (
    IdEntidade int NOT NULL PRIMARY KEY,
    CodEntidade nvarchar(10),
    NomeEntidade nvarchar(100),
    MoraEntidade nvarchar(100),
    LocaEntidade nvarchar(50),
    CpostalEntidade nvarchar(20),
    NCTREntidade nvarchar(20),
    Obs3Entidade nvarchar(50),
    ContenciosoEntidade int,
    IdZonaEntidade int,
    ActivaEntidade int
)
GO
CREATE TABLE Fornecedor (
    IdEntidade int NOT NULL PRIMARY KEY,
    CodEntidade nvarchar(10),
    NomeEntidade nvarchar(100),
    MoraEntidade nvarchar(100),
    LocaEntidade nvarchar(50),
    CpostalEntidade nvarchar(20),
    NCTREntidade nvarchar(20),
    CodOutraEntidade nvarchar(10)
)
GO
CREATE TABLE Entidade (
    IdEntidade int NOT NULL PRIMARY KEY,
    CodEntidade nvarchar(10),
    NomeEntidade nvarchar(100),
    MoraEntidade nvarchar(100),
    LocaEntidade nvarchar(50),
    CpostalEntidade nvarchar(20),
    NCTREntidade nvarchar(20)
)
GO
CREATE TABLE ClienteInfo (
    IdEnt int NOT NULL PRIMARY KEY,
    IdFornA int
)
GO
CREATE TABLE Produto (
    IdProduto int NOT NULL PRIMARY KEY,
    RefProduto nvarchar(15),
    DescProduto nvarchar(50),
    CodBarraProduto nvarchar(20),
    UsoNSProduto int,
    IdTPAssist int,
    IdMarca int,
    QtStockProduto decimal(18,3),
    PvpProduto money,
    Pvp1Produto money,
    Pvp2Produto money,
    Pvp3Produto money,
    PVPIVAInc int,
    PVPIVAInc1 int,
    PVPIVAInc2 int,
    PVPIVAInc3 int,
    PucProduto money,
    PMCProduto money,
    AcQtEncCliProduto decimal(18,3),
    ExportProduto int,
    ControloData nvarchar(10),
    ControloUser nvarchar(10)
)
GO
CREATE TABLE TabTabelas (
    CodTaB nvarchar(10),
    NumLinTab nvarchar(2),
    DescTab nvarchar(50)
)
GO
CREATE TABLE TipoDocumento (
    IdTipoDoc int NOT NULL PRIMARY KEY,
    CodTipoDoc nvarchar(10),
    TipoDoc int,
    MovStockDoc int,
    TipoMovDoc int,
    TipoStockDoc int,
    DestTipoDoc int,
    ActQuantDoc int,
    ActValorDoc int,
    Registo nvarchar(10)
)
GO
CREATE TABLE Documento (
    IdDocumento int NOT NULL PRIMARY KEY,
    IdTipoDoc int,
    NumDocumento int,
    IdEntidade int,
    TxtNumDocumento nvarchar(20),
    DataEmiDocumento datetime,
    IdArmazemRef int,
    TipoDestDocumento int,
    Facturado int,
    JaProcDoc int
)
GO
CREATE TABLE LinhaDocumento (
    IdLinhaDoc int NOT NULL PRIMARY KEY,
    IdDocumento int,
    IdProduto int,
    NumLinhaDoc int,
    DesProduto nvarchar(50),
    QuantLinhaDoc decimal(18,3),
    QuantGastaLinhaDoc decimal(18,3),
    ProcLinhaDoc int
)
GO
CREATE TABLE MovimentoEnc (
    IdEntidade int,
    IdLinhaDoc int,
    IdProduto int,
    TipoMovEnc int
)
GO
CREATE TABLE PdaOPMaster (
    IdOp int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    CodPdaOP nvarchar(10),
    StatusOp int,
    TipoOp int,
    TipoEntOp int,
    IdEntidade int,
    IdArmazem int,
    IdDocumento int,
    UserOp nvarchar(10),
    DataOp nvarchar(10),
    HoraOp nvarchar(5),
    ControloUser nvarchar(10),
    Registo nvarchar(10),
    ControloData nvarchar(10),
    DtCargaOp nvarchar(10),
    HrCargaOp nvarchar(5),
    OpcoesOp nvarchar(20),
    NVolumesOp int,
    ExpedicaoOp nvarchar(50)
)
GO
CREATE TABLE PdaOpDetail (
    IdOp int,
    NumLinOp int,
    IdLinhaDoc int,
    IdProduto int,
    QtLinOP decimal(18,3),
    DescLinOp nvarchar(50),
    Registo nvarchar(10),
    ControloUser nvarchar(10),
    ControloData nvarchar(10)
)
GO
CREATE TABLE PdaOpDetNS (
    IdOp int,
    IdLinhaDoc int,
    IdProduto int,
    NS nvarchar(50)
)
GO
CREATE TABLE PdaOpInfo (
    IdOp int,
    KeyOp nvarchar(10),
    ValueOp nvarchar(255)
)
GO
CREATE TABLE PedidoMaster (
    IdPedido int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    CodMaqPedido nvarchar(10),
    DataMaqPedido nvarchar(10),
    HoraMaqPedido nvarchar(5),
    NumSeqPedido int,
    TipoDocPedido int,
    CodEntPedido nvarchar(10),
    CodArm nvarchar(10),
    DataRegPedido nvarchar(10),
    HoraRegPedido nvarchar(5)
)
GO
CREATE TABLE PedidoDetail (
    IdPedidoLin int,
    CodArtLin nvarchar(15),
    PrArtLin money,
    QtArtLin decimal(18,3),
    TipoPreco int
)
GO
CREATE TABLE PedidoAssistencia (
    NumPedido int NOT NULL PRIMARY KEY,
    OrigemPedido int,
    NumInterno int,
    DataPedido nvarchar(10),
    IdEntidade int,
    IdProduto int,
    ModeloProduto nvarchar(30),
    NSerie nvarchar(25),
    MotivoPedido nvarchar(250),
    AbertoUser nvarchar(10),
    AbertoData nvarchar(10),
    Registo nvarchar(10),
    ControloUser nvarchar(10),
    ControloData nvarchar(10),
    RefExtPedido nvarchar(30),
    RefIntPedido nvarchar(30),
    SituacaoPedido int,
    EstadoPedido int,
    TemDocPedido int,
    NossaFactura nvarchar(30),
    DtNossaFactura nvarchar(10),
    TemDocAgente int,
    FacturaAgente nvarchar(30),
    DtFacturaAgente nvarchar(10),
    DescProdutoPedido nvarchar(50),
    IdFornecedor int,
    GarantiaPedido int,
    NomeConsumidor nvarchar(50),
    MoraConsumidor nvarchar(100),
    LocaConsumidor nvarchar(50),
    CPostalConsumidor nvarchar(20),
    NCtrConsumidor nvarchar(20),
    TelefConsumidor nvarchar(20),
    TelemConsumidor nvarchar(20),
    ObsConsumidor nvarchar(250),
    EncerradoUser nvarchar(10),
    EncerradoData nvarchar(10)
)
GO
CREATE TABLE Users (
    IdUsr int NOT NULL PRIMARY KEY,
    CodUsr nvarchar(10),
    NomeUsr nvarchar(50),
    NivelUsr nvarchar(50),
    PwdUsr nvarchar(50),
    CtrlUsr nvarchar(20),
    Permissoes nvarchar(500)
)
GO
CREATE TABLE InvMaster (
    IdInv int NOT NULL PRIMARY KEY,
    CodInv nvarchar(10),
    DescInv nvarchar(50),
    Registo nvarchar(10),
    ProcessadoInv int
)
GO
CREATE TABLE Config (
    ID int NOT NULL PRIMARY KEY,
    NomeEmpresa nvarchar(150),
    MoradaEmpresa nvarchar(150),
    CodPostalEmpresa nvarchar(150),
    NumCtrEmpresa nvarchar(150),
    NumSerieApp nvarchar(150),
    Conservatoria nvarchar(150),
    CapitalSocial nvarchar(150),
    Telefones nvarchar(150),
    Observacoes nvarchar(150),
    Localidade nvarchar(150),
    Actividade nvarchar(150),
    CAE nvarchar(150),
    NSS nvarchar(150),
    Obs1 nvarchar(150),
    Obs2 nvarchar(150),
    Obs3 nvarchar(150)
)
GO
CREATE TABLE ConfigBase (
    IdConf int NOT NULL PRIMARY KEY,
    TextPVP nvarchar(20) DEFAULT '',
    TextPVP1 nvarchar(20) DEFAULT '',
    TextPVP2 nvarchar(20) DEFAULT '',
    TextPVP3 nvarchar(20) DEFAULT '',
    TextObs1 nvarchar(20) DEFAULT '',
    TextObs2 nvarchar(20) DEFAULT '',
    TextObs3 nvarchar(20) DEFAULT '',
    TextObs4 nvarchar(20) DEFAULT '',
    FormatoBasePercentagem nvarchar(20) DEFAULT '',
    FormatoBasePrecoUnitario nvarchar(20) DEFAULT '',
    FormatoBaseQuantidade nvarchar(20) DEFAULT '',
    FormatoPVPEsc nvarchar(20) DEFAULT '',
    FormatoPVPEuro nvarchar(20) DEFAULT '',
    FormatoPVPOutras nvarchar(20) DEFAULT '',
    FormatoPMCEsc nvarchar(20) DEFAULT '',
    FormatoPMCEuro nvarchar(20) DEFAULT '',
    FormatoPMCOutras nvarchar(20) DEFAULT '',
    FormatoVendasEsc nvarchar(20) DEFAULT '',
    FormatoVendasEuro nvarchar(20) DEFAULT '',
    FormatoVendasOutras nvarchar(20) DEFAULT '',
    IncIvaPvp smallint DEFAULT 0,
    IncIvaPvp1 smallint DEFAULT 0,
    IncIvaPvp2 smallint DEFAULT 0,
    IncIvaPvp3 smallint DEFAULT 0,
    CalcIvaFinal nvarchar(10) DEFAULT '',
    LimiteCredito nvarchar(20) DEFAULT '',
    NDiasCredito nvarchar(10) DEFAULT '',
    UsaLimiteCredito nvarchar(10) DEFAULT '',
    GestaoStock nvarchar(10) DEFAULT '',
    ExistNegativa nvarchar(10) DEFAULT '',
    FlagConf1 nvarchar(10) DEFAULT '',
    FlagConf2 nvarchar(10) DEFAULT '',
    FlagConf3 nvarchar(10) DEFAULT '',
    Obs1 nvarchar(50) DEFAULT '',
    Obs2 nvarchar(50) DEFAULT '',
    ControloData nvarchar(10) DEFAULT '',
    CtrPrint nvarchar(10) DEFAULT '',
    DirFiles nvarchar(255) DEFAULT '',
    FileLogo nvarchar(255) DEFAULT '',
    ChaveLogo nvarchar(50) DEFAULT '',
    LigacaoCTB nvarchar(50) DEFAULT '',
    TpLigCTB nvarchar(10) DEFAULT '',
    AutoEncCliente nvarchar(10) DEFAULT '',
    AutoEncFornecedor nvarchar(10) DEFAULT '',
    TemArmazens nvarchar(10) DEFAULT '',
    PeriodoDias nvarchar(10) DEFAULT '',
    ReservasData nvarchar(10) DEFAULT '',
    MargemMinima nvarchar(20) DEFAULT '',
    CtrMargemMinima nvarchar(20) DEFAULT '',
    CtrPVPMinimo nvarchar(20) DEFAULT '',
    DescObs1Ent nvarchar(20) DEFAULT '',
    DescObs2Ent nvarchar(20) DEFAULT '',
    DescObs3Ent nvarchar(20) DEFAULT '',
    DescSt1Ent nvarchar(20) DEFAULT '',
    DescSt2Ent nvarchar(20) DEFAULT '',
    DescSt3Ent nvarchar(20) DEFAULT '',
    DescSt4Ent nvarchar(20) DEFAULT '',
    DescSt5Ent nvarchar(20) DEFAULT '',
    DescObs1For nvarchar(20) DEFAULT '',
    DescObs2For nvarchar(20) DEFAULT '',
    DescObs3For nvarchar(20) DEFAULT '',
    DescSt1For nvarchar(20) DEFAULT '',
    DescSt2For nvarchar(20) DEFAULT '',
    DescSt3For nvarchar(20) DEFAULT '',
    DescSt4For nvarchar(20) DEFAULT '',
    DescSt5For nvarchar(20) DEFAULT '',
    DescSt1Prod nvarchar(20) DEFAULT '',
    DescSt2Prod nvarchar(20) DEFAULT '',
    DescSt1Doc nvarchar(50) DEFAULT '',
    DescSt2Doc nvarchar(50) DEFAULT '',
    DescSt3Doc nvarchar(50) DEFAULT '',
    DescSt1CC nvarchar(50) DEFAULT '',
    DescSt2CC nvarchar(50) DEFAULT '',
    DescSt3CC nvarchar(50) DEFAULT '',
    IntMercNac nvarchar(20) DEFAULT '',
    IntMercCEE nvarchar(20) DEFAULT '',
    IntMercTerc nvarchar(20) DEFAULT '',
    UsaLetraCliente nvarchar(10) DEFAULT ''
)
GO
CREATE TABLE ConfigParam (
    FieldCFG nvarchar(20) NOT NULL PRIMARY KEY,
    ValueCFG nvarchar(20)
)
GO
CREATE TABLE ConfigBIG (
    FieldCFG nvarchar(20) NOT NULL PRIMARY KEY,
    ValueCFG nvarchar(500)
)
GO
