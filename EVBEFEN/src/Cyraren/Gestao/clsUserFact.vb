' Represents a user session: it validates a login against the USERS table, decodes the user's
' level into a supervisor flag and two further flags, and answers permission queries. Those
' answers combine the user's own flags with restrictions from the licence. Connect is the entry
' point; it decrypts the stored password and level, compares them, then applies an access check
' chosen by the licence's application. ConnectarGDoc runs after Codigo is set and loads a second
' permission set into the clsUserGDoc helper for document management. GuardaValores and
' ReporValores snapshot and restore the whole state, and GetMensagemErro turns the code left in
' Erro into text.
Option Strict On
Option Explicit On
Imports System.Data.SqlClient
Imports EVBEFEN.Cyraren.Rotinas
Namespace Cyraren.Gestao
''' <summary>
''' Extends ClsUser, whose Codigo, Nome, Supervisor, Segunda, Terceira, Propriedades, margins and
''' default indexed property hold the state that the members here read and write.
''' </summary>
Public Class clsUserFact
     Inherits Classes.ClsUser

    ''' <summary>
    ''' Separate user object for the document-management permissions; Iniciar replaces it with a new
    ''' instance, so anything ConnectarGDoc loaded is lost on LogOff or re-initialisation.
    ''' </summary>
    Dim m_UsrGDoc As GDocumental.clsUserGDoc
    ''' <summary>
    ''' Permission numbers that StatusProp looks up by integer value. Values are not in declaration
    ''' order and 370 and 371 each appear twice, so the number, not the name, identifies a
    ''' permission.
    ''' </summary>
    Public Enum PermissoesUser As Integer

#Region "Acessos/Niveis"
        auserGERAL = 1
        auserGERAL_ALTSENHA = 2
        auserGERAL_MUDAUSER = 3
        auserGERAL_MUDADATA = 4
        auserGERAL_IMPRESSAO = 5
        auserGERAL_CONF = 6
        auserGERAL_CONF_TIPODOC = 7
        auserGERAL_CONF_LISTACONFDOC = 8
        auserGERAL_CONF_PERIODOS = 9
        auserGERAL_CONF_REGMODDOC = 10
        auserGERAL_CONF_EDITORDOC = 11
        auserGERAL_CONF_LANCTES = 12
        auserGERAL_CONF_LISTPERS = 13
        auserGERAL_CONF_USERS = 14
        auserGERAL_CONF_POSTO = 302
        auserGERAL_CONF_APLICACAO = 15
        auserGERAL_CONF_EMAIL = 398
        auserGERAL_RESTRITO = 299 ' Uso Interno, apenas para atribuer permissões
        auserGERAL_OPESPEC = 16
        auserGERAL_OPESPEC_INTCTB = 17
        auserGERAL_OPESPEC_INTERVRECAL = 18
        auserGERAL_OPESPEC_RECTES = 19
        auserGERAL_OPESPEC_USASQL = 20
        auserGERAL_OPESPEC_COMDCONTAPLI = 21 ' Bloqueia a criação de novos planos de contas
        auserGERAL_OPESPEC_ACTVERSAO = 22
        auserGERAL_OPESPEC_IMPTAB = 268
        auserGERAL_OPESPEC_EXPTAB = 269
        auserGERAL_MANUTBASEDADOS = 23
        auserGERAL_MUDA_DATA = 266
        auserGERAL_MUDA_ARMAZEM = 267
        auserTAB = 24
        auserTAB_CONTACTOS = 25
        auserTAB_CONTACTOS_CONSULTAR = 26
        auserTAB_CONTACTOS_NOVO = 27
        auserTAB_CONTACTOS_MODIFICAR = 28
        auserTAB_CONTACTOS_ELIMINAR = 29
        auserTAB_MATRIZDESC = 30
        auserTAB_MATRIZDESC_CONSULTAR = 31
        auserTAB_MATRIZDESC_NOVO = 32
        auserTAB_MATRIZDESC_MODIFICAR = 33
        auserTAB_MATRIZDESC_ELIMINAR = 34
        auserTAB_MATRIZCOMI = 35
        auserTAB_MATRIZCOMI_CONSULTAR = 36
        auserTAB_MATRIZCOMI_NOVO = 37
        auserTAB_MATRIZCOMI_MODIFICAR = 38
        auserTAB_MATRIZCOMI_ELIMINAR = 39
        auserTAB_CONDPAG = 40
        auserTAB_CONDPAG_CONSULTAR = 41
        auserTAB_CONDPAG_NOVO = 42
        auserTAB_CONDPAG_MODIFICAR = 43
        auserTAB_CONDPAG_ELIMINAR = 44
        auserTAB_TAXAIVA = 45
        auserTAB_TAXAIVA_CONSULTAR = 46
        auserTAB_TAXAIVA_NOVO = 47
        auserTAB_TAXAIVA_MODIFICAR = 48
        auserTAB_TAXAIVA_ELIMINAR = 49
        auserTAB_MOEDAS = 50
        auserTAB_MOEDAS_CONSULTAR = 51
        auserTAB_MOEDAS_NOVO = 52
        auserTAB_MOEDAS_MODIFICAR = 53
        auserTAB_MOEDAS_ELIMINAR = 54
        auserTAB_CLASSMOVCC = 55
        auserTAB_CLASSMOVCC_CONSULTAR = 56
        auserTAB_CLASSMOVCC_NOVO = 57
        auserTAB_CLASSMOVCC_MODIFICAR = 58
        auserTAB_CLASSMOVCC_ELIMINAR = 59
        auserTAB_CLASSEPROD = 60
        auserTAB_CLASSEPROD_CONSULTAR = 61
        auserTAB_CLASSEPROD_NOVO = 62
        auserTAB_CLASSEPROD_MODIFICAR = 63
        auserTAB_CLASSEPROD_ELIMINAR = 64
        auserTAB_FAMPROD = 65
        auserTAB_FAMPROD_CONSULTAR = 66
        auserTAB_FAMPROD_NOVO = 67
        auserTAB_FAMPROD_MODIFICAR = 68
        auserTAB_FAMPROD_ELIMINAR = 69
        auserTAB_CLASSEENT = 70
        auserTAB_CLASSEENT_CONSULTAR = 71
        auserTAB_CLASSEENT_NOVO = 72
        auserTAB_CLASSEENT_MODIFICAR = 73
        auserTAB_CLASSEENT_ELIMINAR = 74
        auserTAB_TIPOMOVTES = 75
        auserTAB_TIPOMOVTES_CONSULTAR = 76
        auserTAB_TIPOMOVTES_NOVO = 77
        auserTAB_TIPOMOVTES_MODIFICAR = 78
        auserTAB_TIPOMOVTES_ELIMINAR = 79
        auserTAB_TIPOCONTABANCO = 80
        auserTAB_TIPOCONTABANCO_CONSULTAR = 81
        auserTAB_TIPOCONTABANCO_NOVO = 82
        auserTAB_TIPOCONTABANCO_MODIFICAR = 83
        auserTAB_TIPOCONTABANCO_ELIMINAR = 84
        auserTAB_CATEGTES = 85
        auserTAB_CATEGTES_CONSULTAR = 86
        auserTAB_CATEGTES_NOVO = 87
        auserTAB_CATEGTES_MODIFICAR = 88
        auserTAB_CATEGTES_ELIMINAR = 89
        auserTAB_CENTROCUSTO = 90
        auserTAB_CENTROCUSTO_CONSULTAR = 91
        auserTAB_CENTROCUSTO_NOVO = 92
        auserTAB_CENTROCUSTO_MODIFICAR = 93
        auserTAB_CENTROCUSTO_ELIMINAR = 94
        auserTAB_ZONAGEO = 95
        auserTAB_ZONAGEO_CONSULTAR = 96
        auserTAB_ZONAGEO_NOVO = 97
        auserTAB_ZONAGEO_MODIFICAR = 98
        auserTAB_ZONAGEO_ELIMINAR = 99
        auserTAB_PAISES = 100
        auserTAB_PAISES_CONSULTAR = 101
        auserTAB_PAISES_NOVO = 102
        auserTAB_PAISES_MODIFICAR = 103
        auserTAB_PAISES_ELIMINAR = 104
        auserTAB_BANCOS = 105
        auserTAB_BANCOS_CONSULTAR = 106
        auserTAB_BANCOS_NOVO = 107
        auserTAB_BANCOS_MODIFICAR = 108
        auserTAB_BANCOS_ELIMINAR = 109
        auserTAB_LIST = 110
        auserTAB_LIST_CONDPAG = 111
        auserTAB_LIST_TAXAIVA = 112
        auserTAB_LIST_PAISES = 113
        auserTAB_LIST_BANCOS = 114
        auserTAB_LIST_FAMILIAS = 115
        ''' <summary>
        ''' Later additions take numbers above the earlier blocks, so a section's values are not
        ''' contiguous; auserTAB_GRPREF is 284 while the TAB entries around it are below 116.
        ''' </summary>
        auserTAB_GRPREF = 284
        auserTAB_GRPREF_CONSULTAR = 285
        auserTAB_GRPREF_NOVO = 286
        auserTAB_GRPREF_MODIFICAR = 287
        auserTAB_GRPREF_ELIMINAR = 288
        auserTAB_MERCADO = 289
        auserTAB_MERCADO_CONSULTAR = 290
        auserTAB_MERCADO_NOVO = 291
        auserTAB_MERCADO_MODIFICAR = 292
        auserTAB_MERCADO_ELIMINAR = 293
        auserTAB_DESC_ESP = 307
        auserTAB_DESC_ESP_CONSULTAR = 308
        auserTAB_DESC_ESP_NOVO = 309
        auserTAB_DESC_ESP_MODIFICAR = 310
        auserTAB_DESC_ESP_ELIMINAR = 311
        auserPROD = 116
        auserPROD_FICHA = 118
        auserPROD_FICHA_ALTERAPRECOS = 119
        auserPROD_FICHA_NOVO = 120
        auserPROD_FICHA_MODIFICAR = 121
        auserPROD_FICHA_ELIMINAR = 122
        auserPROD_FICHA_FINANCEIROS = 262
        auserPROD_FICHA_FORNECEDORES = 304
        auserPROD_FICHA_DESCONTOS = 305
        auserPROD_ARM = 123
        auserPROD_ARM_FICHA = 124
        auserPROD_ARM_FICHA_CONSULTAR = 125
        auserPROD_ARM_FICHA_NOVO = 126
        auserPROD_ARM_FICHA_MODIFICAR = 127 ' Inventarios, Entradas/Saidas/Diversas, Transfs
        auserPROD_ARM_FICHA_ELIMINAR = 128
        auserPROD_ARM_PRODARM = 129
        auserPROD_ARM_PRODARM_CONSULTAR = 130
        auserPROD_ARM_PRODARM_NOVO = 131
        auserPROD_ARM_PRODARM_MODIFICAR = 132
        auserPROD_ARM_PRODARM_ELIMINAR = 133
        auserPROD_ARM_TRANSF = 134
        auserPROD_ARM_TRANSF_ABERTO = 135
        auserPROD_ARM_TRANSF_NOVO = 136
        auserPROD_ARM_TRANSF_MODIFICAR = 137
        auserPROD_ARM_TRANSF_ELIMINAR = 138
        auserPROD_ARM_DOCSTRANSF = 139
        auserPROD_MOVINT = 140
        auserPROD_MOVINT_CONSULTAR = 141
        auserPROD_MOVINT_NOVO = 142
        auserPROD_MOVINT_MODIFICAR = 143
        auserPROD_MOVINT_ELIMINAR = 144
        auserPROD_MOVINT_ABERTO = 265
        auserPROD_ENTINTERNA = 145
        auserPROD_ENTINTERNA_CONSULTAR = 146
        auserPROD_ENTINTERNA_NOVO = 147
        auserPROD_ENTINTERNA_MODIFICAR = 148
        auserPROD_ENTINTERNA_ELIMINAR = 149
        auserPROD_PESSOAL = 295
        auserPROD_LISTADOCS = 150
        auserPROD_DIARIOMOV = 151
        auserPROD_EXTRACTO = 152
        auserPROD_PEDIDOS = 153
        auserPROD_ANALISESTOCK = 159
        auserCLI = 160
        auserCLI_FICHA = 161
        auserCLI_FICHA_CONSULTAR = 162
        auserCLI_FICHA_NOVO = 163
        auserCLI_FICHA_MODIFICAR = 164
        auserCLI_FICHA_ELIMINAR = 165
        auserCLI_FICHA_FINANCEIRA = 263
        auserCLI_FICHA_CREDITO = 264
        auserCLI_VEND = 166
        auserCLI_VEND_FICHA = 167
        auserCLI_VEND_FICHA_CONSULTAR = 168
        auserCLI_VEND_FICHA_NOVO = 169
        auserCLI_VEND_FICHA_MODIFICAR = 170
        auserCLI_VEND_FICHA_ELIMINAR = 171
        auserCLI_VEND_ETIQauserCLI = 172
        auserCLI_VEND_ETIQVEND = 173
        auserCLI_VEND_PROCCOMI = 174
        auserCLI_DOCSFACT = 175
        auserCLI_DOCSFACT_CONSULTAR = 176
        auserCLI_DOCSFACT_NOVO = 177
        auserCLI_DOCSFACT_MODIFICAR = 178
        auserCLI_DOCSFACT_ELIMINAR = 179
        auserCLI_DOCSFACT_ALTERAPRECOS = 300
        auserCLI_DOCSFACT_IGNORA_MMIN = 301
        auserCLI_DOCSFACT_ABERTO = 241
        auserCLI_LISTDOCS = 180
        auserCLI_MOVCC = 181
        auserCLI_MOVCC_ANULA_LIQ = 182
        auserCLI_MOVCC_NEW = 183
        auserCLI_MOVCC_ALTERAR = 184
        auserCLI_MOVCC_REMOVER = 185
        auserCLI_DIARIOCC = 186
        auserCLI_EXTRACTO = 187
        auserCLI_AVISOPAG = 188
        auserCLI_ETIQUETAS = 189
        auserFORN = 190
        auserFORN_FICHA = 191
        auserFORN_FICHA_CONSULTAR = 192
        auserFORN_FICHA_NOVO = 193
        auserFORN_FICHA_MODIFICAR = 194
        auserFORN_FICHA_ELIMINAR = 195
        auserFORN_DOCSFACT = 196
        auserFORN_DOCSFACT_CONSULTAR = 197
        auserFORN_DOCSFACT_NOVO = 198
        auserFORN_DOCSFACT_MODIFICAR = 199
        auserFORN_DOCSFACT_ELIMINAR = 200
        auserFORN_DOCSFACT_PRECOS = 297
        auserFORN_DOCSFACT_QT_CMP = 303
        auserFORN_DOCSFACT_ABERTO = 242
        auserFORN_LISTDOCS = 201
        auserFORN_MOVCC = 202
        auserFORN_MOVCC_ANULA_LIQ = 203
        auserFORN_MOVCC_NEW = 204
        auserFORN_MOVCC_ALTERAR = 205
        auserFORN_MOVCC_REMOVER = 206
        auserFORN_PAG_AUT_VER = 370
        auserFORN_PAG_AUT_DAR = 371
        auserFORN_PAG_LT_VER = 372
        auserFORN_PAG_LT_CRIAR = 373
        auserFORN_DIARIOCC = 207
        auserFORN_EXTRACTO = 208
        auserFORN_ETIQUETAS = 209 ' Not Defined
        auserFORN_ACORDOS_COMPRAS = 306
        auserDOC = 210
        auserDOC_IMPRIMIR = 211
        auserDOC_MUDA_MODELO = 298
        auserDOC_IVA_RES = 212
        auserDOC_IVA_DETALHES = 213
        auserDOC_PROCLOTES = 214
        auserDOC_PROCRESUMO = 215
        auserDOC_PROCPERIODICO = 216
        auserDOC_MODIFICARSIT = 217
        auserDOC_AGRAVAR = 296
        auserDOC_INFO_CTR_CREDITO = 312
        auserANALISE = 218
        auserANALISE_BALANCETE = 219
        auserANALISE_RESUMOFACT = 220
        auserANALISE_VOLUMEFACT = 221
        auserENC = 222
        auserENC_PRODUTOS = 223   ' import/export
        auserENC_CLIENTES = 224   ' import/export
        auserENC_FORNECEDORES = 225 ' import/export
        auserENC_LISTAENTREGAS = 226
        auserTES = 227
        auserTES_FICHACONTA = 228
        auserTES_FICHACONTA_GESTOR = 229
        auserTES_FICHACONTA_NOVO = 230
        auserTES_FICHACONTA_MODIFICAR = 231
        auserTES_FICHACONTA_ELIMINAR = 232
        auserTES_FICHACONTA_SALDO = 240
        auserTES_MOVBANCO = 233
        auserTES_MOVBANCO_NOVO = 235
        auserTES_MOVBANCO_MODIFICAR = 236
        auserTES_MOVBANCO_ELIMINAR = 237
        auserTES_DEPOSITO = 238
        auserTES_RECONC = 243
        auserTES_IMP_EXTR = 244
        auserTES_IMP_EXTR_MODIFICAR = 245
        auserTES_IMP_EXTR_ELIMINAR = 246
        auserTES_EXTRACTOBANCO = 248
        auserTES_DIARIOMOV = 249
        auserTES_FOLHACAIXA = 250
        auserTES_SALDOCONTAS = 251
        auserTES_SALDOSADATA = 252
        auserTES_RESUMOSALDOS = 253
        '=====================================
        auserTESDOC_CFG = 360
        auserTESDOC_CFG_CHANGE = 361
        auserTESDOC_VER = 362
        auserTESDOC_VER_NEW = 363
        auserTESDOC_CHANGE_STATUS = 364
        auserTESDOC_OPEN_STATUS = 247   ' Obsoleta
        '=====================================
        auserTESDOC_LISTA = 234
        auserTESDOC_IMPRESSAO = 239   ' imprimir Mapa/Talão
        auserPROD_ARM_TRANSF_IMPORTAR = 254
        auserPROD_ARM_TRANSF_PROCESSAR = 255
        auserPROD_MOVINT_IMPORTAR = 256
        auserPROD_MOVINT_PROCESSAR = 257
        auserCLI_DOCSFACT_IMPORTAR = 258
        auserCLI_DOCSFACT_PROCESSAR = 259
        auserFORN_DOCSFACT_IMPORTAR = 260
        auserFORN_DOCSFACT_PROCESSAR = 261
        auserProducao = 270
        auserProducao_MNU = 271
        auserProducao_MNU_ClasseRH = 272
        auserProducao_MNU_ClasseEquip = 273
        auserProducao_MNU_Seccoes = 274
        auserProducao_MNU_RH = 275
        auserProducao_MNU_Equip = 276
        auserProducao_MNU_FichaProd = 277
        auserProducao_MNU_OrdemProd = 278
        auserProducao_MNU_Mov = 279
        auserProducao_MNU_Mov_Saida = 280
        auserProducao_MNU_Mov_Entrada = 281
        auserProducao_MNU_Mov_Pessoal = 294
        auserGestaoComercial = 282
        auserGERAL_OPESPEC_ACTVERSAOPROD = 283
        auserTS_Acesso = 313
        auserTS_EliminarLinhas = 314
        auserTS_RegistarPagamentos = 315
        auserTS_TransformarDocs = 316
        auserTS_AbrirCaixa = 317
        auserTS_FecharCaixa = 318
        auserTS_MovimentarCaixa = 319
        auserTS_ImprimirResumoCaixa = 320
        auserTS_AnularDocs = 321
        auserTS_GerirDocumentosTS = 322
        auserTS_GerirConfiguracoes = 323
        auserTS_GerirFicheirosTS = 324
        auserTS_BloquearProdutos = 325
        auserTS_AlterarPrecos = 326
        auserTS_AbrirGaveta = 365
        auserTS_AnularPagamento = 366
        auserAS_AcessoAssistencia = 327 ' Não usado
        auserIMP_USR_Acesso = 328
        auserIMP_ImportarDoc = 329
        auserIMP_ExportDados = 330
        ''' <summary>
        ''' Shares 370 with auserFORN_PAG_AUT_VER, and auserIMP_EnviarFTP shares 371 with
        ''' auserFORN_PAG_AUT_DAR. StatusProp therefore treats each pair as one permission,
        ''' including in the supervisor exclusion.
        ''' </summary>
        auserIMP_Configurar = 370
        auserIMP_EnviarFTP = 371
        auserSERV_ENC_Acesso = 331
        auserSERV_ENC_Settings = 332
        auserSERV_ENC_Export = 333
        auserSERV_ENC_Export_NET = 334
        auserSERV_ENC_Export_AUT = 335
        auserSERV_ENC_Export_CERT = 336
        auserSERV_ENC_Import = 337
        auserSERV_ENC_Import_NET = 338
        auserSERV_ENC_Import_ANA = 339
        auserPOS_Acesso = 340
        auserPOS_Configurar = 341
        auserPOS_AnularDocumentos = 342
        auserPOS_AnularDocumentosCX = 343
        auserPOS_ConcluirAutoDoc = 344
        auserPOS_AcessoProdutos = 345
        auserPOS_AcessoClientes = 346
        auserPOS_AcessoDocumentos = 347
        auserPOS_AcessoSessoesCaixa = 348
        auserPOS_AcessoPagConta = 349
        auserPOS_CaixaOpen = 350
        auserPOS_CaixaClose = 351
        auserPOS_CaixaMov = 352
        auserPOS_CaixaResumo = 353
        auserPOS_EliminarLinhas = 354
        auserPOS_EditarPrecos = 355
        auserPOS_EditarDescontos = 356
        auserPOS_AbrirGaveta = 357
        auserINV_Acesso = 154
        auserINV_Manutencao = 155
        auserINV_Processa = 156
        auserINV_Recolha = 157
        auserPROMO_Acesso = 158
        auserPROMO_Manutencao = 358
        auserPROMO_Reabrir = 359
        auserGDOC_Acesso = 399

        auserASSIST_IMP_EXTERNAL = 400
        auserTAB_FLUXOS_FICHA = 401
        auserTAB_FLUXOS_NOVO = 402
        auserTAB_FLUXOS_ALTERAR = 403
        auserTAB_FLUXOS_ELIMINAR = 404
        auserASSIST_P_FICHA = 413
        auserASSIST_P_NOVO = 405
        auserASSIST_P_ALTERAR = 414
        auserASSIST_P_DECIDIR = 406
        auserASSIST_P_ANULAR = 407
        auserASSIST_P_ELIMINAR = 408
        auserASSIST_T_EXECUTAR = 409
        auserASSIST_T_ANULAR = 410
        auserASSIST_T_ADICCIONAR = 411
        auserASSIST_T_ELIMINAR = 412
        auserASSIST_DOC = 415
        auserASSIST_DOC_RECOLHA = 416
        auserASSIST_DOC_RECOLHA_NEW = 417
        auserASSIST_DOC_ENTREGA = 418
        auserASSIST_DOC_ENTREGA_NEW = 419
        auserASSIST_DOC_LEVANTAR = 420
        auserASSIST_DOC_LEVANTAR_NEW = 421
        auserASSIST_DOC_RECEBER = 422
        auserASSIST_DOC_RECEBER_NEW = 423
        auserASSIST_BLOQ_MAPAS = 424
        auserASSIST_BLOQ_LISTAGENS = 425

        ''' <summary>
        ''' Equals 425, the highest number assigned above (auserASSIST_BLOQ_LISTAGENS), and is not a
        ''' separate permission of its own.
        ''' </summary>
        auserLastInUse = 425

