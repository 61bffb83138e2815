Namespace Aplicacao

    ''' <summary>
    ''' Each member is a fixed numeric permission code, not a position, so the numbers do not follow
    ''' declaration order (auserGERAL_CONF_POSTO = 302 sits among codes 1 to 15). Every value from 1
    ''' to 364 is taken except 117. VB accepts two members with the same value without any warning,
    ''' so a new code has to be checked against the whole list for a free number.
    ''' </summary>
    Public Enum PermissoesUser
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
        ''' <summary>
        ''' The number 302 falls outside the 1 to 23 run of the other GERAL codes, as do 266 to 269
        ''' and 299. Grouping by name therefore does not give a numeric range.
        ''' </summary>
        auserGERAL_CONF_POSTO = 302
        auserGERAL_CONF_APLICACAO = 15
        auserGERAL_RESTRITO = 299
        auserGERAL_OPESPEC = 16
        auserGERAL_OPESPEC_INTCTB = 17
        auserGERAL_OPESPEC_INTERVRECAL = 18
        auserGERAL_OPESPEC_RECTES = 19
        auserGERAL_OPESPEC_USASQL = 20
        auserGERAL_OPESPEC_COMDCONTAPLI = 21
        auserGERAL_OPESPEC_ACTVERSAO = 22
        auserGERAL_OPESPEC_IMPTAB = 268
        auserGERAL_OPESPEC_EXPTAB = 269
        auserGERAL_MANUTBASEDADOS = 23
        auserGERAL_MUDA_DATA = 266
        auserGERAL_MUDA_ARMAZEM = 267
        ''' <summary>
        ''' Table permissions follow a five-number pattern for each table: a group code, then
        ''' consult, new, modify and delete on the next four numbers. For example, auserTAB_BANCOS =
        ''' 105 gives 106 to 109, so the next group starts at 110.
        ''' </summary>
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
        ''' <summary>
        ''' The list codes 111 to 115 break the five-number pattern. Each one is a single code under
        ''' auserTAB_LIST, with no consult, new, modify or delete variants.
        ''' </summary>
        auserTAB_LIST = 110
        auserTAB_LIST_CONDPAG = 111
        auserTAB_LIST_TAXAIVA = 112
        auserTAB_LIST_PAISES = 113
        auserTAB_LIST_BANCOS = 114
        auserTAB_LIST_FAMILIAS = 115
        'Novas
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
        'Versão 1.7.3
        auserTAB_DESC_ESP = 307
        auserTAB_DESC_ESP_CONSULTAR = 308
        auserTAB_DESC_ESP_NOVO = 309
        auserTAB_DESC_ESP_MODIFICAR = 310
        auserTAB_DESC_ESP_ELIMINAR = 311

        ''' <summary>
        ''' Stock codes start at 116, and 117 is unused. They run from 118 to 153, with more at 159,
        ''' 262, 265, 295, 304 and 305. Any check that treats a numeric span as this feature area
        ''' would miss those.
        ''' </summary>
        auserPROD = 116
        auserPROD_FICHA = 118
        auserPROD_FICHA_ALTERAPRECOS = 119
        auserPROD_FICHA_NOVO = 120
        auserPROD_FICHA_MODIFICAR = 121
        auserPROD_FICHA_ELIMINAR = 122
        auserPROD_FICHA_FINANCEIROS = 262
        auserPROD_FICHA_FORNECEDORES = 304
        auserPROD_FICHA_DESCONTOS = 305
        ''' <summary>
        ''' Each warehouse sub-area takes a group code followed by its action codes, for example
        ''' auserPROD_ARM_TRANSF = 134 then 135 to 138. Its import and process codes are declared
        ''' further down at 254 and 255.
        ''' </summary>
        auserPROD_ARM = 123
        auserPROD_ARM_FICHA = 124
        auserPROD_ARM_FICHA_CONSULTAR = 125
        auserPROD_ARM_FICHA_NOVO = 126
        auserPROD_ARM_FICHA_MODIFICAR = 127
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
        ''' <summary>
        ''' This code is 159 rather than 154. Numbers 154 to 158 are taken by the INV and PROMO
        ''' members declared near the end of the enum.
        ''' </summary>
        auserPROD_ANALISESTOCK = 159


        ''' <summary>
        ''' Client codes run from 160 to 189. Others belonging to this area are spread elsewhere:
        ''' 241, 263, 264, 300 and 301 here, plus 258 and 259 declared with the import/process
        ''' codes.
        ''' </summary>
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
        ''' <summary>
        ''' These two codes are 300 and 301, while the other DOCSFACT actions are 176 to 179 and the
        ''' open-document code is 241. They cannot be found by adding an offset to
        ''' auserCLI_DOCSFACT.
        ''' </summary>
        auserCLI_DOCSFACT_ALTERAPRECOS = 300
        auserCLI_DOCSFACT_IGNORA_MMIN = 301
        auserCLI_DOCSFACT_ABERTO = 241
        auserCLI_LISTDOCS = 180
        auserCLI_MOVCC = 181
        auserCLI_MOVCC_CONSULTAR = 182
        auserCLI_MOVCC_NOVO = 183
        auserCLI_MOVCC_MODIFICAR = 184
        auserCLI_MOVCC_ELIMINAR = 185
        auserCLI_DIARIOCC = 186
        auserCLI_EXTRACTO = 187
        auserCLI_AVISOPAG = 188
        auserCLI_ETIQUETAS = 189
        ''' <summary>
        ''' Supplier codes run from 190 to 209. Extra ones sit at 242, 297, 303 and 306, and 260 and
        ''' 261 are declared in the import/process group.
        ''' </summary>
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
        auserFORN_MOVCC_CONSULTAR = 203
        auserFORN_MOVCC_NOVO = 204
        auserFORN_MOVCC_MODIFICAR = 205
        auserFORN_MOVCC_ELIMINAR = 206
        auserFORN_DIARIOCC = 207
        auserFORN_EXTRACTO = 208
        auserFORN_ETIQUETAS = 209
        auserFORN_ACORDOS_COMPRAS = 306

        ''' <summary>
        ''' Document codes take 210 to 217, but auserDOC_MUDA_MODELO is 298, auserDOC_AGRAVAR 296
        ''' and auserDOC_INFO_CTR_CREDITO 312, so declaration order and numeric order differ inside
        ''' this group.
        ''' </summary>
        auserDOC = 210
        auserDOC_IMPRIMIR = 211
        auserDOC_MUDA_MODELO = 298
        auserDOC_IVA_RES = 212
        auserDOC_IVA_DETALHES = 213
        auserDOC_PROCLOTES = 214
        auserDOC_PROCRESUMO = 215
        auserDOC_AVENCAS = 216
        auserDOC_MODIFICARSIT = 217
        auserDOC_AGRAVAR = 296
        auserDOC_INFO_CTR_CREDITO = 312


        auserANALISE = 218
        auserANALISE_BALANCETE = 219
        auserANALISE_RESUMOFACT = 220
        auserANALISE_VOLUMEFACT = 221
        auserENC = 222
        auserENC_PRODUTOS = 223
        auserENC_CLIENTES = 224
        auserENC_FORNECEDORES = 225
        auserENC_LISTAENTREGAS = 226
        ''' <summary>
        ''' The TES numbering skips 234, 239 and 247. Those numbers belong to the TESDOC members
        ''' declared below, which is why auserTES_MOVBANCO = 233 is followed by a NOVO of 235.
        ''' </summary>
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

        'V1.4
        auserTESDOC_CFG = 360
        auserTESDOC_CFG_CHANGE = 361
        auserTESDOC_VER = 362
        auserTESDOC_VER_NEW = 363
        ''' <summary>
        ''' 364 is the highest code and also the value of auserLastInUse. Because two members share
        ''' one value, turning 364 back into a name with Enum.ToString may give either member.
        ''' </summary>
        auserTESDOC_CHANGE_STATUS = 364
        auserTESDOC_OPEN_STATUS = 247
        auserTESDOC_LISTA = 234
        auserTESDOC_IMPRESSAO = 239

        ''' <summary>
        ''' Import and process codes for four document areas are kept together here, each as an
        ''' IMPORTAR and PROCESSAR pair. Transfers are 254 and 255, internal moves 256 and 257,
        ''' client documents 258 and 259, and supplier documents 260 and 261.
        ''' </summary>
        auserPROD_ARM_TRANSF_IMPORTAR = 254
        auserPROD_ARM_TRANSF_PROCESSAR = 255
        auserPROD_MOVINT_IMPORTAR = 256
        auserPROD_MOVINT_PROCESSAR = 257
        auserCLI_DOCSFACT_IMPORTAR = 258
        auserCLI_DOCSFACT_PROCESSAR = 259
        auserFORN_DOCSFACT_IMPORTAR = 260
        auserFORN_DOCSFACT_PROCESSAR = 261

        'Produção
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

        'Gestão Comercial
        auserGestaoComercial = 282

        'V1.5
        auserGERAL_OPESPEC_ACTVERSAOPROD = 283
        'ToqueSeguro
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
        auserAS_AcessoAssistencia = 327

        auserIMP_Acesso = 328
        auserIMP_ImportarDoc = 329
        auserIMP_ExportDados = 330

        ''' <summary>
        ''' The nine SERV_ENC codes occupy 331 to 339. Export variants come right after the export
        ''' code and import variants right after the import code.
        ''' </summary>
        auserSERV_ENC_Acesso = 331
        auserSERV_ENC_Settings = 332
        auserSERV_ENC_Export = 333
        auserSERV_ENC_Export_NET = 334
        auserSERV_ENC_Export_AUT = 335
        auserSERV_ENC_Export_CERT = 336
        auserSERV_ENC_Import = 337
        auserSERV_ENC_Import_NET = 338
        auserSERV_ENC_Import_ANA = 339

        'Ponto de Venda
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

        ''' <summary>
        ''' These four codes fill 154 to 157 inside the gap left in the stock range, even though
        ''' they are declared at the end of the enum.
        ''' </summary>
        auserINV_Acesso = 154
        auserINV_Manutencao = 155
        auserINV_Processa = 156
        auserINV_Recolha = 157

        ''' <summary>
        ''' Promotion access is 158, between the inventory codes and auserPROD_ANALISESTOCK. Its
        ''' maintenance and reopen codes jump to 358 and 359.
        ''' </summary>
        auserPROMO_Acesso = 158
        auserPROMO_Manutencao = 358
        auserPROMO_Reabrir = 359

        'Nao pode haver id maior
        auserLastInUse = 364
    End Enum


    ''' <summary>
    ''' The module has no access modifier, so it is Friend. Its fields are reachable by bare name
    ''' from anywhere in this assembly, and there is one copy of each for the whole process. Nothing
    ''' here assigns them, so each one stays Nothing until other code sets it.
    ''' </summary>
    Module Variaveis
        Public sInstFile As String
        Public spathSDF As String
        ''' <summary>
        ''' Nothing here links the two connection-string fields to spathSDF or to each other, so
        ''' changing the path does not update either string.
        ''' </summary>
        Public sConnSDF As String
        Public sConnectionDados As String
    End Module

End Namespace
