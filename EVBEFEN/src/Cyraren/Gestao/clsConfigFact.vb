Imports EVBEFEN.Cyraren.GDocumental
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports EVBEFEN.Cyraren.Classes
Imports EVBEFEN.Cyraren.Rotinas.ModBase

Namespace Cyraren.Gestao
Public Class clsConfigFact

  '*** Configurações Base ***
  Private mvarErro As Short
  ''' <summary>
  ''' Set to True only when the ConfigBase query finds no row with IdConf = 1; in that case every
  ''' base setting keeps the value left by Inicializar.
  ''' </summary>
  Private m_SemLinhas As Boolean
  ''' <summary>
  ''' Backs PrecoFormato. LoadConfig fills it from the FormatoBasePrecoUnitario column and
  ''' SaveConfig writes it back there.
  ''' </summary>
  Private mvarPrecoFormato As String
  Private mvarQuantidadeFormato As String
  Private mvarPVPEscudos As String
  Private mvarPVPEuros As String
  Private mvarPVPOutras As String
  Private mvarPRFinEuros As String
  Private mvarPrFinEscudos As String
  Private mvarPrFinOutras As String
  Private mvarPercentagemFormato As String
  Private mvarVendasEscudos As String
  Private mvarVendasEuros As String
  Private mvarVendasOutras As String
  Private mvarAutoEncCliente As Boolean
  Private mvarAutoEncFornecedor As Boolean
  Private mvarCalculoIvaFinal As Boolean
  Private mvarTxtPVP As String
  Private mvarTxtPVP1 As String
  Private mvarTxtPVP2 As String
  Private mvarTxtPVP3 As String
  Private mvarTemArmazens As Boolean
  ''' <summary>
  ''' These four shorts are read straight from the IncIvaPvp columns with GetInt16, so those columns
  ''' must be smallint. They are saved only for the GestaoComercial and Assistencia application IDs.
  ''' </summary>
  Private mvarIncIvaPvp As Short
  Private mvarIncIvaPvp1 As Short
  Private mvarIncIvaPvp2 As Short
  Private mvarIncIvaPvp3 As Short
  Private mvarExistenciaNegativa As Boolean
  Private mvarGestaoStock As Boolean
  Private mvarLimiteCredito As Double
  Private mvarMaxDiasCredito As Short
  Private mvarUsaLimiteCredito As Boolean
  Private mvarRefFornecedor As Boolean
  Private mvarTextoArea As String
  Private mvarTextoVolume As String
  Private mvarTextoAssociado As String
  Private mvarPvpFormato As String
  Private mvarVendasFormato As String
  Private mvarPrFinFormato As String
  ''' <summary>
  ''' Kept as text, not as a date. An empty ControloData column becomes "1900-01-01" on load, and
  ''' the text is written back verbatim by SaveConfig and SaveDataPMC.
  ''' </summary>
  Private mvarPmcData As String
  Private mvarCtrPrint As Boolean
  Private mvarDirFiles As String
  Private mvarDirImagens As String
  Private mvarFileLogo As String
  Private mvarTipoLigacao As Short
  Private mvarLigacaoCTB As String
  Private mvarChaveLogo As String
  ''' <summary>
  ''' Built in LoadConfig by appending ";DATABASE=" and LigacaoCTB to the main connection string. It
  ''' is therefore never empty once a ConfigBase row has been read.
  ''' </summary>
  Private mvarsConnectCTB As String
  Private mvarConnectCTB As Boolean
  Private mvarPeriodoDias As Short
  Private mvarReservaData As Boolean
  Private mvarComissoes As Integer
  Private mvarDiasComissoes As Integer
  Private mvarMargemMinima As Decimal
  Private mvarControlaPVPMin As Short
  Private mvarControlaMargMin As Short
  Private mvarLetraCliente As Boolean
  ''' <summary>
  ''' VB arrays declared as (5) hold indexes 0 to 5. LoadConfig fills OBSCli 1 to 3, StCli 1 to 5,
  ''' OBSFor 1 to 3 and StFor 1 to 5, and leaves index 0 unused.
  ''' </summary>
  Private mvarOBSCli(5) As String
  Private mvarStCli(5) As String
  Private mvarOBSFor(5) As String
  Private mvarStFor(5) As String
  ''' <summary>
  ''' Holds indexes 0 to 4. Inicializar and LoadConfig use 1 to 4, and index 4 comes from the
  ''' TextObs4 column.
  ''' </summary>
  Private mvarOBSProd(4) As String
  ''' <summary>
  ''' Indexes 1 and 2 come from ConfigBase, while 3 and 4 come from ConfigParam keys ST3PRD and
  ''' ST4PRD. Inicializar sets 1 to 4 to "N/D", and index 5 is never assigned here.
  ''' </summary>
  Private mvarStProd(5) As String
  ''' <summary>
  ''' DocSt, DocDt, DocObs, StCC and ContaInt are used from index 1. DocDt only ever receives
  ''' indexes 1 and 2.
  ''' </summary>
  Private mvarDocSt(3) As String
  Private mvarDocDt(3) As String
  Private mvarDocObs(3) As String
  Private mvarStCC(3) As String
  Private mvarContaInt(3) As String

  '** Publicadas de Varios Ficheiros ***
  Private mvarInfoNew As Boolean
  Private mvarMarca As String
  ''' <summary>
  ''' Key GAMA1 maps to index 0 and key GAMA6 to index 5, so key numbers are one higher than array
  ''' indexes.
  ''' </summary>
  Private mvarGama(5) As String
  ''' <summary>
  ''' Key SERTEC1 maps to index 0 and key SERTEC2 to index 1.
  ''' </summary>
  Private mvarTecnicos(1) As String
  Private mvarExportTipo As Short
  ''' <summary>
  ''' Mirrors the EXPNUM row of ConfigParam. GetNumExport refreshes it, and PutNumExport uses it as
  ''' the expected current value when it increments the stored one.
  ''' </summary>
  Private mvarExportNum As Integer
  Private mvarSinalizacao As String
  Private mvarIvaDefault As Decimal
  Private mvarDepTrf As Short
  Private mvarMapaCarga As Short
  Private mvarCodBarraAuto As Boolean
  Private mvarCodBarraDig As Short
  Private mvarUltimaVersao As String
  Private mvarLotesUsa As Boolean
  Private mvarLotesNome As String
  Private mvarLotesDevSem As Boolean
  Private mvarProcDoc(3) As Short  '0 - Lotes->Fatura, 1 - Fatura->Reserva, 2 - Reserva->Fatura, 3 - Proc_Prod->Prod
  Private mvarDocOutQt As String
  Private mvarDocOutVal As String
  Private mvarDocInQt As String
  Private mvarDocInVal As String
  Private mvarPmcCV As Boolean
  Private mvarImportExport As Short
  ''' <summary>
  ''' Each of these two-slot arrays is indexed by enCfgImpExp, so slot 0 is BackToFront and slot 1
  ''' is FrontToBack.
  ''' </summary>
  Private mvarImpExpProdutos(1) As Boolean
  Private mvarImpExpMesas(1) As Boolean
  Private mvarImpExpEntidades(1) As Boolean
  Private mvarImpExpTesouraria(1) As Boolean
  Private mvarImpExpDocumentos As Boolean
  Private mvarImpExpOperacao(1) As Boolean
  Private mvarPainelAss As Boolean
  Private mvarTimerAss As Boolean
  Private mvarTimerAssValor As Short
  ''' <summary>
  ''' Indexes 0 to 3 hold the four panel captions. Inicializar sets defaults and ConfigParam keys
  ''' AS_PAN0 to AS_PAN3 replace them.
  ''' </summary>
  Private mvarPainelInfo(3) As String

  Private mvarGerirDoc As Boolean
  ''' <summary>
  ''' Name of a second database. When GerirDoc is set and this is not empty, LoadConfig swaps it
  ''' into the connection string to load m_CfgGdoc.
  ''' </summary>
  Private mvarBDGDoc As String
  ''' <summary>
  ''' The only writer in this class is the LerDadosLigacao call in LoadConfig, and BaseDados returns
  ''' whatever that call leaves here.
  ''' </summary>
  Private m_BaseDados As String
  ''' <summary>
  ''' Created once in the constructor and reset by every Inicializar call. It is loaded only when
  ''' LoadConfig finds document management enabled with a database name, and the read-only
  ''' pass-through properties below read from it.
  ''' </summary>
  Private m_CfgGdoc As clsConfigGDoc

  ''' <summary>
  ''' A runtime switch that is never loaded or saved. Setting it blocks PodeLigarGestDoc even when
  ''' GerirDoc is stored as on.
  ''' </summary>
  Private mvarGestDocOFF As Boolean
  Private mvarUseImpOld As Boolean
  Private mvarFL_ProdSimples As Boolean
  Private mvarOP_ProdNormal As Boolean


  Private mvarRegra_FL As Integer
  Private mvarDiasProducao As Short
  Private mvarPlanearNecess As Boolean
  Private mvarPlanearProd As Boolean
  Private mvarPlanearEnc As Boolean
  ''' <summary>
  ''' Index 0 is never used. Slots 1 to 10 map to the ConfigBIG keys P001 to P010.
  ''' </summary>
  Private mvarParametroBIG(10) As String
  Private mvarRegra_GP As Integer
  Private mvarRegra_PMC As Integer
  Private mvarTempoSimples As Boolean

  ''' <summary>
  ''' Holds the text of the most recent failure. No method clears it, so a caller should test the
  ''' Boolean or numeric result before reading Mensagem.
  ''' </summary>
  Private mvarMensagem As String

  'Publicadas de outras classes
  Private CfgUser As clsUserFact
  ''' <summary>
  ''' Licence data is read during load and save. Euros picks the currency format set, Profissional
  ''' unlocks order and warehouse options, Letras gates LetraCliente, and AppID decides how many
  ''' ConfigBase columns SaveConfig writes.
  ''' </summary>
  Private CfgLic As clsLicFact

  ''' <summary>
  ''' The licence and user objects are shared by reference. The user object backs the four margin
  ''' properties and is also passed, with the table list, into the document-management
  ''' configuration.
  ''' </summary>
  Sub New(ByVal DadosLic As clsLicFact, ByVal DadosUser As clsUserFact, ByVal DadosTabelas As ClsGDocTabelas)

    CfgLic = DadosLic
    CfgUser = DadosUser

    m_CfgGdoc = New clsConfigGDoc(DadosUser, DadosTabelas)

    mvarGestDocOFF = False
    mvarUseImpOld = False
    mvarFL_ProdSimples = False
    mvarPlanearNecess = True
    mvarPlanearProd = True
    mvarPlanearEnc = True
    mvarRegra_FL = 0
    mvarRegra_GP = 0
    mvarRegra_PMC = 0
    ' Blanks slots 1 to 10 so that ParametroBIG returns "" rather than Nothing for any valid index
    ' before ConfigBIG is read.
    For i As Short = 1 To 10
      mvarParametroBIG(i) = ""
    Next

    mvarTempoSimples = False
  End Sub

  ''' <summary>
  ''' Empty until some operation fails. Each failing path overwrites it with a prefix naming the
  ''' step plus the exception message.
  ''' </summary>
  Public ReadOnly Property Mensagem() As String
    Get
      Mensagem = mvarMensagem
    End Get
  End Property


  Public Property TempoSimples() As Boolean
    Get
      TempoSimples = mvarTempoSimples
    End Get
    Set(ByVal value As Boolean)
      mvarTempoSimples = value
    End Set
  End Property

  Public Property Regra_PMC() As Integer
    Get
      Regra_PMC = mvarRegra_PMC
    End Get
    Set(ByVal value As Integer)
      mvarRegra_PMC = value
    End Set
  End Property


  Public Property Regra_GP() As Integer
    Get
      Regra_GP = mvarRegra_GP
    End Get
    Set(ByVal value As Integer)
      mvarRegra_GP = value
    End Set
  End Property

  ''' <summary>
  ''' This is the class default property, so cfg(3) reads slot 3. An index outside 1 to 10 reads as
  ''' "" and writes are silently dropped: ParametroBIG(0) = "x" has no effect, and ParametroBIG(11)
  ''' returns "".
  ''' </summary>
  Default Public Property ParametroBIG(ByVal Index As Short) As String
    Get
      If Index > 0 And Index <= 10 Then
        ParametroBIG = mvarParametroBIG(Index)
      Else
        ParametroBIG = ""
      End If
    End Get
    Set(ByVal value As String)
      If Index > 0 And Index <= 10 Then
        mvarParametroBIG(Index) = value
      End If
    End Set
  End Property

  Public Property PlanearEnc() As Boolean
    Get
      PlanearEnc = mvarPlanearEnc
    End Get
    Set(ByVal value As Boolean)
      mvarPlanearEnc = value
    End Set
  End Property


  Public Property PlanearProd() As Boolean
    Get
      PlanearProd = mvarPlanearProd
    End Get
    Set(ByVal value As Boolean)
      mvarPlanearProd = value
    End Set
  End Property


  Public Property PlanearNecess() As Boolean
    Get
      PlanearNecess = mvarPlanearNecess
    End Get
    Set(ByVal value As Boolean)
      mvarPlanearNecess = value
    End Set
  End Property


  Public Property DiasProducao() As Short
    Get
      DiasProducao = mvarDiasProducao
    End Get
    Set(ByVal value As Short)
      mvarDiasProducao = value
    End Set
  End Property

  ''' <summary>
  ''' The getter returns True whenever FL_ProdSimples is False, whatever was stored. For example,
  ''' with FL_ProdSimples False and the stored flag False, it still reads True.
  ''' EscreveCamposAddicionais saves through this getter, so OP_PRD is written as 1 in that case.
  ''' </summary>
  Public Property OP_ProdNormal() As Boolean
    Get
      OP_ProdNormal = mvarOP_ProdNormal Or Not mvarFL_ProdSimples
    End Get
    Set(ByVal value As Boolean)
      mvarOP_ProdNormal = value
    End Set
  End Property

  Public Property Regra_FL() As Integer
    Get
      Regra_FL = mvarRegra_FL
    End Get
    Set(ByVal value As Integer)
      mvarRegra_FL = value
    End Set
  End Property

  Public Property FL_ProdSimples() As Boolean
    Get
      FL_ProdSimples = mvarFL_ProdSimples
    End Get
    Set(ByVal value As Boolean)
      mvarFL_ProdSimples = value
    End Set
  End Property

  Public Property UseImpOld() As Boolean
    Get
      UseImpOld = mvarUseImpOld
    End Get
    Set(ByVal value As Boolean)
      mvarUseImpOld = value
    End Set
  End Property

  ''' <summary>
  ''' Combines the stored GerirDoc flag with the runtime GestDocOFF switch. Both must allow it:
  ''' GerirDoc True and GestDocOFF False gives True, and any other pair gives False.
  ''' </summary>
  Public ReadOnly Property PodeLigarGestDoc() As Boolean
    Get
      PodeLigarGestDoc = mvarGerirDoc And Not mvarGestDocOFF
    End Get
  End Property
  Public Property GestDocOFF() As Boolean
    Get
      GestDocOFF = mvarGestDocOFF
    End Get
    Set(ByVal value As Boolean)
      mvarGestDocOFF = value
    End Set
  End Property

  ''' <summary>
  ''' This and the following read-only properties forward to m_CfgGdoc. They show defaults from its
  ''' Inicializar unless LoadConfig actually loaded the document configuration.
  ''' </summary>
  Public ReadOnly Property PastaTmp() As String
    Get
      PastaTmp = m_CfgGdoc.PastaTmp
    End Get
  End Property

  Public ReadOnly Property Eliminar() As Boolean
    Get
      Eliminar = m_CfgGdoc.Eliminar
    End Get
  End Property

  Public ReadOnly Property Compactar() As Boolean
    Get
      Compactar = m_CfgGdoc.Compactar
    End Get
  End Property

  Public ReadOnly Property DiasGDoc() As String
    Get
      DiasGDoc = m_CfgGdoc.DiasGDoc
    End Get
  End Property

  ''' <summary>
  ''' Reflects only what LoadConfig obtained from its connection string. Nothing else in this class
  ''' assigns the field.
  ''' </summary>
  Public ReadOnly Property BaseDados() As String
    Get
      BaseDados = m_BaseDados
    End Get
  End Property

  Public ReadOnly Property Autorizacao() As Integer
    Get
      Autorizacao = m_CfgGdoc.Autorizacao
    End Get
  End Property


  Public ReadOnly Property CodigoClassificacao() As Boolean
    Get
      CodigoClassificacao = m_CfgGdoc.CodigoClassificacao
    End Get
  End Property

  Public ReadOnly Property CodigoPastas() As Boolean
    Get
      CodigoPastas = m_CfgGdoc.CodigoPastas
    End Get
  End Property

  Public ReadOnly Property CodigoSeparadores() As Boolean
    Get
      CodigoSeparadores = m_CfgGdoc.CodigoSeparadores
    End Get
  End Property

  Public Property BDGDoc() As String
    Get
      BDGDoc = mvarBDGDoc
    End Get
    Set(ByVal value As String)
      mvarBDGDoc = value
    End Set
  End Property

  Public Property GerirDoc() As Boolean
    Get
      GerirDoc = mvarGerirDoc
    End Get
    Set(ByVal value As Boolean)
      mvarGerirDoc = value
    End Set
  End Property

  ''' <summary>
  ''' No bounds check, so an index outside 0 to 3 raises IndexOutOfRangeException. The same holds
  ''' for the other indexed properties below, except ParametroBIG.
  ''' </summary>
  Public Property PainelInfo(ByVal Index As Short) As String
    Get

      PainelInfo = mvarPainelInfo(Index)

    End Get
    Set(ByVal Value As String)

      mvarPainelInfo(Index) = Value

    End Set
  End Property

  Public Property TimerAssValor() As Short
    Get

      TimerAssValor = mvarTimerAssValor

    End Get
    Set(ByVal Value As Short)

      mvarTimerAssValor = Value

    End Set
  End Property

  Public Property TimerAss() As Boolean
    Get

      TimerAss = mvarTimerAss

    End Get
    Set(ByVal Value As Boolean)

      mvarTimerAss = Value

    End Set
  End Property

  Public Property PainelAss() As Boolean
    Get

      PainelAss = mvarPainelAss

    End Get
    Set(ByVal Value As Boolean)

      mvarPainelAss = Value

    End Set
  End Property

  ''' <summary>
  ''' Selects the direction slot in the ImpExp arrays. The numeric values 0 and 1 are the array
  ''' indexes and match the _0 and _1 suffixes of the IE_ keys in ConfigParam.
  ''' </summary>
  Public Enum enCfgImpExp
    enCfgImpExpBackToFront = 0
    enCfgImpExpFrontToBack = 1
  End Enum

  Public Property ImpExpProdutos(ByVal Index As enCfgImpExp) As Boolean
    Get

      ImpExpProdutos = mvarImpExpProdutos(Index)

    End Get
    Set(ByVal Value As Boolean)

      mvarImpExpProdutos(Index) = Value

    End Set
  End Property

  Public Property ImpExpMesas(ByVal Index As enCfgImpExp) As Boolean
    Get

      ImpExpMesas = mvarImpExpMesas(Index)

    End Get
    Set(ByVal Value As Boolean)

      mvarImpExpMesas(Index) = Value

    End Set
  End Property

  Public Property ImpExpTesouraria(ByVal Index As enCfgImpExp) As Boolean
    Get

      ImpExpTesouraria = mvarImpExpTesouraria(Index)

    End Get
    Set(ByVal Value As Boolean)

      mvarImpExpTesouraria(Index) = Value

    End Set
  End Property

  Public Property ImpExpEntidades(ByVal Index As enCfgImpExp) As Boolean
    Get

      ImpExpEntidades = mvarImpExpEntidades(Index)

    End Get
    Set(ByVal Value As Boolean)

      mvarImpExpEntidades(Index) = Value

    End Set
  End Property

  Public Property ImpExpDocumentos() As Boolean
    Get

      ImpExpDocumentos = mvarImpExpDocumentos

    End Get
    Set(ByVal Value As Boolean)

      mvarImpExpDocumentos = Value

    End Set
  End Property

  Public Property ImpExpOperacao(ByVal Index As enCfgImpExp) As Boolean
    Get

      ImpExpOperacao = mvarImpExpOperacao(Index)

    End Get
    Set(ByVal Value As Boolean)

      mvarImpExpOperacao(Index) = Value

    End Set
  End Property

  Public Property PmcCV() As Boolean
    Get

      PmcCV = mvarPmcCV

    End Get
    Set(ByVal Value As Boolean)

      mvarPmcCV = Value

    End Set
  End Property

  ''' <summary>
  ''' Treats both 1 and -1 as authorised, so ProcDoc values of -1 or 1 give True and 0 or 2 give
  ''' False. Index ranges from 0 to 3, as in the field comment.
  ''' </summary>
  Public ReadOnly Property AutorizaProc(ByVal Index As Short) As Boolean
    Get

      AutorizaProc = (Math.Abs(mvarProcDoc(Index)) = 1)

    End Get
  End Property
  ''' <summary>
  ''' Raw value for one processing step. LoadCamposAdicionais fills indexes 0 to 3 from LOTE_FT,
  ''' FT_RES, RES_FT and PROC_P, and Inicializar defaults them to 1, 1, 0, 0.
  ''' </summary>
  Public Property ProcDoc(ByVal Index As Short) As Short
    Get

      ProcDoc = mvarProcDoc(Index)

    End Get
    Set(ByVal Value As Short)

      mvarProcDoc(Index) = Value

    End Set
  End Property

  Public Property DocInVal() As String
    Get

      DocInVal = mvarDocInVal

    End Get
    Set(ByVal Value As String)

      mvarDocInVal = Value

    End Set
  End Property

  Public Property DocInQt() As String
    Get

      DocInQt = mvarDocInQt

    End Get
    Set(ByVal Value As String)

      mvarDocInQt = Value

    End Set
  End Property

  Public Property DocOutVal() As String
    Get

      DocOutVal = mvarDocOutVal

    End Get
    Set(ByVal Value As String)

      mvarDocOutVal = Value

    End Set
  End Property

  Public Property DocOutQt() As String
    Get

      DocOutQt = mvarDocOutQt

    End Get
    Set(ByVal Value As String)

      mvarDocOutQt = Value

    End Set
  End Property

  Public Property LotesDevSem() As Boolean
    Get

      LotesDevSem = mvarLotesDevSem

    End Get
    Set(ByVal Value As Boolean)

      mvarLotesDevSem = Value

    End Set
  End Property

  Public Property LotesUsa() As Boolean
    Get

      LotesUsa = mvarLotesUsa

    End Get
    Set(ByVal Value As Boolean)

      mvarLotesUsa = Value

    End Set
  End Property

  Public Property LotesNome() As String
    Get

      LotesNome = mvarLotesNome

    End Get
    Set(ByVal Value As String)

      mvarLotesNome = Value

    End Set
  End Property

  Public Property UltimaVersao() As String
    Get

      UltimaVersao = mvarUltimaVersao

    End Get
    Set(ByVal Value As String)

      mvarUltimaVersao = Value

    End Set
  End Property

  Public Property CodBarraAuto() As Boolean
    Get

      CodBarraAuto = mvarCodBarraAuto

    End Get
    Set(ByVal Value As Boolean)

      mvarCodBarraAuto = Value

    End Set
  End Property

  Public Property CodBarraDig() As Short
    Get

      CodBarraDig = mvarCodBarraDig

    End Get
    Set(ByVal Value As Short)

      mvarCodBarraDig = Value

    End Set
  End Property

  Public Property MapaCarga() As Short
    Get

      MapaCarga = mvarMapaCarga

    End Get
    Set(ByVal Value As Short)

      mvarMapaCarga = Value

    End Set
  End Property

  Public Property DepTrf() As Short
    Get

      DepTrf = mvarDepTrf

    End Get
    Set(ByVal Value As Short)

      mvarDepTrf = Value

    End Set
  End Property

  Public Property IvaDefault() As Decimal
    Get

      IvaDefault = mvarIvaDefault

    End Get
    Set(ByVal Value As Decimal)

      mvarIvaDefault = Value

    End Set
  End Property

  Public Property Sinalizacao() As String
    Get

      Sinalizacao = mvarSinalizacao

    End Get
    Set(ByVal Value As String)

      mvarSinalizacao = Value

    End Set
  End Property

  Public Property ImportExport() As Short
    Get

      ImportExport = mvarImportExport

    End Get
    Set(ByVal Value As Short)

      mvarImportExport = Value

    End Set
  End Property

  Public Property ExportTipo() As Short
    Get

      ExportTipo = mvarExportTipo

    End Get
    Set(ByVal Value As Short)

      mvarExportTipo = Value

    End Set
  End Property

  Public Property ExportNum() As Integer
    Get

      ExportNum = mvarExportNum

    End Get
    Set(ByVal Value As Integer)

      mvarExportNum = Value

    End Set
  End Property

  Public Property Marca() As String
    Get

      Marca = mvarMarca

    End Get
    Set(ByVal Value As String)

      mvarMarca = Value

    End Set
  End Property

  ''' <summary>
  ''' GAMA1 to GAMA6 are stored at indexes 0 to 5, and an index above 5 throws.
  ''' </summary>
  Public Property Gama(ByVal Index As Short) As String
    Get

      Gama = mvarGama(Index)

    End Get
    Set(ByVal Value As String)

      mvarGama(Index) = Value

    End Set
  End Property

  ''' <summary>
  ''' Only indexes 0 and 1 exist, matching SERTEC1 and SERTEC2.
  ''' </summary>
  Public Property Tecnicos(ByVal Index As Short) As String
    Get

      Tecnicos = mvarTecnicos(Index)

    End Get
    Set(ByVal Value As String)

      mvarTecnicos(Index) = Value

    End Set
  End Property

  Public Property InfoNew() As Boolean
    Get

      InfoNew = mvarInfoNew

    End Get
    Set(ByVal Value As Boolean)

      mvarInfoNew = Value

    End Set
  End Property

  Public Property LetraCliente() As Boolean
    Get

      LetraCliente = mvarLetraCliente

    End Get
    Set(ByVal Value As Boolean)

      mvarLetraCliente = Value

    End Set
  End Property


  Public Property ContaInt(ByVal Index As Short) As String
    Get

      ContaInt = mvarContaInt(Index)

    End Get
    Set(ByVal Value As String)

      mvarContaInt(Index) = Value

    End Set
  End Property

  Public Property DocSt(ByVal Index As Short) As String
    Get

      DocSt = mvarDocSt(Index)

    End Get
    Set(ByVal Value As String)

      mvarDocSt(Index) = Value

    End Set
  End Property

  Public Property DocObs(ByVal Index As Short) As String
    Get

      DocObs = mvarDocObs(Index)

    End Get
    Set(ByVal Value As String)

      mvarDocObs(Index) = Value

    End Set
  End Property

  Public Property DocDt(ByVal Index As Short) As String
    Get

      DocDt = mvarDocDt(Index)

    End Get
    Set(ByVal Value As String)

      mvarDocDt(Index) = Value

    End Set
  End Property

  Public Property StCC(ByVal Index As Short) As String
    Get

      StCC = mvarStCC(Index)

    End Get
    Set(ByVal Value As String)

      mvarStCC(Index) = Value

    End Set
  End Property

  Public Property StCli(ByVal Index As Short) As String
    Get

      StCli = mvarStCli(Index)

    End Get
    Set(ByVal Value As String)

      mvarStCli(Index) = Value

    End Set
  End Property

  Public Property OBSCli(ByVal Index As Short) As String
    Get

      OBSCli = mvarOBSCli(Index)

    End Get
    Set(ByVal Value As String)

      mvarOBSCli(Index) = Value

    End Set
  End Property

  Public Property StFor(ByVal Index As Short) As String
    Get

      StFor = mvarStFor(Index)

    End Get
    Set(ByVal Value As String)

      mvarStFor(Index) = Value

    End Set
  End Property

  Public Property OBSFor(ByVal Index As Short) As String
    Get

      OBSFor = mvarOBSFor(Index)

    End Get
    Set(ByVal Value As String)

      mvarOBSFor(Index) = Value

    End Set
  End Property

  Public Property ControlaMargMin() As Short
    Get

      ControlaMargMin = mvarControlaMargMin

    End Get
    Set(ByVal Value As Short)

      mvarControlaMargMin = Value

    End Set
  End Property

  Public Property ControlaPVPMin() As Short
    Get

      ControlaPVPMin = mvarControlaPVPMin

    End Get
    Set(ByVal Value As Short)

      mvarControlaPVPMin = Value

    End Set
  End Property

  Public Property MargemMinima() As Decimal
    Get

      MargemMinima = mvarMargemMinima

    End Get
    Set(ByVal Value As Decimal)

      mvarMargemMinima = Value

    End Set
  End Property

  Public Property Comissoes() As Integer
    Get

      Comissoes = mvarComissoes

    End Get
    Set(ByVal Value As Integer)

      mvarComissoes = Value

    End Set
  End Property

  Public Property DiasComissoes() As Integer
    Get

      DiasComissoes = mvarDiasComissoes

    End Get
    Set(ByVal Value As Integer)

      mvarDiasComissoes = Value

    End Set
  End Property

  Public Property ReservaData() As Boolean
    Get

      ReservaData = mvarReservaData

    End Get
    Set(ByVal Value As Boolean)

      mvarReservaData = Value

    End Set
  End Property

  Public Property PeriodoDias() As Short
    Get

      PeriodoDias = mvarPeriodoDias

    End Get
    Set(ByVal Value As Short)

      mvarPeriodoDias = Value

    End Set
  End Property

  ''' <summary>
  ''' Result of TestaLigacao on sConnectCTB during LoadConfig. It is never saved, so it reflects
  ''' reachability at load time only.
  ''' </summary>
  Public Property ConnectCTB() As Boolean
    Get

      ConnectCTB = mvarConnectCTB

    End Get
    Set(ByVal Value As Boolean)

      mvarConnectCTB = Value

    End Set
  End Property

  ''' <summary>
  ''' Derived on load, not stored. SaveConfig writes LigacaoCTB, not this string.
  ''' </summary>
  Public Property sConnectCTB() As String
    Get

      sConnectCTB = mvarsConnectCTB

    End Get
    Set(ByVal Value As String)

      mvarsConnectCTB = Value

    End Set
  End Property

  Public Property ChaveLogo() As String
    Get

      ChaveLogo = mvarChaveLogo

    End Get
    Set(ByVal Value As String)

      mvarChaveLogo = Value

    End Set
  End Property

  Public Property LigacaoCTB() As String
    Get

      LigacaoCTB = mvarLigacaoCTB

    End Get
    Set(ByVal Value As String)

      mvarLigacaoCTB = Value

    End Set
  End Property

  Public Property TipoLigacao() As Short
    Get

      TipoLigacao = mvarTipoLigacao

    End Get
    Set(ByVal Value As Short)

      mvarTipoLigacao = Value

    End Set
  End Property

  Public Property FileLogo() As String
    Get

      FileLogo = mvarFileLogo

    End Get
    Set(ByVal Value As String)

      mvarFileLogo = Value

    End Set
  End Property

  Public Property DirImagens() As String
    Get

      DirImagens = mvarDirImagens

    End Get
    Set(ByVal Value As String)

      mvarDirImagens = Value

    End Set
  End Property

  Public Property DirFiles() As String
    Get

      DirFiles = mvarDirFiles

    End Get
    Set(ByVal Value As String)

      mvarDirFiles = Value

    End Set
  End Property

  Public Property CtrPrint() As Boolean
    Get

      CtrPrint = mvarCtrPrint

    End Get
    Set(ByVal Value As Boolean)

      mvarCtrPrint = Value

    End Set
  End Property

  Public Property PmcData() As String
    Get

      PmcData = mvarPmcData

    End Get
    Set(ByVal Value As String)

      mvarPmcData = Value

    End Set
  End Property

  Public Property PrFinFormato() As String
    Get

      PrFinFormato = mvarPrFinFormato

    End Get
    Set(ByVal Value As String)

      mvarPrFinFormato = Value

    End Set
  End Property

  Public Property VendasFormato() As String
    Get

      VendasFormato = mvarVendasFormato

    End Get
    Set(ByVal Value As String)

      mvarVendasFormato = Value

    End Set
  End Property

  Public Property PvpFormato() As String
    Get

      PvpFormato = mvarPvpFormato

    End Get
    Set(ByVal Value As String)

      mvarPvpFormato = Value

    End Set
  End Property

  Public Property TextoVolume() As String
    Get

      TextoVolume = mvarTextoVolume

    End Get
    Set(ByVal Value As String)

      mvarTextoVolume = Value

    End Set
  End Property

  Public Property TextoArea() As String
    Get

      TextoArea = mvarTextoArea

    End Get
    Set(ByVal Value As String)

      mvarTextoArea = Value

    End Set
  End Property

  Public Property TextoAssociado() As String
    Get

      TextoAssociado = mvarTextoAssociado

    End Get
    Set(ByVal Value As String)

      mvarTextoAssociado = Value

    End Set
  End Property

  Public Property RefFornecedor() As Boolean
    Get

      RefFornecedor = mvarRefFornecedor

    End Get
    Set(ByVal Value As Boolean)

      mvarRefFornecedor = Value

    End Set
  End Property

  Public Property UsaLimiteCredito() As Boolean
    Get

      UsaLimiteCredito = mvarUsaLimiteCredito

    End Get
    Set(ByVal Value As Boolean)

      mvarUsaLimiteCredito = Value

    End Set
  End Property

  Public Property MaxDiasCredito() As Short
    Get

      MaxDiasCredito = mvarMaxDiasCredito

    End Get
    Set(ByVal Value As Short)

      mvarMaxDiasCredito = Value

    End Set
  End Property

  Public Property LimiteCredito() As Double
    Get

      LimiteCredito = mvarLimiteCredito

    End Get
    Set(ByVal Value As Double)

      mvarLimiteCredito = Value

    End Set
  End Property

  Public Property GestaoStock() As Boolean
    Get

      GestaoStock = mvarGestaoStock

    End Get
    Set(ByVal Value As Boolean)

      mvarGestaoStock = Value

    End Set
  End Property

  Public Property ExistenciaNegativa() As Boolean
    Get

      ExistenciaNegativa = mvarExistenciaNegativa

    End Get
    Set(ByVal Value As Boolean)

      mvarExistenciaNegativa = Value

    End Set
  End Property

  Public Property IncIvaPvp3() As Short
    Get

      IncIvaPvp3 = mvarIncIvaPvp3

    End Get
    Set(ByVal Value As Short)

      mvarIncIvaPvp3 = Value

    End Set
  End Property

  Public Property IncIvaPvp2() As Short
    Get

      IncIvaPvp2 = mvarIncIvaPvp2

    End Get
    Set(ByVal Value As Short)

      mvarIncIvaPvp2 = Value

    End Set
  End Property

  Public Property IncIvaPvp1() As Short
    Get

      IncIvaPvp1 = mvarIncIvaPvp1

    End Get
    Set(ByVal Value As Short)

      mvarIncIvaPvp1 = Value

    End Set
  End Property

  Public Property IncIvaPvp() As Short
    Get

      IncIvaPvp = mvarIncIvaPvp

    End Get
    Set(ByVal Value As Short)

      mvarIncIvaPvp = Value

    End Set
  End Property

  Public Property TemArmazens() As Boolean
    Get

      TemArmazens = mvarTemArmazens

    End Get
    Set(ByVal Value As Boolean)

      mvarTemArmazens = Value

    End Set
  End Property

  Public Property StProd(ByVal Index As Short) As String
    Get

      StProd = mvarStProd(Index)

    End Get
    Set(ByVal Value As String)

      mvarStProd(Index) = Value

    End Set
  End Property

  Public Property OBSProd(ByVal Index As Short) As String
    Get

      OBSProd = mvarOBSProd(Index)

    End Get
    Set(ByVal Value As String)

      mvarOBSProd(Index) = Value

    End Set
  End Property

  Public Property txtPvp3() As String
    Get

      txtPvp3 = mvarTxtPVP3

    End Get
    Set(ByVal Value As String)

      mvarTxtPVP3 = Value

    End Set
  End Property

  Public Property txtPvp2() As String
    Get

      txtPvp2 = mvarTxtPVP2

    End Get
    Set(ByVal Value As String)

      mvarTxtPVP2 = Value

    End Set
  End Property

  Public Property txtPvp1() As String
    Get

      txtPvp1 = mvarTxtPVP1

    End Get
    Set(ByVal Value As String)

      mvarTxtPVP1 = Value

    End Set
  End Property

  Public Property TxtPVP() As String
    Get

      TxtPVP = mvarTxtPVP

    End Get
    Set(ByVal Value As String)

      mvarTxtPVP = Value

    End Set
  End Property

  Public Property CalculoIvaFinal() As Boolean
    Get

      CalculoIvaFinal = mvarCalculoIvaFinal

    End Get
    Set(ByVal Value As Boolean)

      mvarCalculoIvaFinal = Value

    End Set
  End Property

  Public Property AutoEncFornecedor() As Boolean
    Get

      AutoEncFornecedor = mvarAutoEncFornecedor

    End Get
    Set(ByVal Value As Boolean)

      mvarAutoEncFornecedor = Value

    End Set
  End Property

  Public Property AutoEncCliente() As Boolean
    Get

      AutoEncCliente = mvarAutoEncCliente

    End Get
    Set(ByVal Value As Boolean)

      mvarAutoEncCliente = Value

    End Set
  End Property

  Public Property VendasOutras() As String
    Get

      VendasOutras = mvarVendasOutras

    End Get
    Set(ByVal Value As String)

      mvarVendasOutras = Value

    End Set
  End Property

  Public Property VendasEuros() As String
    Get

      VendasEuros = mvarVendasEuros

    End Get
    Set(ByVal Value As String)

      mvarVendasEuros = Value

    End Set
  End Property

  Public Property VendasEscudos() As String
    Get

      VendasEscudos = mvarVendasEscudos

    End Get
    Set(ByVal Value As String)

      mvarVendasEscudos = Value

    End Set
  End Property

  Public Property PercentagemFormato() As String
    Get

      PercentagemFormato = mvarPercentagemFormato

    End Get
    Set(ByVal Value As String)

      mvarPercentagemFormato = Value

    End Set
  End Property

  Public Property PrFinOutras() As String
    Get

      PrFinOutras = mvarPrFinOutras

    End Get
    Set(ByVal Value As String)

      mvarPrFinOutras = Value

    End Set
  End Property

  Public Property PrFinEscudos() As String
    Get

      PrFinEscudos = mvarPrFinEscudos

    End Get
    Set(ByVal Value As String)

      mvarPrFinEscudos = Value

    End Set
  End Property

  Public Property PRFinEuros() As String
    Get

      PRFinEuros = mvarPRFinEuros

    End Get
    Set(ByVal Value As String)

      mvarPRFinEuros = Value

    End Set
  End Property

  Public Property PVPOutras() As String
    Get

      PVPOutras = mvarPVPOutras

    End Get
    Set(ByVal Value As String)

      mvarPVPOutras = Value

    End Set
  End Property

  Public Property PVPEuros() As String
    Get

      PVPEuros = mvarPVPEuros

    End Get
    Set(ByVal Value As String)

      mvarPVPEuros = Value

    End Set
  End Property

  Public Property PVPEscudos() As String
    Get

      PVPEscudos = mvarPVPEscudos

    End Get
    Set(ByVal Value As String)

      mvarPVPEscudos = Value

    End Set
  End Property

  ''' <summary>
  ''' These four margin properties hold no state of their own. They read and write the shared user
  ''' configuration object passed to the constructor.
  ''' </summary>
  Public Property BottomMargin() As Integer
    Get

      BottomMargin = CfgUser.BottomMargin

    End Get
    Set(ByVal Value As Integer)

      CfgUser.BottomMargin = Value

    End Set
  End Property

  Public Property TopMargin() As Integer
    Get

      TopMargin = CfgUser.TopMargin

    End Get
    Set(ByVal Value As Integer)

      CfgUser.TopMargin = Value

    End Set
  End Property

  Public Property RightMargin() As Integer
    Get

      RightMargin = CfgUser.RightMargin

    End Get
    Set(ByVal Value As Integer)

      CfgUser.RightMargin = Value

    End Set
  End Property

  Public Property LeftMargin() As Integer
    Get

      LeftMargin = CfgUser.LeftMargin

    End Get
    Set(ByVal Value As Integer)

      CfgUser.LeftMargin = Value

    End Set
  End Property

  Public Property QuantidadeFormato() As String
    Get

      QuantidadeFormato = mvarQuantidadeFormato

    End Get
    Set(ByVal Value As String)

      mvarQuantidadeFormato = Value

    End Set
  End Property

  ''' <summary>
  ''' The unit-price format, so setting it changes what SaveConfig writes to
  ''' FormatoBasePrecoUnitario.
  ''' </summary>
  Public Property PrecoFormato() As String
    Get

      PrecoFormato = mvarPrecoFormato

    End Get
    Set(ByVal Value As String)

      mvarPrecoFormato = Value

    End Set
  End Property



  ''' <summary>
  ''' Resets everything through Inicializar, opens its own connection and reads ConfigBase row 1. It
  ''' then reads ConfigParam and ConfigBIG through LoadCamposAdicionais, and finally the
  ''' document-management settings when they are enabled. Returns True only if the extra-table load
  ''' succeeded; Mensagem and the error code explain a False.
  ''' </summary>
  Public Function LoadConfig(ByVal ConnectString As String) As Boolean
    Dim Resultado As Boolean = False
    Dim ConfDB As SqlCommand
    ' Defaults must be in place before any early return. If the connection cannot open, the method
    ' returns False with the error code still at -1, as Inicializar left it.
    Me.Inicializar()


    Dim ConnConf As New SqlConnection(ConnectString)
    Try
      ConnConf.Open()
    Catch Sx As SqlException
      mvarMensagem = "Erro ao abrir ligação:" & Sx.Message
      Return False
    End Try
    Dim Leitor As SqlDataReader

    ' Passes m_BaseDados so BaseDados can report the database named in ConnectString. The other
    ' arguments are left blank.
    LerDadosLigacao(ConnectString, "", m_BaseDados, "", "")
    mvarErro = 0

    m_SemLinhas = False
    ConfDB = ConnConf.CreateCommand

    Try
      With ConfDB
        ' Only the row with IdConf = 1 is read. SaveConfig's UPDATE has no WHERE, so it writes
        ' every row.
        .CommandText = "SELECT * FROM ConfigBase WHERE IdConf = 1"
        .CommandType = CommandType.Text
        .Connection = ConnConf
        Leitor = .ExecuteReader
      End With

      ' The literal defaults below apply only when the row exists. Each text column then replaces
      ' its default only when it is non-blank after trimming, so a stored blank TextPVP leaves
      ' "PVP" in place.
      If Leitor.Read Then

        ' These defaults override Inicializar for the row-found case; for example, the unit-price
        ' format changes from "#,##0" to "#,##0.0" unless FormatoBasePrecoUnitario supplies its
        ' own.
        mvarTxtPVP = "PVP"
        mvarTxtPVP1 = "PVP1"
        mvarTxtPVP2 = "PVP2"
        mvarTxtPVP3 = "PVP3"
        mvarIncIvaPvp = 0
        mvarIncIvaPvp1 = 0
        mvarIncIvaPvp2 = 0
        mvarIncIvaPvp3 = 0
        mvarOBSProd(1) = "Obs1:"
        mvarOBSProd(2) = "Obs2:"
        mvarOBSProd(3) = "Obs3:"
        mvarOBSProd(4) = "Obs4:"
        mvarPercentagemFormato = "#0"
        mvarPrecoFormato = "#,##0.0"
        mvarQuantidadeFormato = "#,##0.000"
        mvarPVPEscudos = "#,##0"
        mvarPVPEuros = "#,##0.00"
        mvarPVPOutras = "#,##0.000"
        mvarPrFinEscudos = "#,##0.0"
        mvarPRFinEuros = "#,##0.000"
        mvarPrFinOutras = "#,##0.0000"
        mvarVendasEscudos = "#,##0"
        mvarVendasEuros = "#,##0.00"
        mvarVendasOutras = "#,##0.000"
        mvarTemArmazens = True
        mvarCalculoIvaFinal = False

        mvarAutoEncCliente = False
        mvarAutoEncFornecedor = False
        mvarRefFornecedor = True

        ' Labels use RTrim only, so leading spaces in a stored label are kept. The format columns
        ' below use Trim and lose them.
        If Len(RTrim("" & Leitor.GetString(Leitor.GetOrdinal("TextPVP")))) > 0 Then mvarTxtPVP = RTrim("" & Leitor.GetString(Leitor.GetOrdinal("TextPVP")))
        If Len(RTrim("" & Leitor.GetString(Leitor.GetOrdinal("TextPVP1")))) > 0 Then mvarTxtPVP1 = RTrim("" & Leitor.GetString(Leitor.GetOrdinal("TextPVP1")))
        If Len(RTrim("" & Leitor.GetString(Leitor.GetOrdinal("TextPVP2")))) > 0 Then mvarTxtPVP2 = RTrim("" & Leitor.GetString(Leitor.GetOrdinal("TextPVP2")))
        If Len(RTrim("" & Leitor.GetString(Leitor.GetOrdinal("TextPVP3")))) > 0 Then mvarTxtPVP3 = RTrim("" & Leitor.GetString(Leitor.GetOrdinal("TextPVP3")))

        If Len(RTrim("" & Leitor.GetString(Leitor.GetOrdinal("TextObs1")))) > 0 Then mvarOBSProd(1) = RTrim("" & Leitor.GetString(Leitor.GetOrdinal("TextObs1")))
        If Len(RTrim("" & Leitor.GetString(Leitor.GetOrdinal("TextObs2")))) > 0 Then mvarOBSProd(2) = RTrim("" & Leitor.GetString(Leitor.GetOrdinal("TextObs2")))
        If Len(RTrim("" & Leitor.GetString(Leitor.GetOrdinal("TextObs3")))) > 0 Then mvarOBSProd(3) = RTrim("" & Leitor.GetString(Leitor.GetOrdinal("TextObs3")))

        ' Each format string is read twice per line, once for the length test and once for the
        ' value. A column holding "  #,##0.00 " yields "#,##0.00".
        If Len(Trim("" & Leitor.GetString(Leitor.GetOrdinal("FormatoBasePercentagem")))) > 0 Then mvarPercentagemFormato = Trim("" & Leitor.GetString(Leitor.GetOrdinal("FormatoBasePercentagem")))
        If Len(Trim("" & Leitor.GetString(Leitor.GetOrdinal("FormatoBasePrecoUnitario")))) > 0 Then mvarPrecoFormato = Trim("" & Leitor.GetString(Leitor.GetOrdinal("FormatoBasePrecoUnitario")))
        If Len(Trim("" & Leitor.GetString(Leitor.GetOrdinal("FormatoBaseQuantidade")))) > 0 Then mvarQuantidadeFormato = Trim("" & Leitor.GetString(Leitor.GetOrdinal("FormatoBaseQuantidade")))

        If Len(Trim("" & Leitor.GetString(Leitor.GetOrdinal("FormatoPVPEsc")))) > 0 Then mvarPVPEscudos = Trim("" & Leitor.GetString(Leitor.GetOrdinal("FormatoPVPEsc")))
        If Len(Trim("" & Leitor.GetString(Leitor.GetOrdinal("FormatoPVPEuro")))) > 0 Then mvarPVPEuros = Trim("" & Leitor.GetString(Leitor.GetOrdinal("FormatoPVPEuro")))
        If Len(Trim("" & Leitor.GetString(Leitor.GetOrdinal("FormatoPVPOutras")))) > 0 Then mvarPVPOutras = Trim("" & Leitor.GetString(Leitor.GetOrdinal("FormatoPVPOutras")))

        If Len(Trim("" & Leitor.GetString(Leitor.GetOrdinal("FormatoPMCEsc")))) > 0 Then mvarPrFinEscudos = Trim("" & Leitor.GetString(Leitor.GetOrdinal("FormatoPMCEsc")))
        If Len(Trim("" & Leitor.GetString(Leitor.GetOrdinal("FormatoPMCEuro")))) > 0 Then mvarPRFinEuros = Trim("" & Leitor.GetString(Leitor.GetOrdinal("FormatoPMCEuro")))
        If Len(Trim("" & Leitor.GetString(Leitor.GetOrdinal("FormatoPMCOutras")))) > 0 Then mvarPrFinOutras = Trim("" & Leitor.GetString(Leitor.GetOrdinal("FormatoPMCOutras")))

        If Len(Trim("" & Leitor.GetString(Leitor.GetOrdinal("FormatoVendasEsc")))) > 0 Then mvarVendasEscudos = Trim("" & Leitor.GetString(Leitor.GetOrdinal("FormatoVendasEsc")))
        If Len(Trim("" & Leitor.GetString(Leitor.GetOrdinal("FormatoVendasEuro")))) > 0 Then mvarVendasEuros = Trim("" & Leitor.GetString(Leitor.GetOrdinal("FormatoVendasEuro")))
        If Len(Trim("" & Leitor.GetString(Leitor.GetOrdinal("FormatoVendasOutras")))) > 0 Then mvarVendasOutras = Trim("" & Leitor.GetString(Leitor.GetOrdinal("FormatoVendasOutras")))

        ' These replace the zero defaults set just above with values from the smallint columns.
        mvarIncIvaPvp = Leitor.GetInt16(Leitor.GetOrdinal("IncIvaPvp"))
        mvarIncIvaPvp1 = Leitor.GetInt16(Leitor.GetOrdinal("IncIvaPvp1"))
        mvarIncIvaPvp2 = Leitor.GetInt16(Leitor.GetOrdinal("IncIvaPvp2"))
        mvarIncIvaPvp3 = Leitor.GetInt16(Leitor.GetOrdinal("IncIvaPvp3"))

        ' Flag columns are stored as text and compared after Val: "1" gives True, while "0", ""
        ' and "2" give False.
        mvarCalculoIvaFinal = Val("" & Leitor.GetString(Leitor.GetOrdinal("CalcIvaFinal"))) = 1


        ' LimiteCredito, NDiasCredito, MargemMinima and the two control columns go through ValSql
        ' instead of Val. They are converted to the field type on assignment.
        mvarLimiteCredito = ValSql("" & Leitor.GetString(Leitor.GetOrdinal("LimiteCredito")))
        mvarMaxDiasCredito = ValSql("" & Leitor.GetString(Leitor.GetOrdinal("NDiasCredito")))
        mvarUsaLimiteCredito = Val("" & Leitor.GetString(Leitor.GetOrdinal("UsaLimiteCredito"))) = 1
        mvarGestaoStock = Val("" & Leitor.GetString(Leitor.GetOrdinal("GestaoStock"))) = 1
        mvarExistenciaNegativa = Val("" & Leitor.GetString(Leitor.GetOrdinal("ExistNegativa"))) = 1
        mvarRefFornecedor = Val("" & Leitor.GetString(Leitor.GetOrdinal("FlagConf1"))) = 1

        mvarTextoArea = RTrim("" & Leitor.GetString(Leitor.GetOrdinal("Obs1")))
        mvarTextoVolume = RTrim("" & Leitor.GetString(Leitor.GetOrdinal("Obs2")))

        ' An empty ControloData becomes "1900-01-01", so PmcData is never empty after a row has
        ' been loaded.
        mvarPmcData = Trim("" & Leitor.GetString(Leitor.GetOrdinal("ControloData")))
        If Len(mvarPmcData) = 0 Then
          mvarPmcData = "1900-01-01"
        End If

        mvarCtrPrint = Val("" & Leitor.GetString(Leitor.GetOrdinal("CtrPrint"))) = 1

        mvarDirFiles = Trim("" & Leitor.GetString(Leitor.GetOrdinal("DirFiles")))
        mvarFileLogo = Trim("" & Leitor.GetString(Leitor.GetOrdinal("FileLogo")))
        mvarChaveLogo = Trim("" & Leitor.GetString(Leitor.GetOrdinal("ChaveLogo")))

        mvarLigacaoCTB = Trim("" & Leitor.GetString(Leitor.GetOrdinal("LigacaoCTB")))
        mvarTipoLigacao = Val("" & Leitor.GetString(Leitor.GetOrdinal("TpLigCTB")))

        ' For example, "Data Source=srv;User ID=u" with LigacaoCTB "CTB01" gives "Data
        ' Source=srv;User ID=u;DATABASE=CTB01". The length test on the next line is therefore
        ' always satisfied and TestaLigacao always runs.
        mvarsConnectCTB = ConnectString & ";DATABASE=" & mvarLigacaoCTB

        ' Probes the accounting connection now, so LoadConfig takes as long as that test takes.
        If Len(Trim(mvarsConnectCTB)) > 0 Then mvarConnectCTB = TestaLigacao(mvarsConnectCTB) Else mvarConnectCTB = False

        ' Picks which of the three stored format families becomes the active one. Outras formats
        ' are loaded and saved but never selected here.
        If CfgLic.Euros Then
          Me.PvpFormato = Me.PVPEuros
          Me.VendasFormato = Me.VendasEuros
          Me.PrFinFormato = Me.PRFinEuros
        Else
          Me.PvpFormato = Me.PVPEscudos
          Me.VendasFormato = Me.VendasEscudos
          Me.PrFinFormato = Me.PrFinEscudos
        End If

        ' Without the Profissional licence the stored values are ignored. Orders, warehouses and
        ' stock management are forced off, and negative stock is forced on. Math.Abs lets a stored
        ' "-1" count as enabled.
        If CfgLic.Profissional Then
          mvarAutoEncCliente = Math.Abs(Val("" & Leitor.GetString(Leitor.GetOrdinal("AutoEncCliente")))) = 1
          mvarAutoEncFornecedor = Math.Abs(Val("" & Leitor.GetString(Leitor.GetOrdinal("AutoEncFornecedor")))) = 1
          mvarTemArmazens = Math.Abs(Val("" & Leitor.GetString(Leitor.GetOrdinal("TemArmazens")))) = 1
        Else
          mvarAutoEncCliente = False
          mvarAutoEncFornecedor = False
          mvarTemArmazens = False
          mvarGestaoStock = False
          mvarExistenciaNegativa = True
        End If

        ' A stored 0 or non-numeric value becomes 30 days.
        mvarPeriodoDias = Val("" & Leitor.GetString(Leitor.GetOrdinal("PeriodoDias")))
        If mvarPeriodoDias = 0 Then mvarPeriodoDias = 30

        mvarReservaData = False
        mvarReservaData = (Val("" & Leitor.GetString(Leitor.GetOrdinal("ReservasData"))) = 1)

        mvarMargemMinima = 0
        mvarControlaMargMin = 0
        mvarControlaPVPMin = 0

        mvarMargemMinima = ValSql("" & Leitor.GetString(Leitor.GetOrdinal("MargemMinima")))
        mvarControlaMargMin = ValSql("" & Leitor.GetString(Leitor.GetOrdinal("CtrMargemMinima")))
        mvarControlaPVPMin = ValSql("" & Leitor.GetString(Leitor.GetOrdinal("CtrPVPMinimo")))

        ' FlagConf2 and FlagConf3 carry the commission settings. A missing or zero day count
        ' becomes 90 on the next line.
        mvarComissoes = Val("" & Leitor.GetString(Leitor.GetOrdinal("FlagConf2")))
        mvarDiasComissoes = Val("" & Leitor.GetString(Leitor.GetOrdinal("FlagConf3")))


        If mvarDiasComissoes = 0 Then mvarDiasComissoes = 90


        ' These labels are copied as they are, even when blank; unlike TextPVP and TextObs1 to 3,
        ' no default is kept.
        mvarOBSCli(1) = RTrim("" & Leitor.GetString(Leitor.GetOrdinal("DescObs1Ent")))
        mvarOBSCli(2) = RTrim("" & Leitor.GetString(Leitor.GetOrdinal("DescObs2Ent")))
        mvarOBSCli(3) = RTrim("" & Leitor.GetString(Leitor.GetOrdinal("DescObs3Ent")))

        mvarStCli(1) = RTrim("" & Leitor.GetString(Leitor.GetOrdinal("DescSt1Ent")))
        mvarStCli(2) = RTrim("" & Leitor.GetString(Leitor.GetOrdinal("DescSt2Ent")))
        mvarStCli(3) = RTrim("" & Leitor.GetString(Leitor.GetOrdinal("DescSt3Ent")))
        mvarStCli(4) = RTrim("" & Leitor.GetString(Leitor.GetOrdinal("DescSt4Ent")))
        mvarStCli(5) = RTrim("" & Leitor.GetString(Leitor.GetOrdinal("DescSt5Ent")))

        mvarOBSFor(1) = RTrim("" & Leitor.GetString(Leitor.GetOrdinal("DescObs1For")))
        mvarOBSFor(2) = RTrim("" & Leitor.GetString(Leitor.GetOrdinal("DescObs2For")))
        mvarOBSFor(3) = RTrim("" & Leitor.GetString(Leitor.GetOrdinal("DescObs3For")))

        mvarStFor(1) = RTrim("" & Leitor.GetString(Leitor.GetOrdinal("DescSt1For")))
        mvarStFor(2) = RTrim("" & Leitor.GetString(Leitor.GetOrdinal("DescSt2For")))
        mvarStFor(3) = RTrim("" & Leitor.GetString(Leitor.GetOrdinal("DescSt3For")))
        mvarStFor(4) = RTrim("" & Leitor.GetString(Leitor.GetOrdinal("DescSt4For")))
        mvarStFor(5) = RTrim("" & Leitor.GetString(Leitor.GetOrdinal("DescSt5For")))

        mvarStProd(1) = RTrim("" & Leitor.GetString(Leitor.GetOrdinal("DescSt1Prod")))
        mvarStProd(2) = RTrim("" & Leitor.GetString(Leitor.GetOrdinal("DescSt2Prod")))
        ' TextObs4 is copied without the blank test used for TextObs1 to 3, so an empty column
        ' clears the label set earlier in this method.
        mvarOBSProd(4) = RTrim("" & Leitor.GetString(Leitor.GetOrdinal("TextObs4")))

        mvarDocSt(1) = RTrim("" & Leitor.GetString(Leitor.GetOrdinal("DescSt1Doc")))
        mvarDocSt(2) = RTrim("" & Leitor.GetString(Leitor.GetOrdinal("DescSt2Doc")))
        mvarDocSt(3) = RTrim("" & Leitor.GetString(Leitor.GetOrdinal("DescSt3Doc")))

        mvarStCC(1) = RTrim("" & Leitor.GetString(Leitor.GetOrdinal("DescSt1CC")))
        mvarStCC(2) = RTrim("" & Leitor.GetString(Leitor.GetOrdinal("DescSt2CC")))
        mvarStCC(3) = RTrim("" & Leitor.GetString(Leitor.GetOrdinal("DescSt3CC")))

        ' The three integration account codes fill ContaInt(1) to ContaInt(3). Trim removes spaces
        ' on both sides.
        mvarContaInt(1) = Trim("" & Leitor.GetString(Leitor.GetOrdinal("IntMercNac")))
        mvarContaInt(2) = Trim("" & Leitor.GetString(Leitor.GetOrdinal("IntMercCEE")))
        mvarContaInt(3) = Trim("" & Leitor.GetString(Leitor.GetOrdinal("IntMercTerc")))

        ' Without the Letras licence the stored value is ignored. SaveConfig also writes 0 in that
        ' case, so the flag cannot be switched on by saving.
        If CfgLic.Letras Then
          mvarLetraCliente = (Val("" & Leitor.GetString(Leitor.GetOrdinal("UsaLetraCliente"))) = 1)
        Else
          mvarLetraCliente = False
        End If

      Else
        ' Leaving the method here keeps the Inicializar defaults for every ConfigBase-derived
        ' setting, and the extra tables are still loaded.
        m_SemLinhas = True
      End If

      ' The reader has to be closed before LoadCamposAdicionais issues new commands on the same
      ' connection, since a SqlConnection allows only one open reader at a time.
      Leitor.Close()

      'Configuração Extra Qye falta ler//
      Resultado = Me.LoadCamposAdicionais(ConnConf)

      ' The document-management database is consulted only after the extra tables loaded, because
      ' GerirDoc and BDGDoc come from ConfigParam.
      If Resultado Then
        If Len(mvarBDGDoc) > 0 And mvarGerirDoc Then
          Dim ConnString As String
          ' Builds a connection string for the same server pointed at the BDGDoc database.
          ConnString = InserirDATABASE(ConnectString, mvarBDGDoc)

          ' Its return value does not change Resultado, so LoadConfig can return True while the
          ' document settings stay at their defaults.
          m_CfgGdoc.LoadConfig(ConnString)
        End If
      End If

    Catch Sqlx As SqlException
      ' Every failure inside the load sets the error code to -2 and records a message prefixed by
      ' the kind of exception. The connection is still closed below.
      Resultado = False
      mvarErro = -2
      mvarMensagem = "Erro de SQL na Leitura das configurações:" & Sqlx.Message
    Catch dx As DataException
      Resultado = False
      mvarErro = -2
      mvarMensagem = "Erro ao ler dados da configuração:" & dx.Message
    Catch ex As Exception
      Resultado = False
      mvarErro = -2
      mvarMensagem = "Erro Geral ao ler Configurações:" & ex.Message
    End Try

    ' Closing here also releases any reader an exception left open.
    ConnConf.Close()

    Return Resultado
  End Function

  ''' <summary>
  ''' All writes share one transaction on a private connection. ConfigBase is updated (or its row
  ''' inserted first), then ConfigParam and ConfigBIG are rewritten in full, and the transaction
  ''' commits only if all three succeed. CodigoUser is recorded as the author of every row.
  ''' </summary>
  Public Function SaveConfig(ByVal ConnectString As String, ByVal CodigoUser As String) As Boolean
    Dim Resultado As Boolean = False
    Dim Ok As Boolean = True
    Dim SaveDB As SqlCommand
    Dim CalcIva, AutoEncCli, AutoEncForn, CtrImp, LimCredito, ExistNeg, GestStock, TemArm, ReservaData, LetraCliente, RefForn As Short
    Dim sSQL As String
    Dim Linhas As Integer

    Dim ConnConf As New SqlConnection(ConnectString)
    Try
      ConnConf.Open()
    Catch Sx As SqlException
      mvarMensagem = "Erro ao abrir ligação:" & Sx.Message
      Return False
    End Try
    SaveDB = ConnConf.CreateCommand()
    ' From here on every command needs this transaction set, or SqlClient rejects it. The two
    ' helper writers receive it as a parameter.
    Dim T1 As SqlTransaction = ConnConf.BeginTransaction

    With SaveDB
      .Connection = ConnConf
      .Transaction = T1
    End With

    mvarErro = 0

    If mvarCalculoIvaFinal Then
      CalcIva = 1
    Else
      CalcIva = 0
    End If

    If mvarAutoEncCliente Then
      AutoEncCli = 1
    Else
      AutoEncCli = 0
    End If

    If mvarAutoEncFornecedor Then
      AutoEncForn = 1
    Else
      AutoEncForn = 0
    End If

    If mvarTemArmazens Then
      TemArm = 1
    Else
      TemArm = 0
    End If

    If mvarUsaLimiteCredito Then
      LimCredito = 1
    Else
      LimCredito = 0
    End If

    If mvarExistenciaNegativa Then
      ExistNeg = 1
    Else
      ExistNeg = 0
    End If

    If mvarGestaoStock Then
      GestStock = 1
    Else
      GestStock = 0
    End If

    If mvarRefFornecedor Then
      RefForn = 1
    Else
      RefForn = 0
    End If


    If mvarCtrPrint Then
      CtrImp = 1
    Else
      CtrImp = 0
    End If

    If mvarReservaData Then
      ReservaData = 1
    Else
      ReservaData = 0
    End If
    ' Requires both the stored choice and the Letras licence, mirroring the gate in LoadConfig.
    If mvarLetraCliente And CfgLic.Letras Then
      LetraCliente = 1
    Else
      LetraCliente = 0
    End If

    ' Runs at most twice. If the UPDATE touches no row, a bare row with IdConf = 1 is inserted and
    ' the loop repeats so the UPDATE fills it; a second pass that touches a row ends the loop. A
    ' failed UPDATE or INSERT also ends it, with Resultado False.
    While Ok

      ' Every application ID writes the formats, PVP labels, the first three product observation
      ' labels and the order, VAT-at-end and warehouse flags. CVTextoSQL turns each value into an
      ' SQL literal.
      sSQL = "UPDATE ConfigBase SET FormatoBaseQuantidade = " & CVTextoSQL(mvarQuantidadeFormato) & _
             ", FormatoBasePrecoUnitario = " & CVTextoSQL(mvarPrecoFormato) & _
             ", FormatobasePercentagem = " & CVTextoSQL(mvarPercentagemFormato) & _
             ", FormatoPVPEsc = " & CVTextoSQL(mvarPVPEscudos) & _
             ", FormatoPVPEuro = " & CVTextoSQL(mvarPVPEuros) & _
             ", FormatoPVPOutras = " & CVTextoSQL(mvarPVPOutras) & _
             ", TextObs1 = " & CVTextoSQL(mvarOBSProd(1)) & _
             ", TextObs2 = " & CVTextoSQL(mvarOBSProd(2)) & _
             ", TextObs3 = " & CVTextoSQL(mvarOBSProd(3))


      sSQL = sSQL & ", textPVP = " & CVTextoSQL(mvarTxtPVP) & _
             ", TextPVP1 = " & CVTextoSQL(mvarTxtPVP1) & _
             ", TextPVP2 = " & CVTextoSQL(mvarTxtPVP2) & _
             ", TextPVP3 = " & CVTextoSQL(mvarTxtPVP3) & _
             ", FormatoPMCEsc = " & CVTextoSQL(mvarPrFinEscudos) & _
             ", FormatoPMCEuro = " & CVTextoSQL(mvarPRFinEuros) & _
             ", FormatoPMCOutras = " & CVTextoSQL(mvarPrFinOutras) & _
             ", FormatoVendasEsc = " & CVTextoSQL(mvarVendasEscudos) & _
             ", FormatoVendasEuro = " & CVTextoSQL(mvarVendasEuros) & _
             ", FormatoVendasOutras = " & CVTextoSQL(mvarVendasOutras) & _
             ", AutoEncCliente = " & ConverteNumeroSQL(AutoEncCli) & _
             ", AutoEncFornecedor = " & ConverteNumeroSQL(AutoEncForn) & _
             ", CalcIvaFinal = " & ConverteNumeroSQL(CalcIva) & _
             ", TemArmazens = " & ConverteNumeroSQL(TemArm)

      ' Only the GestaoComercial and Assistencia applications write the credit, stock, accounting
      ' link, commission, margin and descriptive-label columns. Other applications leave those
      ' columns as they were.
      If CfgLic.AppID = Cyraren_AppID.GestaoComercial Or CfgLic.AppID = Cyraren_AppID.Assistencia Then
        sSQL = sSQL & _
             ", IncIvaPvp = " & ConverteNumeroSQL(mvarIncIvaPvp) & _
             ", IncIvaPvp1 = " & ConverteNumeroSQL(mvarIncIvaPvp1) & _
             ", IncIvaPvp2 = " & ConverteNumeroSQL(mvarIncIvaPvp2) & _
             ", IncIvaPvp3 = " & ConverteNumeroSQL(mvarIncIvaPvp3) & _
             ", LimiteCredito = " & ConverteNumeroSQL(mvarLimiteCredito) & _
             ", NDiasCredito = " & ConverteNumeroSQL(mvarMaxDiasCredito) & _
             ", ExistNegativa = " & ConverteNumeroSQL(ExistNeg) & _
             ", GestaoStock = " & ConverteNumeroSQL(GestStock) & _
             ", UsaLimiteCredito = " & ConverteNumeroSQL(LimCredito) & _
             ", Obs1 = " & CVTextoSQL(mvarTextoArea & " ") & _
             ", Obs2 = " & CVTextoSQL(mvarTextoVolume & " ") & _
             ", FlagConf1 = " & ConverteNumeroSQL(RefForn) & _
             ", CtrPrint = " & ConverteNumeroSQL(CtrImp) & _
             ", DirFiles = " & CVTextoSQL(mvarDirFiles) & _
             ", DirImagens = " & CVTextoSQL(mvarDirImagens) & _
             ", TpLigCTB = " & mvarTipoLigacao & _
             ", LigacaoCTB = " & CVTextoSQL(mvarLigacaoCTB) & _
             ", FileLogo = " & CVTextoSQL(mvarFileLogo) & _
             ", ChaveLogo = " & CVTextoSQL(mvarChaveLogo)


        ' ReservasData, PeriodoDias and the two control values are concatenated
        ' without a conversion helper, so they rely on their default string form. Registo and
        ' ControloUser record the save date and CodigoUser.
        sSQL = sSQL & _
         ", ReservasData = " & ReservaData & _
         ", FlagConf2 = " & ConverteNumeroSQL(mvarComissoes) & _
         ", FlagConf3 = " & ConverteNumeroSQL(mvarDiasComissoes) & _
         ", PeriodoDias = " & mvarPeriodoDias & _
         ", Registo = " & CVDataTextoSQL(Today) & _
         ", ControloUser = " & CVTextoSQL(CodigoUser) & _
         ", ControloData = " & CVTextoSQL(mvarPmcData) & _
         ", MargemMinima = " & ConverteNumeroSQL(mvarMargemMinima) & _
         ", CtrPVPMinimo = " & mvarControlaPVPMin & _
         ", CtrMargemMinima = " & mvarControlaMargMin

        ' Entity, supplier and product labels pass a width of 20 to CVTextoLeftSQL; document and
        ' current-account labels below pass 50.
        sSQL = sSQL & _
          ", DescObs1Ent = " & CVTextoLeftSQL(mvarOBSCli(1), 20) & _
          ", DescObs2Ent = " & CVTextoLeftSQL(mvarOBSCli(2), 20) & _
          ", DescObs3Ent = " & CVTextoLeftSQL(mvarOBSCli(3), 20) & _
          ", DescSt1Ent = " & CVTextoLeftSQL(mvarStCli(1), 20) & _
          ", DescSt2Ent = " & CVTextoLeftSQL(mvarStCli(2), 20) & _
          ", DescSt3Ent = " & CVTextoLeftSQL(mvarStCli(3), 20) & _
          ", DescSt4Ent = " & CVTextoLeftSQL(mvarStCli(4), 20) & _
          ", DescSt5Ent = " & CVTextoLeftSQL(mvarStCli(5), 20) & _
          ", DescObs1For = " & CVTextoLeftSQL(mvarOBSFor(1), 20) & _
          ", DescObs2For = " & CVTextoLeftSQL(mvarOBSFor(2), 20) & _
          ", DescObs3For = " & CVTextoLeftSQL(mvarOBSFor(3), 20) & _
          ", DescSt1For = " & CVTextoLeftSQL(mvarStFor(1), 20) & _
          ", DescSt2For = " & CVTextoLeftSQL(mvarStFor(2), 20) & _
          ", DescSt3For = " & CVTextoLeftSQL(mvarStFor(3), 20) & _
          ", DescSt4For = " & CVTextoLeftSQL(mvarStFor(4), 20) & _
          ", DescSt5For = " & CVTextoLeftSQL(mvarStFor(5), 20) & _
          ", DescSt1Prod = " & CVTextoLeftSQL(mvarStProd(1), 20) & _
          ", DescSt2Prod = " & CVTextoLeftSQL(mvarStProd(2), 20) & _
          ", TextObs4 =" & CVTextoLeftSQL(mvarOBSProd(4), 20)

        sSQL = sSQL & _
          ", DescSt1Doc = " & CVTextoLeftSQL(mvarDocSt(1), 50) & _
          ", DescSt2Doc = " & CVTextoLeftSQL(mvarDocSt(2), 50) & _
          ", DescSt3Doc = " & CVTextoLeftSQL(mvarDocSt(3), 50) & _
          ", DescSt1CC = " & CVTextoLeftSQL(mvarStCC(1), 50) & _
          ", DescSt2CC = " & CVTextoLeftSQL(mvarStCC(2), 50) & _
          ", DescSt3CC = " & CVTextoLeftSQL(mvarStCC(3), 50) & _
          ", UsaLetraCliente = " & LetraCliente

      End If

      ' On success Resultado becomes True even though the loop may still run the INSERT. The final
      ' UPDATE pass sets it again.
      Try

        With SaveDB
          .CommandType = CommandType.Text
          .CommandText = sSQL
          Linhas = .ExecuteNonQuery()
          Ok = True
          Resultado = True
        End With
      Catch Sqlx As SqlException
        Linhas = 0
        Ok = False
        Resultado = False
        mvarErro = -2
        mvarMensagem = "Erro ao gravar linha de configuração" & Sqlx.Message
      End Try

      ' Zero affected rows with no error means ConfigBase has no row at all. Inserting IdConf = 1
      ' lets the next pass and LoadConfig find it.
      If Linhas = 0 And Ok Then
        sSQL = "INSERT INTO ConfigBase ( IdConf ) VALUES (1) "
        Try
          With SaveDB
            .CommandType = CommandType.Text
            .CommandText = sSQL
            Linhas = .ExecuteNonQuery()
            Ok = True
          End With
        Catch Sqlx As SqlException
          Resultado = False
          Ok = False
          mvarMensagem = "Erro a inserir linha no ConfigBase: " & Sqlx.Message
        End Try
      Else
        ' Reached after an UPDATE that changed at least one row or after a failed UPDATE. Either
        ' way the loop stops.
        Ok = False
      End If

    End While

    ' ConfigParam and ConfigBIG are rewritten only after ConfigBase succeeded, and ConfigBIG only
    ' after ConfigParam. SaveConfig never creates these tables; only LoadConfig does when they are
    ' missing, so on a new database LoadConfig must run first or the DELETE fails and everything
    ' rolls back.
    If Resultado Then
      Resultado = Me.EscreveCamposAddicionais(ConnConf, T1, CodigoUser)
      If Resultado Then
        Resultado = Me.EscreveCamposBIG(ConnConf, T1, CodigoUser)
      End If
    End If

    ' Commit or rollback covers all three tables together, so a failure in ConfigBIG also undoes
    ' the ConfigBase UPDATE and the ConfigParam rewrite.
    If Resultado Then
      T1.Commit()
    Else
      T1.Rollback()
    End If


    ConnConf.Close()

    Return Resultado
  End Function

  ''' <summary>
  ''' Writes only PmcData, on a connection the caller owns and has opened. No transaction is
  ''' attached, and every ConfigBase row is updated because there is no WHERE clause.
  ''' </summary>
  Public Function SaveDataPMC(ByVal oConn As SqlConnection) As Boolean
    'Escreve a data dos stocks na configuração de base de dados
    Dim Resultado As Boolean = True
    Dim CmdConf As SqlCommand
    Dim SQLX As String

    CmdConf = oConn.CreateCommand
    Try
      With CmdConf
        .Connection = oConn
        .CommandType = CommandType.Text
        ' PmcData is sent as text, so ControloData receives exactly what LoadConfig will read
        ' back, for example "1900-01-01".
        SQLX = "UPDATE ConfigBase SET ControloData = " & CVTextoSQL(mvarPmcData)
        .CommandText = SQLX
        .ExecuteNonQuery()
      End With
    Catch ex As Exception
      mvarErro = -2
      mvarMensagem = "Erro ao actualizar Data PMC:" & ex.Message
      Resultado = False
    End Try
    Return Resultado

  End Function

  ''' <summary>
  ''' Restores the defaults that do not depend on ConfigBase and also resets the document-management
  ''' settings. LoadConfig calls it first; a caller may call it alone to discard loaded values.
  ''' </summary>
  Public Sub Inicializar()

    mvarQuantidadeFormato = "#,##0.000"
    ' This is the unit-price format that PrecoFormato exposes. LoadConfig replaces it with
    ' "#,##0.0" when a ConfigBase row exists.
    mvarPrecoFormato = "#,##0"

    '*** Configurações ***
    mvarErro = -1

    ' ExportNum and ExportTipo are reset here and again in LoadCamposAdicionais, so a missing
    ' EXPNUM key leaves 0.
    mvarExportNum = 0
    mvarExportTipo = 0
    mvarIvaDefault = 19
    mvarTextoAssociado = "Qt.Associada"
    mvarMapaCarga = 0

    mvarLotesNome = "Lotes/Edições"
    mvarLotesUsa = False

    ' StProd(5) is not covered, and OBSProd labels become " Obs 1" to " Obs 4", with the number
    ' appended to a leading space.
    For i As Short = 1 To 4
      mvarStProd(i) = "N/D"
    Next
    For i As Short = 1 To 4
      mvarOBSProd(i) = " Obs " & i
    Next

    mvarPainelAss = False
    mvarTimerAss = True
    mvarTimerAssValor = 2

    mvarPainelInfo(0) = "Pedidos em Aberto"
    mvarPainelInfo(1) = "Avisos em Atraso"
    mvarPainelInfo(2) = "Por Resolver"
    mvarPainelInfo(3) = "Por Entregar"


    ' Defaults mean batch-to-invoice and invoice-to-reservation are authorised while the other two
    ' steps are not, as AutorizaProc reports.
    mvarProcDoc(0) = 1
    mvarProcDoc(1) = 1
    mvarProcDoc(2) = 0
    mvarProcDoc(3) = 0

    mvarGerirDoc = False
    mvarBDGDoc = ""

    ' Resets the shared document settings too, so values from an earlier load never survive a
    ' reload that skips the document database.
    Me.m_CfgGdoc.Inicializar()

    mvarSinalizacao = ""
  End Sub

  ''' <summary>
  ''' Hands out the next map number by reading NumMapa from ConfigBase row 1, adding one and writing
  ''' it back on the caller's connection. Returns the new number, or 0 with the error code at -2 on
  ''' a SqlException; other exceptions reach the caller.
  ''' </summary>
  Public Function NumSeqMapa(ByVal oConn As SqlConnection) As Integer
    Dim CmdConf As SqlCommand
    Dim Leitor As SqlDataReader
    Dim SQLX As String
    Dim LastMapa As Integer
    Dim NewMapa As Integer
    Dim TrMapa As SqlTransaction = Nothing
    NewMapa = 0
    mvarErro = 0
    CmdConf = oConn.CreateCommand

    Try
      TrMapa = oConn.BeginTransaction
      With CmdConf
        .Connection = oConn
        .Transaction = TrMapa
        .CommandType = CommandType.Text
        SQLX = "SELECT NumMapa FROM ConfigBase WITH (UPDLOCK, HOLDLOCK) WHERE IdConf = 1"

        .CommandText = SQLX
        Leitor = .ExecuteReader

        If Leitor.Read Then
          ' NumMapa is read as text, so the column must be a string type. "41" gives 41, and a
          ' blank value gives 0.
          LastMapa = Val("" & Leitor.GetString(Leitor.GetOrdinal("NumMapa")))
        End If

        Leitor.Close()

        ' If row 1 is missing, LastMapa stays 0 and the method returns 1, while the UPDATE below
        ' changes nothing.
        NewMapa = LastMapa + 1

        ' Continuing the example, the UPDATE writes 42, and 42 is what the caller receives.
        SQLX = "UPDATE Configbase SET NumMapa = " & NewMapa & " WHERE IdConf = 1 "

        .Connection = oConn
        .CommandType = CommandType.Text
        .CommandText = SQLX
        .ExecuteNonQuery()
      End With
      TrMapa.Commit()
    Catch Sx As SqlException
      mvarErro = -2
      mvarMensagem = "Falha a obter dados nº do mapa:" & Sx.Message
      NewMapa = 0
    Finally
      If TrMapa IsNot Nothing AndAlso TrMapa.Connection IsNot Nothing Then
        Try
          TrMapa.Rollback()
        Catch
        End Try
      End If
    End Try

    Return NewMapa
  End Function

  ''' <summary>
  ''' Reads the key/value table ConfigParam and then the long-value table ConfigBIG into properties.
  ''' A missing table is created instead of read. Returns False on the first failure with Mensagem
  ''' set.
  ''' </summary>
  Private Function LoadCamposAdicionais(ByVal oConn As SqlConnection) As Boolean
    Dim LoadOk As Boolean = True
    Dim Idx As Short

    ' When ConfigParam lacks the FieldCFG column, the table is created and the method returns at
    ' once. ConfigBIG is also created there when missing, but neither table is read until the next
    ' load.
    If Not CampoExistetabela("FieldCFG", "ConfigParam", oConn) Then
      LoadOk = CriarTabelaConfigParam(oConn)
      If LoadOk AndAlso Not CampoExistetabela("FieldCFG", "ConfigBig", oConn) Then LoadOk = CriarTabelaConfigBig(oConn)
      Return LoadOk
    End If


    ' Only these settings are reset before reading. The rest keep the Inicializar or constructor
    ' values unless a matching key appears.
    InfoNew = False
    Marca = ""
    Gama(0) = ""
    Gama(1) = ""
    Gama(2) = ""
    Gama(3) = ""
    Gama(4) = ""
    Gama(5) = ""
    Tecnicos(0) = ""
    Tecnicos(1) = ""
    ExportNum = 0
    ExportTipo = 0
    DocDt(1) = " Data 1"
    DocDt(2) = " Data 2"
    DocObs(1) = " Obs 1"
    DocObs(2) = " Obs 2"
    DocObs(3) = " Obs 3"

    Dim ConfSQL As SqlCommand
    Dim Leitor As SqlDataReader
    Dim Cfg As String
    Dim Vlr As String

    ConfSQL = oConn.CreateCommand
    Try
      With ConfSQL
        .Connection = oConn
        .CommandType = CommandType.Text
        .CommandTimeout = oConn.ConnectionTimeout
        .CommandText = "SELECT * FROM ConfigParam"
        Leitor = .ExecuteReader
        While Leitor.Read
          ' Keys are trimmed and upper-cased before matching, so "gama1 " selects GAMA1. Values
          ' are trimmed on both sides.
          Cfg = UCase(Trim("" & Leitor.GetString(Leitor.GetOrdinal("FieldCFG"))))
          Vlr = Trim("" & Leitor.GetString(Leitor.GetOrdinal("ValueCFG")))
          With Me
            ' Keys with no Case here are skipped silently. A duplicate key cannot occur, since
            ' FieldCFG is the primary key.
            Select Case Cfg
              Case "INFONEW" : .InfoNew = Val(Vlr) = 1
              Case "MARCA" : .Marca = Vlr
              ' GAMA1 to GAMA6 land in Gama(0) to Gama(5), one below their key number.
              Case "GAMA1" : .Gama(0) = Vlr
              Case "GAMA2" : .Gama(1) = Vlr
              Case "GAMA3" : .Gama(2) = Vlr
              Case "GAMA4" : .Gama(3) = Vlr
              Case "GAMA5" : .Gama(4) = Vlr
              Case "GAMA6" : .Gama(5) = Vlr
              Case "SERTEC1" : .Tecnicos(0) = Vlr
              Case "SERTEC2" : .Tecnicos(1) = Vlr
              Case "SINAL" : .Sinalizacao = Vlr
              Case "EXPNUM" : .ExportNum = Val("" & Vlr)
              Case "EXPTIPO" : .ExportTipo = Val("" & Vlr)
              Case "IMPEXP" : .ImportExport = Val("" & Vlr)
              Case "IVA" : .IvaDefault = ValSql(Vlr)
              Case "DEPTRF" : .DepTrf = ValSql(Vlr)
              Case "QTASS" : .TextoAssociado = Vlr
              Case "ST3PRD" : .StProd(3) = Vlr
              Case "ST4PRD" : .StProd(4) = Vlr
              Case "CARGA" : .MapaCarga = Val("" & Vlr)
              Case "BARTAM" : .CodBarraDig = Val("" & Vlr)
              Case "BARAUTO" : .CodBarraAuto = Val("" & Vlr) = 1
              Case "VERSAO" : .UltimaVersao = Trim("" & Vlr)
              Case "LT" : .LotesUsa = Val("" & Vlr) = 1
              Case "LTNOME" : .LotesNome = Trim("" & Vlr)
              Case "LTDEVS" : .LotesDevSem = Val("" & Vlr) = 1
              Case "PR_S_QT" : .DocOutQt = Trim("" & Vlr)
              Case "PR_S_VAL" : .DocOutVal = Trim("" & Vlr)
              Case "PR_E_QT" : .DocInQt = Trim("" & Vlr)
              Case "PR_E_VAL" : .DocInVal = Trim("" & Vlr)
              Case "LOTE_FT" : .ProcDoc(0) = Val("" & Vlr)
              Case "FT_RES" : .ProcDoc(1) = Val("" & Vlr)
              Case "RES_FT" : .ProcDoc(2) = Val("" & Vlr)
              Case "PROC_P" : .ProcDoc(3) = Val("" & Vlr)
              Case "PMC_CV" : .PmcCV = Val("" & Vlr) = 1

              Case "IE_PD_0" : .ImpExpProdutos(enCfgImpExp.enCfgImpExpBackToFront) = Val("" & Vlr) = 1
              Case "IE_PD_1" : .ImpExpProdutos(enCfgImpExp.enCfgImpExpFrontToBack) = Val("" & Vlr) = 1
              Case "IE_ME_0" : .ImpExpMesas(enCfgImpExp.enCfgImpExpBackToFront) = Val("" & Vlr) = 1
              Case "IE_ME_1" : .ImpExpMesas(enCfgImpExp.enCfgImpExpFrontToBack) = Val("" & Vlr) = 1
              Case "IE_EN_0" : .ImpExpEntidades(enCfgImpExp.enCfgImpExpBackToFront) = Val("" & Vlr) = 1
              Case "IE_EN_1" : .ImpExpEntidades(enCfgImpExp.enCfgImpExpFrontToBack) = Val("" & Vlr) = 1
              Case "IE_TE_0" : .ImpExpTesouraria(enCfgImpExp.enCfgImpExpBackToFront) = Val("" & Vlr) = 1
              Case "IE_TE_1" : .ImpExpTesouraria(enCfgImpExp.enCfgImpExpFrontToBack) = Val("" & Vlr) = 1
              Case "IE_OP_0" : .ImpExpOperacao(enCfgImpExp.enCfgImpExpBackToFront) = Val("" & Vlr) = 1
              Case "IE_OP_1" : .ImpExpOperacao(enCfgImpExp.enCfgImpExpFrontToBack) = Val("" & Vlr) = 1
              Case "IE_DOC" : .ImpExpDocumentos = Val("" & Vlr) = 1
              Case "AS_PAN" : .PainelAss = Val("" & Vlr) = 1
              Case "AS_ON" : .TimerAss = Val("" & Vlr) = 1
              Case "AS_TIME" : .TimerAssValor = Val("" & Vlr)
              Case "AS_PAN0" : .PainelInfo(0) = Trim("" & Vlr)
              Case "AS_PAN1" : .PainelInfo(1) = Trim("" & Vlr)
              Case "AS_PAN2" : .PainelInfo(2) = Trim("" & Vlr)
              Case "AS_PAN3" : .PainelInfo(3) = Trim("" & Vlr)
              Case "OB1DOC" : .DocObs(1) = Vlr
              Case "OB2DOC" : .DocObs(2) = Vlr
              Case "OB3DOC" : .DocObs(3) = Vlr
              Case "DT1DOC" : .DocDt(1) = Vlr
              Case "DT2DOC" : .DocDt(2) = Vlr
              Case "BDDOC" : .BDGDoc = Vlr
              Case "GD" : .GerirDoc = Val("" & Vlr) = 1
              Case "FL_PRD" : .FL_ProdSimples = Val("" & Vlr) = 1
              ' Goes through the property setter, which stores the raw flag; the getter still
              ' reports True whenever FL_ProdSimples is False.
              Case "OP_PRD" : .OP_ProdNormal = Val("" & Vlr) = 1
              Case "R_FT_P" : .Regra_FL = Val("" & Vlr)
              Case "D_OP_P" : .DiasProducao = Val("" & Vlr)
              Case "PL_001" : .PlanearNecess = Val("" & Vlr) = 1
              Case "PL_002" : .PlanearProd = Val("" & Vlr) = 1
              Case "PL_003" : .PlanearEnc = Val("" & Vlr) = 1
              Case "R_GP_P" : .Regra_GP = Val("" & Vlr)
              Case "R_PMC" : .Regra_PMC = Val("" & Vlr)
              Case "RT_SP" : .TempoSimples = Val("" & Vlr) = 1


            End Select
          End With
        End While
        Leitor.Close()
      End With
    Catch Sx As SqlException
      LoadOk = False
      mvarMensagem = "Erro SQL ao ler ConfigParam:" & Sx.Message
    Catch dx As DataException
      LoadOk = False
      mvarMensagem = "Erro Dados ao ler ConfigParam:" & dx.Message
    Catch ex As Exception
      LoadOk = False
      mvarMensagem = "Erro genério ao ler ConfigParam:" & ex.Message
    End Try

    If Not LoadOk Then Return LoadOk

    ' Reached only when ConfigParam already existed and was read without error.
    If Not CampoExistetabela("FieldCFG", "ConfigBig", oConn) Then
      LoadOk = CriarTabelaConfigBig(oConn)
      If Not LoadOk Then Return LoadOk
    End If

    Dim ValueCfg As String

    Try
      With ConfSQL
        .Connection = oConn
        .CommandType = CommandType.Text
        .CommandTimeout = oConn.ConnectionTimeout
        .CommandText = "SELECT * FROM ConfigBIG"
        Leitor = .ExecuteReader

        While Leitor.Read

          Cfg = UCase(Trim("" & Leitor.GetString(Leitor.GetOrdinal("FieldCFG"))))

          ' Values pass through CVReverteSQL before being stored, mirroring the CVTextoLeftSQL
          ' call with width 500 used by EscreveCamposBIG.
          ValueCfg = CVReverteSQL("" & Leitor.GetString(Leitor.GetOrdinal("ValueCFG")))

          ' Only keys starting with P are used; any other key is ignored.
          If Mid(Cfg, 1, 1) = "P" Then
            ' The digits after the P become the slot: "P003" gives Val("003") = 3 and fills slot
            ' 3. "P000" and "P011" fall outside 1 to 10 and are dropped by the ParametroBIG
            ' setter.
            Idx = Val("" & Mid(Cfg, 2))
            Me.ParametroBIG(Idx) = ValueCfg
          End If

        End While

        Leitor.Close()
      End With
    Catch Sx As SqlException
      LoadOk = False
      mvarMensagem = "Erro SQL ao ler ConfigBIG:" & Sx.Message
    Catch dx As DataException
      LoadOk = False
      mvarMensagem = "Erro dados ao ler ConfigBIG:" & dx.Message
    Catch ex As Exception
      LoadOk = False
      mvarMensagem = "Erro genério ao ler ConfigBIG:" & ex.Message
    End Try

    Return LoadOk
  End Function


  ''' <summary>
  ''' Creates the key/value table on the given connection. FieldCFG is the primary key, so each key
  ''' can be stored only once.
  ''' </summary>
  Private Function CriarTabelaConfigParam(ByVal oConn As SqlConnection) As Boolean
    Dim SqlCmd As String
    Dim Resultado As Boolean
    Dim ConfigDB As SqlCommand

    ' ValueCFG, RegistoCFG and UserCFG are limited to 20, 10 and 10 characters. A value such as a
    ' longer BDGDoc name or a user code over 10 characters makes SQL Server reject the INSERT
    ' batch in EscreveCamposAddicionais, which rolls back SaveConfig.
    SqlCmd = "CREATE TABLE ConfigParam ( " & _
             " FieldCFG nvarchar(20) PRIMARY KEY ," & _
             " ValueCFG nvarchar(20) NULL," & _
             " RegistoCFG nvarchar(10) NULL," & _
             " UserCFG nvarchar(10) NULL" & _
             " )"
    Resultado = True
    ConfigDB = oConn.CreateCommand()

    Try
      With ConfigDB
        .Connection = oConn
        .CommandType = CommandType.Text
        .CommandText = SqlCmd
        .ExecuteNonQuery()
      End With
    Catch ex As Exception
      Resultado = False
      mvarMensagem = "Erro ao criar tabela ConfigParam:" & ex.Message
    End Try

    Return Resultado

  End Function

  ''' <summary>
  ''' Same layout as ConfigParam, but with room for long values. It is created only from
  ''' LoadCamposAdicionais.
  ''' </summary>
  Private Function CriarTabelaConfigBig(ByVal oConn As SqlConnection) As Boolean
    Dim SqlCmd As String
    Dim Resultado As Boolean
    Dim ConfigDB As SqlCommand

    ' ValueCFG allows 500 characters, the width EscreveCamposBIG passes to CVTextoLeftSQL for each
    ' parameter.
    SqlCmd = "CREATE TABLE ConfigBIG  ( " & _
             " FieldCFG nvarchar(20) PRIMARY KEY ," & _
             " ValueCFG nvarchar(500) NULL," & _
             " RegistoCFG nvarchar(10) NULL," & _
             " UserCFG nvarchar(10) NULL" & _
             " )"
    Resultado = True
    ConfigDB = oConn.CreateCommand()

    Try
      With ConfigDB
        .Connection = oConn
        .CommandType = CommandType.Text
        .CommandText = SqlCmd
        .ExecuteNonQuery()
      End With
    Catch ex As Exception
      Resultado = False
      mvarMensagem = "Erro ao criar tabela ConfigParam:" & ex.Message
    End Try

    Return Resultado
  End Function


  ''' <summary>
  ''' Replaces ConfigParam completely inside the caller's transaction: every row is deleted, then
  ''' one batch of INSERT statements recreates one row per setting. If anything fails, SaveConfig
  ''' rolls back and the old rows return.
  ''' </summary>
  Private Function EscreveCamposAddicionais(ByVal oConn As SqlConnection, ByVal Trans As SqlTransaction, ByVal Codigouser As String) As Boolean
    Dim Resultado As Boolean = True
    Dim ConfSQL As SqlCommand
    Dim CmdLin As String = ""
    Dim CmdBase As String = ""
    Dim CmdPar As String = ""
    Dim CmdValor As String = ""

    ConfSQL = oConn.CreateCommand
    With ConfSQL
      .Connection = oConn
      .Transaction = Trans
      .CommandType = CommandType.Text
    End With

    Try
      ' Deleting first avoids primary-key clashes, since each key below is inserted exactly once.
      ' Adding a key twice would break the whole batch.
      ConfSQL.CommandText = "DELETE FROM ConfigParam"
      ConfSQL.ExecuteNonQuery()

    Catch Sqlx As SqlException
      mvarMensagem = "Erro ao remover linhas de ConfigParam:" & Sqlx.Message
      Return False
    End Try

    CmdBase = "INSERT INTO ConfigParam (FieldCFG, ValueCFG, RegistoCFG, UserCFG) " & _
              " VALUES ("

    ' Every row gets the same trailer, today's date and the saving user, closing the VALUES list.
    CmdPar = ", " & CVDataTextoSQL(Date.Today) & ", " & CVTextoSQL(Codigouser) & ")"

    ' Booleans are stored as "1" or "0". LoadCamposAdicionais tests Val(value) = 1, so any other
    ' text reads back as False.
    CmdLin = "'INFONEW','" & IIf(InfoNew, 1, 0).ToString & "'"
    CmdLin = CmdBase & CmdLin & CmdPar

    CmdValor = "'MARCA'," & CVTextoSQL(Marca)
    CmdLin = CmdLin & ";" & vbCr & CmdBase & CmdValor & CmdPar

    CmdValor = "'GAMA1'," & CVTextoSQL(Gama(0))
    CmdLin = CmdLin & ";" & vbCr & CmdBase & CmdValor & CmdPar

    CmdValor = "'GAMA2'," & CVTextoSQL(Gama(1))
    CmdLin = CmdLin & ";" & vbCr & CmdBase & CmdValor & CmdPar

    CmdValor = "'GAMA3'," & CVTextoSQL(Gama(2))
    CmdLin = CmdLin & ";" & vbCr & CmdBase & CmdValor & CmdPar

    CmdValor = "'GAMA4'," & CVTextoSQL(Gama(3))
    CmdLin = CmdLin & ";" & vbCr & CmdBase & CmdValor & CmdPar

    CmdValor = "'GAMA5'," & CVTextoSQL(Gama(4))
    CmdLin = CmdLin & ";" & vbCr & CmdBase & CmdValor & CmdPar

    CmdValor = "'GAMA6'," & CVTextoSQL(Gama(5))
    CmdLin = CmdLin & ";" & vbCr & CmdBase & CmdValor & CmdPar

    CmdValor = "'SERTEC1'," & CVTextoSQL(Tecnicos(0))
    CmdLin = CmdLin & ";" & vbCr & CmdBase & CmdValor & CmdPar

    CmdValor = "'SERTEC2'," & CVTextoSQL(Tecnicos(1))
    CmdLin = CmdLin & ";" & vbCr & CmdBase & CmdValor & CmdPar

    CmdValor = "'SINAL'," & CVTextoSQL(Sinalizacao)
    CmdLin = CmdLin & ";" & vbCr & CmdBase & CmdValor & CmdPar

    ' Numeric settings are handed to CVTextoSQL directly and so are stored as their text form. For
    ' example, ExportNum 12 is stored as "12", which Val reads back as 12.
    CmdValor = "'IMPEXP'," & CVTextoSQL(ImportExport)
    CmdLin = CmdLin & ";" & vbCr & CmdBase & CmdValor & CmdPar

    CmdValor = "'EXPNUM'," & CVTextoSQL(ExportNum)
    CmdLin = CmdLin & ";" & vbCr & CmdBase & CmdValor & CmdPar

    CmdValor = "'EXPTIPO'," & CVTextoSQL(ExportTipo)
    CmdLin = CmdLin & ";" & vbCr & CmdBase & CmdValor & CmdPar

    CmdValor = "'IVA'," & CVTextoSQL(ConverteNumeroSQL(IvaDefault))
    CmdLin = CmdLin & ";" & vbCr & CmdBase & CmdValor & CmdPar

    CmdValor = "'DEPTRF'," & CVTextoSQL(ConverteNumeroSQL(DepTrf))
    CmdLin = CmdLin & ";" & vbCr & CmdBase & CmdValor & CmdPar

    CmdValor = "'QTASS'," & CVTextoSQL(TextoAssociado)
    CmdLin = CmdLin & ";" & vbCr & CmdBase & CmdValor & CmdPar

    CmdValor = "'ST3PRD'," & CVTextoSQL(StProd(3))
    CmdLin = CmdLin & ";" & vbCr & CmdBase & CmdValor & CmdPar

    CmdValor = "'ST4PRD'," & CVTextoSQL(StProd(4))
    CmdLin = CmdLin & ";" & vbCr & CmdBase & CmdValor & CmdPar

    CmdValor = "'CARGA'," & CVTextoSQL(MapaCarga)
    CmdLin = CmdLin & ";" & vbCr & CmdBase & CmdValor & CmdPar

    CmdValor = "'BARAUTO'," & CVTextoSQL(IIf(CodBarraAuto, 1, 0).ToString)
    CmdLin = CmdLin & ";" & vbCr & CmdBase & CmdValor & CmdPar

    CmdValor = "'BARTAM'," & CVTextoSQL(CodBarraDig)
    CmdLin = CmdLin & ";" & vbCr & CmdBase & CmdValor & CmdPar

    CmdValor = "'VERSAO'," & CVTextoSQL(UltimaVersao)
    CmdLin = CmdLin & ";" & vbCr & CmdBase & CmdValor & CmdPar

    CmdValor = "'LT'," & CVTextoSQL(IIf(LotesUsa, 1, 0).ToString)
    CmdLin = CmdLin & ";" & vbCr & CmdBase & CmdValor & CmdPar

    CmdValor = "'LTDEVS'," & CVTextoSQL(IIf(LotesDevSem, 1, 0).ToString)
    CmdLin = CmdLin & ";" & vbCr & CmdBase & CmdValor & CmdPar

    CmdValor = "'LTNOME'," & CVTextoSQL(LotesNome)
    CmdLin = CmdLin & ";" & vbCr & CmdBase & CmdValor & CmdPar

    CmdValor = "'PR_S_QT'," & CVTextoSQL(DocOutQt)
    CmdLin = CmdLin & ";" & vbCr & CmdBase & CmdValor & CmdPar

    CmdValor = "'PR_S_VAL'," & CVTextoSQL(DocOutVal)
    CmdLin = CmdLin & ";" & vbCr & CmdBase & CmdValor & CmdPar

    CmdValor = "'PR_E_QT'," & CVTextoSQL(DocInQt)
    CmdLin = CmdLin & ";" & vbCr & CmdBase & CmdValor & CmdPar

    CmdValor = "'PR_E_VAL'," & CVTextoSQL(DocInVal)
    CmdLin = CmdLin & ";" & vbCr & CmdBase & CmdValor & CmdPar

    CmdValor = "'LOTE_FT'," & CVTextoSQL(ProcDoc(0))
    CmdLin = CmdLin & ";" & vbCr & CmdBase & CmdValor & CmdPar

    CmdValor = "'FT_RES'," & CVTextoSQL(ProcDoc(1))
    CmdLin = CmdLin & ";" & vbCr & CmdBase & CmdValor & CmdPar

    CmdValor = "'RES_FT'," & CVTextoSQL(ProcDoc(2))
    CmdLin = CmdLin & ";" & vbCr & CmdBase & CmdValor & CmdPar

    CmdValor = "'PROC_P'," & CVTextoSQL(ProcDoc(3))
    CmdLin = CmdLin & ";" & vbCr & CmdBase & CmdValor & CmdPar

    CmdValor = "'PMC_CV'," & CVTextoSQL(IIf(PmcCV, 1, 0).ToString)
    CmdLin = CmdLin & ";" & vbCr & CmdBase & CmdValor & CmdPar

    CmdValor = "'IE_PD_0'," & CVTextoSQL(IIf(Me.ImpExpProdutos(enCfgImpExp.enCfgImpExpBackToFront), 1, 0).ToString)
    CmdLin = CmdLin & ";" & vbCr & CmdBase & CmdValor & CmdPar

    CmdValor = "'IE_PD_1'," & CVTextoSQL(IIf(Me.ImpExpProdutos(enCfgImpExp.enCfgImpExpFrontToBack), 1, 0).ToString)
    CmdLin = CmdLin & ";" & vbCr & CmdBase & CmdValor & CmdPar

    CmdValor = "'IE_ME_0'," & CVTextoSQL(IIf(Me.ImpExpMesas(enCfgImpExp.enCfgImpExpBackToFront), 1, 0).ToString)
    CmdLin = CmdLin & ";" & vbCr & CmdBase & CmdValor & CmdPar

    CmdValor = "'IE_ME_1'," & CVTextoSQL(IIf(Me.ImpExpMesas(enCfgImpExp.enCfgImpExpFrontToBack), 1, 0).ToString)
    CmdLin = CmdLin & ";" & vbCr & CmdBase & CmdValor & CmdPar

    CmdValor = "'IE_EN_0'," & CVTextoSQL(IIf(Me.ImpExpEntidades(enCfgImpExp.enCfgImpExpBackToFront), 1, 0).ToString)
    CmdLin = CmdLin & ";" & vbCr & CmdBase & CmdValor & CmdPar

    CmdValor = "'IE_EN_1'," & CVTextoSQL(IIf(Me.ImpExpEntidades(enCfgImpExp.enCfgImpExpFrontToBack), 1, 0).ToString)
    CmdLin = CmdLin & ";" & vbCr & CmdBase & CmdValor & CmdPar

    CmdValor = "'IE_TE_0'," & CVTextoSQL(IIf(Me.ImpExpTesouraria(enCfgImpExp.enCfgImpExpBackToFront), 1, 0).ToString)
    CmdLin = CmdLin & ";" & vbCr & CmdBase & CmdValor & CmdPar

    CmdValor = "'IE_TE_1'," & CVTextoSQL(IIf(Me.ImpExpTesouraria(enCfgImpExp.enCfgImpExpFrontToBack), 1, 0).ToString)
    CmdLin = CmdLin & ";" & vbCr & CmdBase & CmdValor & CmdPar

    CmdValor = "'IE_OP_0'," & CVTextoSQL(IIf(Me.ImpExpOperacao(enCfgImpExp.enCfgImpExpBackToFront), 1, 0).ToString)
    CmdLin = CmdLin & ";" & vbCr & CmdBase & CmdValor & CmdPar

    CmdValor = "'IE_OP_1'," & CVTextoSQL(IIf(Me.ImpExpOperacao(enCfgImpExp.enCfgImpExpFrontToBack), 1, 0).ToString)
    CmdLin = CmdLin & ";" & vbCr & CmdBase & CmdValor & CmdPar

    CmdValor = "'IE_DOC'," & CVTextoSQL(IIf(Me.ImpExpDocumentos, 1, 0).ToString)
    CmdLin = CmdLin & ";" & vbCr & CmdBase & CmdValor & CmdPar

    CmdValor = "'AS_ON'," & CVTextoSQL(IIf(Me.TimerAss, 1, 0).ToString)
    CmdLin = CmdLin & ";" & vbCr & CmdBase & CmdValor & CmdPar

    CmdValor = "'AS_TIME'," & CVTextoSQL(Me.TimerAssValor)
    CmdLin = CmdLin & ";" & vbCr & CmdBase & CmdValor & CmdPar

    CmdValor = "'AS_PAN'," & CVTextoSQL(IIf(Me.PainelAss, 1, 0).ToString)
    CmdLin = CmdLin & ";" & vbCr & CmdBase & CmdValor & CmdPar


    CmdValor = "'AS_PAN0'," & CVTextoSQL(Me.PainelInfo(0))
    CmdLin = CmdLin & ";" & vbCr & CmdBase & CmdValor & CmdPar

    CmdValor = "'AS_PAN1'," & CVTextoSQL(Me.PainelInfo(1))
    CmdLin = CmdLin & ";" & vbCr & CmdBase & CmdValor & CmdPar

    CmdValor = "'AS_PAN2'," & CVTextoSQL(Me.PainelInfo(2))
    CmdLin = CmdLin & ";" & vbCr & CmdBase & CmdValor & CmdPar

    CmdValor = "'AS_PAN3'," & CVTextoSQL(Me.PainelInfo(3))
    CmdLin = CmdLin & ";" & vbCr & CmdBase & CmdValor & CmdPar


    CmdValor = "'DT1DOC'," & CVTextoSQL(DocDt(1))
    CmdLin = CmdLin & ";" & vbCr & CmdBase & CmdValor & CmdPar

    CmdValor = "'DT2DOC'," & CVTextoSQL(DocDt(2))
    CmdLin = CmdLin & ";" & vbCr & CmdBase & CmdValor & CmdPar

    CmdValor = "'OB1DOC'," & CVTextoSQL(DocObs(1))
    CmdLin = CmdLin & ";" & vbCr & CmdBase & CmdValor & CmdPar

    CmdValor = "'OB2DOC'," & CVTextoSQL(DocObs(2))
    CmdLin = CmdLin & ";" & vbCr & CmdBase & CmdValor & CmdPar

    CmdValor = "'OB3DOC'," & CVTextoSQL(DocObs(3))
    CmdLin = CmdLin & ";" & vbCr & CmdBase & CmdValor & CmdPar

    CmdValor = "'GD'," & CVTextoSQL(IIf(GerirDoc, 1, 0).ToString)
    CmdLin = CmdLin & ";" & vbCr & CmdBase & CmdValor & CmdPar

    ' BDDOC is written only while GerirDoc is on. Saving with GerirDoc off deletes the stored
    ' database name, and it stays empty after the next load.
    If mvarGerirDoc Then
      CmdValor = "'BDDOC'," & CVTextoSQL(BDGDoc)
      CmdLin = CmdLin & ";" & vbCr & CmdBase & CmdValor & CmdPar
    End If

    CmdValor = "'FL_PRD'," & CVTextoSQL(IIf(FL_ProdSimples, 1, 0).ToString)
    CmdLin = CmdLin & ";" & vbCr & CmdBase & CmdValor & CmdPar


    ' Saved through the OP_ProdNormal getter, so it stores 1 whenever FL_ProdSimples is False,
    ' even if the raw flag was False.
    CmdValor = "'OP_PRD'," & CVTextoSQL(IIf(OP_ProdNormal, 1, 0).ToString)
    CmdLin = CmdLin & ";" & vbCr & CmdBase & CmdValor & CmdPar

    CmdValor = "'R_FT_P'," & CVTextoSQL(Regra_FL)
    CmdLin = CmdLin & ";" & vbCr & CmdBase & CmdValor & CmdPar

    CmdValor = "'D_OP_P'," & CVTextoSQL(DiasProducao)
    CmdLin = CmdLin & ";" & vbCr & CmdBase & CmdValor & CmdPar

    CmdValor = "'PL_001'," & CVTextoSQL(IIf(PlanearNecess, 1, 0).ToString)
    CmdLin = CmdLin & ";" & vbCr & CmdBase & CmdValor & CmdPar

    CmdValor = "'PL_002'," & CVTextoSQL(IIf(PlanearProd, 1, 0).ToString)
    CmdLin = CmdLin & ";" & vbCr & CmdBase & CmdValor & CmdPar

    CmdValor = "'PL_003'," & CVTextoSQL(IIf(PlanearEnc, 1, 0).ToString)
    CmdLin = CmdLin & ";" & vbCr & CmdBase & CmdValor & CmdPar

    CmdValor = "'R_GP_P'," & CVTextoSQL(Regra_GP)
    CmdLin = CmdLin & ";" & vbCr & CmdBase & CmdValor & CmdPar

    CmdValor = "'R_PMC'," & CVTextoSQL(Regra_PMC)
    CmdLin = CmdLin & ";" & vbCr & CmdBase & CmdValor & CmdPar

    CmdValor = "'RT_SP'," & CVTextoSQL(IIf(TempoSimples, 1, 0).ToString)
    CmdLin = CmdLin & ";" & vbCr & CmdBase & CmdValor & CmdPar

    ' All statements are joined with ";" and a carriage return and sent in one ExecuteNonQuery.
    ' One bad value fails the whole batch.
    Try
      ConfSQL.CommandText = CmdLin
      ConfSQL.ExecuteNonQuery()
    Catch Sqx As SqlException
      mvarMensagem = "Erro ao escrever linhas em ConfigParam:" & Sqx.Message
      Resultado = False
    End Try

    Return Resultado

  End Function

  ''' <summary>
  ''' Advances the stored export number only if it still equals ExportNum, as a compare-and-set.
  ''' With ExportNum 7 and a stored "7", the row becomes 8 and the method returns True. If another
  ''' process already moved it to 8, no row matches and it returns False. ExportNum itself is not
  ''' changed; call GetNumExport to refresh it.
  ''' </summary>
  Public Function PutNumExport(ByVal oConn As SqlConnection) As Boolean
    Dim LinCmd As SqlCommand

    Dim Valor As String
    Dim NumUpd As Integer
    Dim NwExport As Integer
    Dim sSQL As String

    ' The expected old value is quoted as text because ValueCFG is nvarchar; the new value is
    ' concatenated without quotes and SQL Server converts it.
    Valor = CVTextoSQL(ExportNum)
    NwExport = ExportNum + 1
    ' No row changes when EXPNUM is missing from ConfigParam, so the method then returns False as
    ' well.
    sSQL = " UPDATE ConfigParam SET ValueCFG = " & NwExport & " WHERE FieldCFG = 'EXPNUM' AND ValueCFG = " & Valor


    LinCmd = oConn.CreateCommand


    Try
      With LinCmd
        .CommandTimeout = oConn.ConnectionTimeout
        .CommandText = sSQL
        .CommandType = CommandType.Text
        .Connection = oConn
        NumUpd = .ExecuteNonQuery()
      End With
    Catch Sx As SqlException
      NumUpd = 0
    End Try

    ' Only a SqlException is turned into False; other exceptions reach the caller.
    Return (NumUpd > 0)

  End Function

  ''' <summary>
  ''' Reads the current EXPNUM value from ConfigParam and caches it in ExportNum. A missing row or
  ''' any error yields 1, not 0, so the caller always gets a positive number.
  ''' </summary>
  Public Function GetNumExport(ByVal oConn As SqlConnection) As Integer
    Dim LinCmd As SqlCommand
    Dim Leitor As SqlDataReader = Nothing
    Dim NumExport As Integer
    Dim sSQL As String


    sSQL = " SELECT ValueCFG FROM ConfigParam " & _
           " WHERE FieldCFG = 'EXPNUM' "

    LinCmd = oConn.CreateCommand


    Try
      With LinCmd
        .Connection = oConn
        .CommandType = CommandType.Text
        .CommandText = sSQL
        .CommandTimeout = oConn.ConnectionTimeout
        Leitor = .ExecuteReader
      End With
      If Leitor.Read Then
        NumExport = CInt(Val("" & Leitor.GetString(Leitor.GetOrdinal("ValueCFG"))))
      Else
        ' With no EXPNUM row, 1 is returned although LoadCamposAdicionais would leave ExportNum at
        ' 0, and PutNumExport cannot advance a row that does not exist.
        NumExport = 1
      End If
    Catch Sx As SqlException
      NumExport = 1
    Catch dx As DataException
      NumExport = 1
    Catch ex As Exception
      NumExport = 1
    Finally
      If Leitor IsNot Nothing Then Leitor.Close()
    End Try

    ' The cache is updated even on the fallback path, so a following PutNumExport compares against
    ' 1.
    ExportNum = NumExport

    Return NumExport
  End Function

  ''' <summary>
  ''' Replaces ConfigBIG completely inside the caller's transaction with ten rows, P001 to P010, one
  ''' per ParametroBIG slot.
  ''' </summary>
  Private Function EscreveCamposBIG(ByVal oConn As SqlConnection, ByVal Trans As SqlTransaction, ByVal CodigoUser As String) As Boolean
    Dim Resultado As Boolean = True
    Dim ConfSQL As SqlCommand
    Dim CmdLin As String = ""
    Dim CmdBase As String = ""
    Dim CmdPar As String = ""
    Dim CmdValor As String = ""

    ConfSQL = oConn.CreateCommand
    With ConfSQL
      .Connection = oConn
      .Transaction = Trans
      .CommandType = CommandType.Text
    End With

    Try
      ' Clears all rows first so the ten inserts below cannot collide on the FieldCFG primary key.
      ConfSQL.CommandText = "DELETE FROM ConfigBIG"
      ConfSQL.ExecuteNonQuery()

    Catch Sqlx As SqlException
      mvarMensagem = "Erro ao remover linhas de ConfigBIG:" & Sqlx.Message
      Return False
    End Try

    CmdBase = "INSERT INTO ConfigBIG (FieldCFG, ValueCFG, RegistoCFG, UserCFG) " & _
              " VALUES ("

    CmdPar = ", " & CVDataTextoSQL(Date.Today) & ", " & CVTextoSQL(CodigoUser) & ")"

    ' Keys are zero-padded to three digits. LoadCamposAdicionais reads them back with Val, so
    ' "P001" returns to slot 1.
    CmdValor = "'P001', " & CVTextoLeftSQL(Me.ParametroBIG(1), 500)
    CmdLin = CmdBase & CmdValor & CmdPar

    CmdValor = "'P002', " & CVTextoLeftSQL(Me.ParametroBIG(2), 500)
    CmdLin = CmdLin & ";" & vbCr & CmdBase & CmdValor & CmdPar

    CmdValor = "'P003', " & CVTextoLeftSQL(Me.ParametroBIG(3), 500)
    CmdLin = CmdLin & ";" & vbCr & CmdBase & CmdValor & CmdPar

    CmdValor = "'P004', " & CVTextoLeftSQL(Me.ParametroBIG(4), 500)
    CmdLin = CmdLin & ";" & vbCr & CmdBase & CmdValor & CmdPar

    CmdValor = "'P005', " & CVTextoLeftSQL(Me.ParametroBIG(5), 500)
    CmdLin = CmdLin & ";" & vbCr & CmdBase & CmdValor & CmdPar

    CmdValor = "'P006', " & CVTextoLeftSQL(Me.ParametroBIG(6), 500)
    CmdLin = CmdLin & ";" & vbCr & CmdBase & CmdValor & CmdPar

    CmdValor = "'P007', " & CVTextoLeftSQL(Me.ParametroBIG(7), 500)
    CmdLin = CmdLin & ";" & vbCr & CmdBase & CmdValor & CmdPar

    CmdValor = "'P008', " & CVTextoLeftSQL(Me.ParametroBIG(8), 500)
    CmdLin = CmdLin & ";" & vbCr & CmdBase & CmdValor & CmdPar

    CmdValor = "'P009', " & CVTextoLeftSQL(Me.ParametroBIG(9), 500)
    CmdLin = CmdLin & ";" & vbCr & CmdBase & CmdValor & CmdPar

    CmdValor = "'P010', " & CVTextoLeftSQL(Me.ParametroBIG(10), 500)
    CmdLin = CmdLin & ";" & vbCr & CmdBase & CmdValor & CmdPar

    ' Sends the ten INSERT statements as one batch. Any error leaves Resultado False, and
    ' SaveConfig then rolls back everything.
    Try
      ConfSQL.CommandText = CmdLin
      ConfSQL.ExecuteNonQuery()
    Catch Sqx As SqlException
      mvarMensagem = "Erro ao escrever linhas em ConfigBIG:" & Sqx.Message
      Resultado = False
    End Try

    Return Resultado

  End Function

End Class
End Namespace