#End Region

    End Enum

#Region " Variaveis de Trabalho "
    ' Old Values
    Private mOldVarSupervisor As Boolean
    ''' <summary>
    ''' Snapshot fields written by GuardaValores and read back by ReporValores; they hold only
    ''' defaults until GuardaValores has run once.
    ''' </summary>
    Private mOldVarCodigo As String
    Private mOldVarNome As String
    Private mOldVarIVA As Boolean
    Private mOldVarAnular As Boolean
    Private mOldVarLeftMargin As Integer
    Private mOldVarRightMargin As Integer
    Private mOldVarTopMargin As Integer
    Private mOldVarBottomMargin As Integer
    Private mOldVarPropriedades As String
    Private mOldvarOnLine As Boolean
    Private mOldvarLogOn As Boolean

    ' // Variaveis Internas
    Private mvarOnLine As Boolean
    ''' <summary>
    ''' Set to True only by Permissao and restored by ReporValores; Iniciar clears it, and so LogOff
    ''' clears it too.
    ''' </summary>
    Private mvarLogOn As Boolean
    ''' <summary>
    ''' Short code of the last failure: U01 to U03 and E01 to E04 from Connect, or the #..# codes
    ''' from ConnectarGDoc. GetMensagemErro maps it to text.
    ''' </summary>
    Private mvarErro As String
    ''' <summary>
    ''' Free text for exception details and save failures. Connect resets it, but Iniciar and
    ''' SaveConfigUsr do not, so it can still carry a message from an earlier call.
    ''' </summary>
    Private mvarMensagem As String

    ' // Licence Info
    Private m_CfgLic As clsLicFact
    ' //----------------------------------------------------------------
    ' // Constantes das Mensagens
    Private Shared TabErro As Hashtable = Nothing

#End Region

    ''' <summary>
    ''' The licence object is kept for StatusProp and Connect, which read PostoRemoto, AppID and
    ''' related flags from it. Both calls dereference it, so it must not be Nothing.
    ''' </summary>
    Public Sub New(ByVal DadosLic As clsLicFact)
        MyBase.New()
        m_CfgLic = DadosLic
        Iniciar()
    End Sub
    ' //------------------------------------------------------------------------------
    Public Sub Iniciar()
        ' Resets the inherited state first, so the defaults below are applied on top of a cleared
        ' base user.
        Init_Base()

        ' A new instance discards any GDoc permissions loaded earlier instead of clearing the old
        ' object.
        m_UsrGDoc = New GDocumental.clsUserGDoc

        ' All four print margins default to 560; SaveConfigUsr writes these values to the user's
        ' Users row.
        Me.LeftMargin = 560
        Me.RightMargin = 560
        Me.TopMargin = 560
        Me.BottomMargin = 560

        mvarOnLine = False
        mvarLogOn = False
        mvarErro = ""
    End Sub
    ' //------------------------------------------------------------------------------
    Public ReadOnly Property Mensagem() As String
        Get
            Mensagem = mvarMensagem
        End Get
    End Property
    Public ReadOnly Property Erro() As String
        Get
            Erro = mvarErro
        End Get
    End Property

    Public ReadOnly Property GestorGDoc() As Boolean
        Get
            ' True only when the user holds auserGDOC_Acesso and the GDoc helper also reports the
            ' user as a manager. A supervisor does not get auserGDOC_Acesso automatically. VB's
            ' And evaluates both sides, so the helper is always queried.
            GestorGDoc = Me.StatusProp(PermissoesUser.auserGDOC_Acesso) And m_UsrGDoc.GestorGDoc
        End Get
    End Property

    Public ReadOnly Property LogOn() As Boolean
        Get
            Return mvarLogOn
        End Get
    End Property
    Public Property OnLine() As Boolean
        Get
            Return mvarOnLine
        End Get
        Set(ByVal Value As Boolean)
            mvarOnLine = Value
        End Set
    End Property

    ''' <summary>
    ''' Write-only pass-through that sets the GDoc helper's permission string directly, the same
    ''' property ConnectarGDoc sets after its checks.
    ''' </summary>
    Public WriteOnly Property PropriedadesGDoc() As String
        Set(ByVal Value As String)
            m_UsrGDoc.Propriedades = Value
        End Set
    End Property
    ''' <summary>
    ''' The third digit of the level code decoded by Permissao, exposed under this name.
    ''' </summary>
    Public ReadOnly Property AnularDoc() As Boolean
        Get
            AnularDoc = Me.Terceira
        End Get
    End Property
    ''' <summary>
    ''' The second digit of the level code decoded by Permissao, exposed under this name.
    ''' </summary>
    Public ReadOnly Property Iva() As Boolean
        Get
            Iva = Me.Segunda
        End Get
    End Property

    ' //------------------------------------------------------------------------------
    Public Function Permissao(ByVal sCod As String) As Boolean
        Dim iVal As Short
        ' Decodes a level code digit by digit into Supervisor, Segunda and Terceira. All three are
        ' cleared first, so flags from a previous user never survive.
        Me.Terceira = False
        Me.Segunda = False
        Supervisor = False

        ' Prefixing an empty string turns Nothing into "", which Val reads as 0, as it does
        ' non-numeric text, leaving all flags False. CShort throws if the number exceeds the Short
        ' range.
        iVal = CShort(Val("" + sCod))

        ' Only a digit of exactly 1 sets a flag. For "110", 110\100 = 1 sets Supervisor, (110 Mod
        ' 100)\10 = 1 sets Segunda, and 110 Mod 10 = 0 leaves Terceira False. For "210", 210\100 =
        ' 2, so Supervisor stays False.
        If (iVal \ 100) = 1 Then
            Supervisor = True
        End If

        If ((iVal Mod 100) \ 10) = 1 Then
            Segunda = True
        End If

        If ((iVal Mod 100) Mod 10) = 1 Then
            Terceira = True
        End If
        ' LogOn becomes True whatever the code decodes to, even when every flag ends up False.
        mvarLogOn = True
    End Function
    ' //------------------------------------------------------------------------------
    Public Sub GuardaValores()
        ' Captures identity, flags, margins, properties and connection flags, together with the
        ' GDoc helper's own snapshot, so ReporValores can bring back this exact state later.
        With Me
            mOldVarCodigo = .Codigo
            mOldVarNome = .Nome
            ' Iva and AnularDoc read Segunda and Terceira, and ReporValores writes these values
            ' back into those two base flags.
            mOldVarIVA = .Iva
            mOldVarAnular = .AnularDoc
            mOldVarSupervisor = .Supervisor
            mOldVarBottomMargin = .BottomMargin
            mOldVarLeftMargin = .LeftMargin
            mOldVarRightMargin = .RightMargin
            mOldVarTopMargin = .TopMargin
            mOldVarPropriedades = .Propriedades
            mOldvarOnLine = mvarOnLine
            mOldvarLogOn = mvarLogOn
            ' The GDoc helper is asked to snapshot itself, and ReporValores asks it to restore in
            ' the matching step.
            m_UsrGDoc.GuardaValores()
        End With
    End Sub
    ' //------------------------------------------------------------------------------
    Public Sub ReporValores()
        With Me
            .Codigo = mOldVarCodigo
            .Nome = mOldVarNome
            .Segunda = mOldVarIVA
            .Terceira = mOldVarAnular
            .Supervisor = mOldVarSupervisor
            .LeftMargin = mOldVarLeftMargin
            .RightMargin = mOldVarRightMargin
            .TopMargin = mOldVarTopMargin
            .BottomMargin = mOldVarBottomMargin
            .Propriedades = mOldVarPropriedades
            ' OnLine goes through its property setter; LogOn has no setter, so it is restored
            ' through its field.
            .OnLine = mOldvarOnLine
            mvarLogOn = mOldvarLogOn
            ' If Iniciar ran between the two calls, this restore goes to the new helper instance,
            ' not the one that took the snapshot.
            m_UsrGDoc.ReporValores()
        End With
    End Sub
    ' //------------------------------------------------------------------------------
    Public Function SaveConfigUsr(ByVal objConn As Classes.ClsCfgPosto) As Boolean
        ' Persists only the four print margins for the current Codigo. It returns False with
        ' Mensagem set when no row matches or a SqlException occurs.
        Dim sSql As String
        Dim lRes As Integer

        ' Margins are formatted into the SQL text by ConverteNumeroSQL, while the user code goes
        ' in as the @CodUsr parameter.
        sSql = "UPDATE Users SET MarginLeft = " + _
                ConverteNumeroSQL(CStr(Me.LeftMargin)) + " , MarginRight = " + _
                ConverteNumeroSQL(CStr(Me.RightMargin)) + " , MarginTop = " + _
                ConverteNumeroSQL(CStr(Me.TopMargin)) + " , MarginBottom = " + _
                ConverteNumeroSQL(CStr(Me.BottomMargin)) + _
                " WHERE CodUsr = @CodUsr"

        SaveConfigUsr = False

        Dim ConnectCfg As New SqlConnection(objConn.ConnectStr)
        Try
            ConnectCfg.Open()
            ' Setting the result True right after Open doubles as a flag that the connection is
            ' open, which the Catch uses to decide whether to close it.
            SaveConfigUsr = True

            Dim oCmd As SqlCommand = ConnectCfg.CreateCommand
            With oCmd
                .CommandText = sSql
                ' Uses the configuration's TempoConn as the command timeout, whereas ConnectarGDoc
                ' uses TempoCmd.
                .CommandTimeout = objConn.TempoConn
                .Connection = ConnectCfg
                ' Prefixing "" makes a Nothing code an empty string before it is bound.
                .Parameters.Add(New SqlParameter("@CodUsr", "" & Me.Codigo))
                lRes = .ExecuteNonQuery
            End With
            ' Zero affected rows means no row had this CodUsr. That is reported as a failure even
            ' though the statement ran.
            If lRes = 0 Then
                mvarMensagem = "Utilizador não encontrado na gravação de dados."
                SaveConfigUsr = False
            End If
            ConnectCfg.Close()
        Catch ex As SqlException
            ' Closes only when Open had succeeded; if Open itself threw, the flag is still False.
            If SaveConfigUsr Then
                ConnectCfg.Close()
            End If

            mvarMensagem = "Erro ao actualizar utilizador:" + ex.Message
            SaveConfigUsr = False
        End Try
        Return SaveConfigUsr
    End Function
    ' //------------------------------------------------------------------------------
    Public Function PropGDoc(ByVal n As GDocumental.clsUserGDoc.gdoc_ZPermissoesUser) As Boolean
        ' A document-management permission needs auserGDOC_Acesso in this user's own flags and
        ' also the helper's permission n. Supervisor status alone never grants auserGDOC_Acesso.
        PropGDoc = Me.StatusProp(PermissoesUser.auserGDOC_Acesso) And m_UsrGDoc.PropGDoc(n)
    End Function

    Public Function StatusProp(ByVal n As PermissoesUser) As Boolean
        ' bRetSuper starts False and bRetLic True; the result is the AND of what the user holds
        ' and what the licence allows.
        Dim bRetSuper As Boolean
        Dim bRetLic As Boolean = True

        ' A supervisor holds every permission except the ones in the cases below, which are still
        ' read from the user's own flags.
        If Supervisor Then
            Select Case n
                Case PermissoesUser.auserPOS_Acesso, PermissoesUser.auserTS_Acesso, PermissoesUser.auserGDOC_Acesso
                    bRetSuper = False
                Case PermissoesUser.auserFORN_PAG_AUT_VER, PermissoesUser.auserFORN_PAG_AUT_DAR
                    bRetSuper = False
                Case PermissoesUser.auserIMP_ExportDados, PermissoesUser.auserIMP_ImportarDoc
                    bRetSuper = False
                Case Else
                    bRetSuper = True
            End Select
        End If
        If bRetSuper = False Then
            ' Non-supervisors, and supervisors asking for an excluded permission, fall through to
            ' the inherited default property indexed by the permission number, for example Me(102)
            ' for auserTAB_PAISES_NOVO.
            bRetSuper = Me(CInt(n))
        End If
        ' On a licence with PostoRemoto set, every permission listed below is refused for all
        ' users, supervisors included, whatever their own flags say.
        If m_CfgLic.PostoRemoto Then
            Select Case n
                Case PermissoesUser.auserGERAL_OPESPEC_INTCTB _
                    , PermissoesUser.auserGERAL_OPESPEC_COMDCONTAPLI, PermissoesUser.auserANALISE
                    bRetLic = False
                Case PermissoesUser.auserTAB_CONTACTOS, PermissoesUser.auserTAB_MATRIZDESC_NOVO, PermissoesUser.auserTAB_MATRIZDESC_MODIFICAR, PermissoesUser.auserTAB_MATRIZDESC_ELIMINAR, PermissoesUser.auserTAB_MATRIZCOMI_NOVO, PermissoesUser.auserTAB_MATRIZCOMI_MODIFICAR, PermissoesUser.auserTAB_MATRIZCOMI_ELIMINAR, PermissoesUser.auserTAB_CONDPAG_NOVO, PermissoesUser.auserTAB_CONDPAG_MODIFICAR, PermissoesUser.auserTAB_CONDPAG_ELIMINAR
                    bRetLic = False
                Case PermissoesUser.auserTAB_TAXAIVA_NOVO, PermissoesUser.auserTAB_TAXAIVA_MODIFICAR, PermissoesUser.auserTAB_TAXAIVA_ELIMINAR, PermissoesUser.auserTAB_MOEDAS_NOVO, PermissoesUser.auserTAB_MOEDAS_MODIFICAR, PermissoesUser.auserTAB_MOEDAS_ELIMINAR, PermissoesUser.auserTAB_CLASSMOVCC, PermissoesUser.auserTAB_CLASSEPROD_NOVO, PermissoesUser.auserTAB_CLASSEPROD_MODIFICAR, PermissoesUser.auserTAB_CLASSEPROD_ELIMINAR
                    bRetLic = False
                Case PermissoesUser.auserTAB_FAMPROD_NOVO, PermissoesUser.auserTAB_FAMPROD_MODIFICAR, PermissoesUser.auserTAB_FAMPROD_ELIMINAR, PermissoesUser.auserTAB_CLASSEENT_NOVO, PermissoesUser.auserTAB_CLASSEENT_MODIFICAR, PermissoesUser.auserTAB_CLASSEENT_ELIMINAR, PermissoesUser.auserTAB_TIPOMOVTES_NOVO, PermissoesUser.auserTAB_TIPOMOVTES_MODIFICAR, PermissoesUser.auserTAB_TIPOMOVTES_ELIMINAR
                    bRetLic = False
                Case PermissoesUser.auserTAB_TIPOCONTABANCO_NOVO, PermissoesUser.auserTAB_TIPOCONTABANCO_MODIFICAR, PermissoesUser.auserTAB_TIPOCONTABANCO_ELIMINAR, PermissoesUser.auserTAB_CATEGTES, PermissoesUser.auserTAB_CENTROCUSTO, PermissoesUser.auserTAB_ZONAGEO_NOVO, PermissoesUser.auserTAB_ZONAGEO_MODIFICAR, PermissoesUser.auserTAB_ZONAGEO_ELIMINAR, PermissoesUser.auserTAB_PAISES_NOVO, PermissoesUser.auserTAB_PAISES_MODIFICAR, PermissoesUser.auserTAB_PAISES_ELIMINAR
                    bRetLic = False
                Case PermissoesUser.auserTAB_BANCOS_NOVO, PermissoesUser.auserTAB_BANCOS_MODIFICAR, PermissoesUser.auserTAB_BANCOS_ELIMINAR, PermissoesUser.auserPROD_FICHA_NOVO, PermissoesUser.auserPROD_FICHA_ELIMINAR, PermissoesUser.auserTAB_GRPREF, PermissoesUser.auserTAB_MERCADO_NOVO, PermissoesUser.auserTAB_MERCADO_MODIFICAR, PermissoesUser.auserTAB_MERCADO_ELIMINAR
                    bRetLic = False
                Case PermissoesUser.auserPROD_ARM_FICHA_NOVO, PermissoesUser.auserPROD_ARM_FICHA_MODIFICAR, PermissoesUser.auserPROD_ARM_FICHA_ELIMINAR, PermissoesUser.auserPROD_ARM_PRODARM_NOVO, PermissoesUser.auserPROD_ARM_PRODARM_MODIFICAR, PermissoesUser.auserPROD_ARM_PRODARM_ELIMINAR, PermissoesUser.auserPROD_DIARIOMOV, PermissoesUser.auserPROD_EXTRACTO, PermissoesUser.auserCLI_VEND_PROCCOMI, PermissoesUser.auserCLI_MOVCC, PermissoesUser.auserCLI_MOVCC_ANULA_LIQ, PermissoesUser.auserPROD_MOVINT_ABERTO
                    bRetLic = False
                Case PermissoesUser.auserCLI_DIARIOCC, PermissoesUser.auserCLI_EXTRACTO, PermissoesUser.auserCLI_AVISOPAG, PermissoesUser.auserFORN, PermissoesUser.auserFORN_MOVCC, PermissoesUser.auserTES_FICHACONTA_NOVO, PermissoesUser.auserTES_FICHACONTA_MODIFICAR, PermissoesUser.auserTES_FICHACONTA_ELIMINAR, PermissoesUser.auserProducao
                    bRetLic = False
                Case PermissoesUser.auserTESDOC_CFG, PermissoesUser.auserTESDOC_CFG_CHANGE, PermissoesUser.auserTESDOC_VER, PermissoesUser.auserTESDOC_VER_NEW, PermissoesUser.auserTESDOC_CHANGE_STATUS
                    bRetLic = False
            End Select
        End If
        ' Example: a supervisor asking for auserTAB_PAISES_NOVO gets True from the first step, but
        ' on a PostoRemoto licence bRetLic is False, so the result is False.
        StatusProp = bRetSuper And bRetLic
    End Function

    Public Function LogOff() As Boolean
        ' Resets the user through Iniciar, which also replaces the GDoc helper with a fresh
        ' instance.
        Me.Iniciar()
        ' The result comes from LogOff on that fresh helper, not on the one that was connected.
        LogOff = m_UsrGDoc.LogOff
    End Function

    Public Function ConnectarGDoc(ByVal oConnect As Classes.ClsCfgPosto, ByVal BaseDados As String) As Boolean
        ' Loads the GDoc permission set for the user already identified by Codigo, reading the
        ' USERS row from the database named in BaseDados. It returns True only when the row exists
        ' and both the control check and the level decryption succeed.
        Dim objCrypt As New Classes.Cls2001Criptar
        Dim sSql As String
        Dim sNumU As String = ""
        Dim sCtrlU As String = ""
        Dim sNivel As String = ""
        Dim bRes As Boolean
        Dim bOk As Boolean = False
        Dim sNivelEncrip As String = ""
        Dim sPermEncrip As String = ""

        Dim ConnectCfg As New SqlConnection
        Dim oReg As SqlDataReader
        Dim sConnCfg As String

        sSql = ""
        sNivelEncrip = ""
        bRes = False
        sPermEncrip = ""
        sCtrlU = ""
        sConnCfg = oConnect.ConnectStr
        ConnectarGDoc = False
        ' Resetting the helper first means any failure below leaves it without permissions instead
        ' of with a previous user's.
        m_UsrGDoc.Iniciar()

        Try
            ' Codigo must already be set, for example by a successful Connect; a code with no
            ' matching row ends with #??#.
            sNumU = Me.Codigo
            ' Unlike Connect, this opens and closes its own connection, on a connection string
            ' that InserirDATABASE builds from ConnectStr and BaseDados.
            sConnCfg = InserirDATABASE(oConnect.ConnectStr, BaseDados)

            With ConnectCfg
                .ConnectionString = sConnCfg
                .Open()
            End With

            ' bRes True here marks the connection as open for the Catch; the final result comes
            ' from bOk instead.
            bRes = True
            sSql = "SELECT U.*  FROM USERS AS U " & _
                " WHERE U.CodUsr = @CodUsr"
            Dim oCmd As SqlCommand = ConnectCfg.CreateCommand

            With oCmd
                .CommandText = sSql
                .CommandTimeout = oConnect.TempoCmd
                .Connection = ConnectCfg
                .Parameters.Add(New SqlParameter("@CodUsr", "" & sNumU))
                oReg = .ExecuteReader
            End With

            If oReg.Read Then

                sNumU = Trim("" + oReg.GetString(oReg.GetOrdinal("NumUsr")))
                objCrypt.DoDescrypta(sNumU, "user")
                sNumU = UCase(Trim(objCrypt.Texto))

                sCtrlU = Trim("" + oReg.GetString(oReg.GetOrdinal("CtrlUsr")))
                sPermEncrip = Trim("" + oReg.GetString(oReg.GetOrdinal("Permissoes")))

                ' The stored permission string is run through DoEncrypta keyed on Codigo, and the
                ' resulting CodigoSeguranca must equal the row's CtrlUsr. The permissions are
                ' therefore accepted only when they match that row's control value for this user.
                objCrypt.DoEncrypta(sPermEncrip, Codigo)

                If objCrypt.Valido Then
                    If objCrypt.CodigoSeguranca = sCtrlU Then
                        m_UsrGDoc.Propriedades = sPermEncrip
                        m_UsrGDoc.CODIGO = Codigo
                        m_UsrGDoc.nome = Nome

                        sNivel = Trim("" + oReg.GetString(oReg.GetOrdinal("NivelUsr")))

                        ' The level is decrypted with Codigo as key, as Connect does, and passed
                        ' to the helper's own Permissao.
                        objCrypt.DoDescrypta(sNivel, (Codigo))
                        If objCrypt.Valido Then
                            m_UsrGDoc.Permissao(objCrypt.Texto)
                            bRes = True
                            bOk = True
                        Else
                            bRes = False
                            ' None of #NI#, #CS#, #CV#, #??# or #ER# is a key in TabErro, so
                            ' GetMensagemErro shows the generic 000 text for all of them.
                            mvarErro = "#NI#"
                        End If
                    Else
                        bRes = False
                        mvarErro = "#CS#"
                    End If
                Else
                    mvarErro = "#CV#"
                End If
            Else
                mvarErro = "#??#"
            End If
            oReg.Close()
            ConnectCfg.Close()
            ' Only the fully successful path sets bOk, so every failure branch above returns
            ' False.
            bRes = bOk
        Catch ex As Exception
            ' Closes only if Open had succeeded, which the earlier bRes = True marks.
            If bRes Then
                ConnectCfg.Close()
            End If
            bRes = False
            mvarErro = "#ER#"
            ' Inside the Catch, Err.Description holds the caught exception's message.
            mvarMensagem = "Falha ao connectar a GDoc:" + Err.Description
        End Try
        ConnectarGDoc = bRes
    End Function

    Public Function Connect(ByVal CodigoU As String, ByVal SenhaU As String, ByVal oConn As SqlConnection, ByVal Info As Classes.ClsCfgPosto) As Boolean
        ' Authenticates CodigoU with SenhaU over the caller's already-open connection. On success
        ' it loads the user's code, name, level flags and permission string; on failure it leaves
        ' a code in Erro.
        Dim bRes As Boolean = False
        Dim objCrypt As New Classes.Cls2001Criptar
        Dim tmpPwd As String
        Dim CtrlU As String = ""
        Dim oReg As SqlDataReader = Nothing
        Dim tmpCodigo As String
        Dim tmpNum As String

        tmpCodigo = CodigoU
        tmpPwd = SenhaU
        mvarMensagem = ""
        mvarErro = "000"
        mvarOnLine = False

        ' An empty code skips the query and returns False, with Erro still 000 and Mensagem empty.
        If Len(tmpCodigo) > 0 Then
            Try
                Dim oCmd As SqlCommand = oConn.CreateCommand
                With oCmd
                    .Connection = oConn
                    ' Reuses the connection's ConnectionTimeout as the command timeout.
                    .CommandTimeout = oConn.ConnectionTimeout
                    .CommandType = CommandType.Text
                    .CommandText = "SELECT * FROM USERS " & _
                        " WHERE CodUsr = @CodUsr"
                    .Parameters.Add(New SqlParameter("@CodUsr", tmpCodigo))
                    oReg = .ExecuteReader
                End With

                ' Devolve Err.Description vazio
                If oReg.Read = False Then
                    mvarErro = "U01"
                Else
                    tmpNum = "" + oReg.GetString(oReg.GetOrdinal("PwdUsr"))

                    CtrlU = Trim("" + oReg.GetString(oReg.GetOrdinal("CtrlUsr")))
                    ' The stored password is decrypted with the code followed by CtrlUsr as key. A
                    ' result that Valido rejects is reported as U02, whose text is "blocked user".
                    objCrypt.DoDescrypta(tmpNum, tmpCodigo + CtrlU)
                    If objCrypt.Valido = False Then
                        mvarErro = "U02"
                    Else
                        tmpNum = objCrypt.Texto
                        ' The comparison ignores case on both sides, so "abc" and "ABC" are
                        ' accepted as the same password.
                        If UCase(tmpNum) <> UCase(tmpPwd) Then
                            mvarErro = "U03"
                        Else
                            ' tmpPwd is reused to hold the encrypted level, which is decrypted
                            ' with the code alone as key.
                            tmpPwd = "" + oReg.GetString(oReg.GetOrdinal("NivelUsr"))
                            objCrypt.DoDescrypta(tmpPwd, tmpCodigo)
                            If objCrypt.Valido = False Then
                                mvarErro = "U02"
                            Else
                                ' The user state is filled in before the application check. On E01
                                ' to E04, Codigo, Nome, the flags and LogOn therefore stay set
                                ' even though Connect returns False.
                                Me.Codigo = tmpCodigo
                                Me.Nome = Trim("" + oReg.GetString(oReg.GetOrdinal("NomeUsr")))
                                ' Permissao decodes the level digits and sets LogOn, so the
                                ' StatusProp calls below already see this user's supervisor
                                ' status.
                                Me.Permissao(objCrypt.Texto)
                                Me.Propriedades = Trim("" + oReg.GetString(oReg.GetOrdinal("Permissoes")))
                                ' Each application has its own entry check, and Assistencia is
                                ' skipped when AssistenciaIsolada is set. For any AppID other than
                                ' the three tested here, no branch sets bRes, so Connect returns
                                ' False.
                                If m_CfgLic.AppID = Classes.Cyraren_AppID.Assistencia And Not m_CfgLic.AssistenciaIsolada Then
                                    ' auserAS_AcessoAssistencia is neither a supervisor exclusion
                                    ' nor on the PostoRemoto list, so a supervisor always passes
                                    ' this check.
                                    If Not Me.StatusProp(PermissoesUser.auserAS_AcessoAssistencia) Then
                                        mvarErro = "E01"
                                    Else
                                        bRes = True
                                    End If
                                ElseIf m_CfgLic.AppID = Classes.Cyraren_AppID.GestaoProducao Then
                                    ' auserProducao is on StatusProp's PostoRemoto list, so on
                                    ' such a licence this check always fails with E02.
                                    If Not Me.StatusProp(PermissoesUser.auserProducao) Then
                                        mvarErro = "E02"
                                    Else
                                        bRes = True
                                    End If
                                ElseIf m_CfgLic.AppID = Classes.Cyraren_AppID.GestaoComercial Then
                                    ' An FTPConnect installation needs auserSERV_ENC_Acesso, and
                                    ' this is checked first. A licence with Producao set also
                                    ' needs auserGestaoComercial. Otherwise the user is accepted
                                    ' without either permission.
                                    If m_CfgLic.OpInterna = GestaoTipoAplicacao.FTPConnect And Not Me.StatusProp(PermissoesUser.auserSERV_ENC_Acesso) Then
                                        mvarErro = "E03"
                                    ElseIf (Not Me.StatusProp(PermissoesUser.auserGestaoComercial)) And m_CfgLic.Producao Then
                                        mvarErro = "E04"
                                    Else
                                        bRes = True
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            Catch ex As Exception ' Guardar a mensagem do erro
                ' Only the message is recorded; Erro keeps whatever code was set before the
                ' exception, often 000.
                mvarMensagem = "Erro ao ler utilizador:" + ex.Message
            End Try
            ' The reader is closed here, but the connection stays open because it was passed in by
            ' the caller.
            If Not oReg Is Nothing Then
                oReg.Close()
            End If
        End If
        Return bRes
    End Function
    ' //------------------------------------------------------------------------------
    Public Function GetMensagemErro() As String
        ' Returns the message for the current Erro, falling back to the 000 text for any code not
        ' in the table, including the empty Erro left by Iniciar.
        Dim Msg As String = "000"
        Init_msg()
        If TabErro.ContainsKey(mvarErro) Then
            Msg = mvarErro
        End If
        Return CStr(TabErro(Msg))
    End Function
    ' //------------------------------------------------------------------------------
    Private Sub Init_msg()
        ' TabErro is Shared, so it is filled once on first use and then reused by every instance.
        If TabErro Is Nothing Then
            TabErro = New Hashtable
            ' --------------------------------------------------------------
            TabErro.Add("000", "Erro não Identificado/Previsto")
            TabErro.Add("U01", "Utilizador inválido")
            TabErro.Add("U02", "Utilizador bloqueado")
            TabErro.Add("U03", "Utilizador/Senha é inválido(a)")
            ' E01 to E04 share one text; only the code in Erro tells which application check
            ' refused the user.
            TabErro.Add("E01", "Utilizador sem autorização de acesso.")
            TabErro.Add("E02", "Utilizador sem autorização de acesso.")
            TabErro.Add("E03", "Utilizador sem autorização de acesso.")
            TabErro.Add("E04", "Utilizador sem autorização de acesso.")
            ' --------------------------------------------------------------
        End If
    End Sub
    ' //------------------------------------------------------------------------------
End Class
End Namespace
