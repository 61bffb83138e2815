Imports System.Data.SqlClient
Imports EVBEFEN.Cyraren.GestaoComum
Imports EVBEFEN.Cyraren.Classes
Namespace Cyraren.Gestao
''' <summary>
''' Holds the licence switches for the commercial-management application on top of ClsLicenca, whose
''' Item and PropLogica stores back every property here. GetLicenca is the entry point: it opens the
''' licence, parses the option string position by position in LerOpcoesApp, then derives the display
''' name and title in ConfiguraLicenca. EscreveOpcoesLicenca maps the same switches back into a
''' 30-character code.
''' </summary>
Public Class clsLicFact : Inherits ClsLicenca

    ''' <summary>
    ''' AppID is set before Iniciar and before any ConfiguraLicenca call, because the name-building
    ''' Select branches on it; assigning another AppID afterwards selects another name branch.
    ''' </summary>
    Sub New()
        MyBase.New()
        AppID = Cyraren_AppID.GestaoComercial
        Me.Iniciar()
    End Sub

    ''' <summary>
    ''' Resets the engine and every switch LimparOpcoes covers, so each parse starts from known
    ''' defaults instead of the previous licence's values.
    ''' </summary>
    Private Sub Iniciar()
        BdEngine = CyrarenEngineSQL.SQLMSDE
        LimparOpcoes()
    End Sub
    Public Property Executavel() As AplicacoesLicencaGestao
        Get
            ' Any exception while reading the stored value is swallowed and None is returned, so
            ' this getter never throws.
            Try
                Executavel = Me.Item("Executavel")
            Catch
                Executavel = AplicacoesLicencaGestao.None
            End Try
        End Get
        Set(ByVal Value As AplicacoesLicencaGestao)
            Me.Item("Executavel") = Value
        End Set
    End Property
    Public Property TipoApp() As GestaoTipoBackOffice
        Get
            ' A failed read reports GestaoComercial, the same value LerOpcoesApp derives for a
            ' professional licence without a recognised position 30 letter.
            Try
                TipoApp = Me.Item("TipoApp")
            Catch
                TipoApp = GestaoTipoBackOffice.GestaoComercial
            End Try
        End Get
        Set(ByVal Value As GestaoTipoBackOffice)
            Me.Item("TipoApp") = Value
        End Set
    End Property
   
    ''' <summary>
    ''' Each Boolean switch below is stored through PropLogica under the key shown, and LerOpcoesApp
    ''' and EscreveOpcoesLicenca map most of them to one fixed character position of the option
    ''' string.
    ''' </summary>
    Public Property DT900Auto() As Boolean
        Get
            DT900Auto = Me.PropLogica("DT900Auto")
        End Get
        Set(ByVal Value As Boolean)
            Me.PropLogica("DT900Auto") = Value
        End Set
    End Property
    Public Property Transformar() As Boolean
        Get
            Transformar = Me.PropLogica("Transformar")
        End Get
        Set(ByVal Value As Boolean)
            Me.PropLogica("Transformar") = Value
        End Set
    End Property
    Public Property DocPDA() As Boolean
        Get
            DocPDA = Me.PropLogica("DocPDA")
        End Get
        Set(ByVal Value As Boolean)
            Me.PropLogica("DocPDA") = Value
        End Set
    End Property
    Public Property InvPDA() As Boolean
        Get
            InvPDA = Me.PropLogica("InvPDA")
        End Get
        Set(ByVal Value As Boolean)
            Me.PropLogica("InvPDA") = Value
        End Set
    End Property
    Public Property CmdPDA() As Boolean
        Get
            CmdPDA = Me.PropLogica("CmdPDA")
        End Get
        Set(ByVal Value As Boolean)
            Me.PropLogica("CmdPDA") = Value
        End Set
    End Property
    Public Property VersaoPOS() As Boolean
        Get
            VersaoPOS = Me.PropLogica("VersaoPOS")
        End Get
        Set(ByVal Value As Boolean)
            Me.PropLogica("VersaoPOS") = Value
        End Set
    End Property
    Public Property Light() As Boolean
        Get
            Light = Me.PropLogica("Light")
        End Get
        Set(ByVal Value As Boolean)
            Me.PropLogica("Light") = Value
        End Set
    End Property
    Public Property Assistencia() As Boolean
        Get
            Assistencia = Me.PropLogica("Assistencia")
        End Get
        Set(ByVal Value As Boolean)
            Me.PropLogica("Assistencia") = Value
        End Set
    End Property
    ''' <summary>
    ''' AssistenciaFinal and AssistenciaIsolada share position 20 with Assistencia as the letters r,
    ''' F and I, and LimparOpcoes does not reset these two.
    ''' </summary>
    Public Property AssistenciaFinal() As Boolean
        Get
            AssistenciaFinal = Me.PropLogica("AssistenciaFinal")
        End Get
        Set(ByVal Value As Boolean)
            Me.PropLogica("AssistenciaFinal") = Value
        End Set
    End Property
    Public Property AssistenciaIsolada() As Boolean
        Get
            AssistenciaIsolada = Me.PropLogica("AssistenciaIsolada")
        End Get
        Set(ByVal Value As Boolean)
            Me.PropLogica("AssistenciaIsolada") = Value
        End Set
    End Property
    Public Property Advancadas() As Boolean
        Get
            Advancadas = Me.PropLogica("Avancadas")
        End Get
        Set(ByVal Value As Boolean)
            Me.PropLogica("Avancadas") = Value
        End Set
    End Property
    Public Property Letras() As Boolean
        Get
            Letras = False
        End Get
        Set(ByVal Value As Boolean)
            Me.PropLogica("Letras") = Value
        End Set
    End Property
    Public Property Obras() As Boolean
        Get
            Obras = Me.PropLogica("Obras")
        End Get
        Set(ByVal Value As Boolean)
            Me.PropLogica("Obras") = Value
        End Set
    End Property
    Public Property RecTempos() As Boolean
        Get
            RecTempos = Me.PropLogica("RecTempos")
        End Get
        Set(ByVal Value As Boolean)
            Me.PropLogica("RecTempos") = Value
        End Set
    End Property
    Public Property Producao() As Boolean
        Get
            Producao = Me.PropLogica("Producao")
        End Get
        Set(ByVal Value As Boolean)
            Me.PropLogica("Producao") = Value
        End Set
    End Property
    Public Property ServerVenda() As Boolean
        Get
            ServerVenda = Me.PropLogica("ServerVenda")
        End Get
        Set(ByVal Value As Boolean)
            Me.PropLogica("ServerVenda") = Value
        End Set
    End Property
    Public Property ServerEncomendas() As Boolean
        Get
            ServerEncomendas = Me.PropLogica("ServerEncomendas")
        End Get
        Set(ByVal Value As Boolean)
            Me.PropLogica("ServerEncomendas") = Value
        End Set
    End Property
    Public Property ServerMobile() As Boolean
        Get
            ServerMobile = Me.PropLogica("ServerMobile")
        End Get
        Set(ByVal Value As Boolean)
            Me.PropLogica("ServerMobile") = Value
        End Set
    End Property
    Public Property PostoRemoto() As Boolean
        Get
            PostoRemoto = Me.PropLogica("PostoRemoto")
        End Get
        Set(ByVal Value As Boolean)
            Me.PropLogica("PostoRemoto") = Value
        End Set
    End Property
    Public Property Rede() As Boolean
        Get
            Rede = Me.PropLogica("Rede")
        End Get
        Set(ByVal Value As Boolean)
            Me.PropLogica("Rede") = Value
        End Set
    End Property
    Public Property Profissional() As Boolean
        Get
            Profissional = Me.PropLogica("Profissional")
        End Get
        Set(ByVal Value As Boolean)
            Me.PropLogica("Profissional") = Value
        End Set
    End Property
    Public Property UnidadesLineares() As Boolean
        Get
            UnidadesLineares = Me.PropLogica("UnidadesLineares")
        End Get
        Set(ByVal Value As Boolean)
            Me.PropLogica("UnidadesLineares") = Value
        End Set
    End Property
    Public Property Grelhas() As Boolean
        Get
            Grelhas = Me.PropLogica("Grelhas")
        End Get
        Set(ByVal Value As Boolean)
            Me.PropLogica("Grelhas") = Value
        End Set
    End Property
    Public Property Tesouraria() As Boolean
        Get
            Tesouraria = Me.PropLogica("Tesouraria")
        End Get
        Set(ByVal Value As Boolean)
            Me.Item("Tesouraria") = Value
        End Set
    End Property
    Public Property Encomendas() As Boolean
        Get
            Encomendas = Me.PropLogica("Encomendas")
        End Get
        Set(ByVal Value As Boolean)
            Me.PropLogica("Encomendas") = Value
        End Set
    End Property
    ''' <summary>
    ''' True only when MoedaBase, set from position 3 of the option string, is Euros; Escudos and
    ''' Outra both give False.
    ''' </summary>
    Public ReadOnly Property Euros() As Boolean
        Get
            Euros = Me.MoedaBase = CyrarenMoedas.Euros
        End Get
    End Property
    Public Property OpInterna() As GestaoTipoAplicacao
        Get
            ' A failed read reports GestaoComercial, which ConfiguraLicenca treats as the ordinary
            ' back office and names from TipoApp.
            Try
                OpInterna = Me.Item("OpInterna")
            Catch
                OpInterna = GestaoTipoAplicacao.GestaoComercial
            End Try
        End Get
        Set(ByVal Value As GestaoTipoAplicacao)
            Me.Item("OpInterna") = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns the switches to the unlicensed state. Switches it does not touch (RecTempos, Obras,
    ''' Programacao, Letras, AssistenciaFinal, AssistenciaIsolada, MoedaBase) keep their previous
    ''' values until LerOpcoesApp sets them.
    ''' </summary>
    Public Sub LimparOpcoes()
        Me.DataSubscricao = DateSerial(2007, 12, 31)
        Me.BdEngine = CyrarenEngineSQL.SQLMSDE
        ' Opções Propriedades
        Me.Encomendas = False
        Me.Grelhas = False
        Me.Profissional = False
        Me.Tesouraria = False
        Me.UnidadesLineares = False
        ' Opções Abertas
        Me.Rede = False
        Me.PostoRemoto = False
        Me.ServerEncomendas = False
        Me.ServerMobile = False
        Me.ServerVenda = False
        Me.Producao = False
        Me.Assistencia = False
        Me.Avancadas = False
        Me.CmdPDA = False
        Me.Light = False
        Me.VersaoPOS = False
        Me.DocPDA = False
        Me.InvPDA = False
        Me.OpInterna = GestaoTipoAplicacao.GestaoComercial
        Me.TipoApp = GestaoTipoBackOffice.GestaoComercial
        Me.DT900Auto = False
        Me.Transformar = False
        Me.GerirDoc = False
        Me.ServerMobile = False
    End Sub

    ''' <summary>
    ''' Runs the three stages in order and stops at the first that returns False. LerOpcoesApp reads
    ''' ListaOpcoes only once OpenLicenca has succeeded, and ConfiguraLicenca needs the parsed
    ''' switches, so the order cannot change.
    ''' </summary>
    Public Function GetLicenca(ByVal oConn As SqlConnection) As Boolean
        Dim bReturn As Boolean
        bReturn = Me.OpenLicenca(oConn)
        If bReturn Then
            ' A False here can only mean position 7 held "?" outside the Tesouraria AppID;
            ' ConfiguraLicenca is then skipped, so the name and title are not rebuilt.
            bReturn = Me.LerOpcoesApp(Me.ListaOpcoes)
            If bReturn Then
                bReturn = Me.ConfiguraLicenca()
            End If
        End If
        GetLicenca = bReturn
    End Function

    ''' <summary>
    ''' Builds AppNome and AppTitulo from AppID and the parsed switches. For some products it also
    ''' clears Encomendas, Grelhas and UnidadesLineares, so it must run after LerOpcoesApp. It
    ''' always returns True. Example: AppID GestaoComercial, OpInterna none of the special tools,
    ''' TipoApp GestaoComercial, Profissional, Encomendas and Tesouraria True, and engine SQLServer.
    ''' This gives the title "Gestão Comercial PRO SQL v", and AppNome is the same text behind the
    ''' fixed prefix.
    ''' </summary>
    Private Function ConfiguraLicenca() As Boolean
        Select Case Me.AppID
            Case Cyraren_AppID.GestaoComercial
                ' AppNome is reset only in this branch. An AppID the Select does not match keeps
                ' whatever AppNome held before, and only gains the suffix and prefix at the end.
                Me.AppLicenca = ""
                Me.AppNome = ""
                ' OpInterna picks a standalone tool name first; only when it is none of these does
                ' TipoApp choose the back-office name.
                If Me.OpInterna = GestaoTipoAplicacao.PostoVendaRemoto Then
                    Me.AppNome = "Gestor de Posto Remoto"
                ElseIf Me.OpInterna = GestaoTipoAplicacao.IntegradorVendasRemotas Then
                    Me.AppNome = "Integrador de Vendas"
                ElseIf Me.OpInterna = GestaoTipoAplicacao.IntegradorBaseDados Then
                    Me.AppNome = "Actualizar Dados(Gestão)"
                ElseIf Me.OpInterna = GestaoTipoAplicacao.FTPConnect Then
                    Me.AppNome = "FTP Connect "
                ElseIf Me.OpInterna = GestaoTipoAplicacao.FTPMobile Then
                    Me.AppNome = "FTP Mobile "
                Else
                    Select Case Me.TipoApp
                        Case GestaoTipoBackOffice.GestaoComercial
                            Me.AppNome = "Gestão Comercial"
                        Case GestaoTipoBackOffice.Facturacao
                            Me.AppNome = "Facturação"
                        Case GestaoTipoBackOffice.ToqueSeguro
                            Me.AppNome = "BackOffice Toque Seguro"
                        Case GestaoTipoBackOffice.POSSeguro
                            Me.AppNome = "BackOffice POS Seguro"
                    End Select
                End If
                ' For the two remote-sale tools, the back-office type adds a tag after the tool
                ' name. For example, PostoVendaRemoto with TipoApp ToqueSeguro gives "Gestor de
                ' Posto Remoto (POS) ".
                If Me.OpInterna = GestaoTipoAplicacao.PostoVendaRemoto Or Me.OpInterna = GestaoTipoAplicacao.IntegradorVendasRemotas Then
                    If Me.TipoApp = GestaoTipoBackOffice.ToqueSeguro Then
                        Me.AppNome = Me.AppNome & " (POS) "
                    ElseIf Me.TipoApp = GestaoTipoBackOffice.POSSeguro Then
                        Me.AppNome = Me.AppNome & " (TS) "
                    End If
                End If
                ' Tier suffix, checked in order. Light wins over everything. A non-professional
                ' licence gets no suffix. A professional one missing Encomendas or Tesouraria is
                ' STD, and only one with both is PRO. Example: Profissional True, Encomendas True,
                ' Tesouraria False gives " STD".
                If Me.Light Then
                    Me.AppNome = Me.AppNome & " LT"
                ElseIf Me.Profissional = False Then
                    Me.AppNome = Me.AppNome
                ElseIf Me.Encomendas = False Or Me.Tesouraria = False Then
                    Me.AppNome = Me.AppNome & " STD"
                Else
                    Me.AppNome = Me.AppNome & " PRO"
                End If
                ' The SQL tag is added after the tier, so it is always the last part before " v";
                ' SQLMSDE, Access and SQLCe add nothing.
                If Me.BdEngine = CyrarenEngineSQL.SQLServer Then
                    Me.AppNome = Me.AppNome & " SQL"
                End If
            ' Only the engine decides this name; Profissional and Light are not consulted for this
            ' AppID.
            Case Cyraren_AppID.Assistencia : Me.AppLicenca = ""
                If Me.BdEngine = CyrarenEngineSQL.SQLServer Then
                    Me.AppNome = "Assistência Técnica Pro SQL "
                Else
                    Me.AppNome = "Assistência Técnica Std "
                End If
            Case Cyraren_AppID.GestaoProducao : Me.AppLicenca = ""
                If Me.BdEngine = CyrarenEngineSQL.SQLServer Then
                    Me.AppNome = "Gestão Produção Pro "
                Else
                    Me.AppNome = "Gestão Produção STD "
                End If
                ' A non-professional licence replaces the engine-based name and clears Encomendas,
                ' Grelhas and UnidadesLineares, so these read False afterwards even if the option
                ' string set them.
                If Not Me.Profissional Then
                    Me.AppNome = "Produção Std"
                    Me.Encomendas = False
                    Me.Grelhas = False
                    Me.UnidadesLineares = False
                End If
            Case Cyraren_AppID.ToqueSeguro : Me.AppLicenca = ""
                ' A non-professional licence picks the LT or plain name and clears Encomendas,
                ' Grelhas and UnidadesLineares. A professional one is PRO only with Encomendas,
                ' otherwise STD. The SQL tag on the next line applies to all three.
                If Not Me.Profissional Then
                    If Me.Light Then
                        Me.AppNome = "Toque Seguro LT "
                    Else
                        Me.AppNome = "Toque Seguro "
                    End If
                    Me.Encomendas = False
                    Me.Grelhas = False
                    Me.UnidadesLineares = False
                ElseIf Me.Encomendas Then
                    Me.AppNome = "Toque Seguro PRO "
                Else
                    Me.AppNome = "Toque Seguro STD "
                End If
                If Me.BdEngine = CyrarenEngineSQL.SQLServer Then Me.AppNome = Me.AppNome & "SQL "
            Case Cyraren_AppID.POSSeguro : Me.AppLicenca = ""
                ' The engine-based name is set first and then replaced wholesale for a
                ' non-professional licence, so the SQL wording survives only on professional
                ' licences.
                If Me.BdEngine = CyrarenEngineSQL.SQLServer Then
                    Me.AppNome = "POS Seguro Pro SQL "
                Else
                    Me.AppNome = "POS Seguro STD "
                End If
                If Not Me.Profissional Then
                    If Me.Light Then
                        Me.AppNome = "POS Seguro LT "
                    Else
                        Me.AppNome = "POS Seguro "
                    End If
                    Me.Encomendas = False
                    Me.Grelhas = False
                    Me.UnidadesLineares = False
                End If
            ' These AppIDs get fixed names regardless of engine or switches.
            Case Cyraren_AppID.RecolhaTempos
                Me.AppLicenca = ""
                Me.AppNome = "Recolha de Tempos"
            Case Cyraren_AppID.ClienteEnc
                Me.AppNome = "FTP Connect"
                Me.AppLicenca = ""
            Case Cyraren_AppID.VendedorEnc
                Me.AppNome = "Equipa de Vendas "
                Me.AppLicenca = ""
        End Select
        ' Every branch ends here. " v" is appended, the result becomes AppTitulo, and only AppNome
        ' gets the fixed prefix, so the title is the shorter form.
        Me.AppNome = Me.AppNome & " v"
        Me.AppTitulo = Me.AppNome
        Me.AppNome = "CyraRen - " & Me.AppNome
        Return True
    End Function

    ''' <summary>
    ''' Encodes the switches into sRegisto, one character per position. It starts from a
    ''' 30-character template and replaces single characters in place with the Mid statement, so the
    ''' length stays 30. Positions 10, 22, 26 and 28 are never written and keep the template's
    ''' characters. Writing also changes switches: position 9 clears ServerVenda or PostoRemoto.
    ''' Always returns True.
    ''' </summary>
    Private Function EscreveOpcoesLicenca(ByRef sRegisto As String) As Boolean
        'Definicao Da licença
        sRegisto = "098765432101234567899876543210"
        ' Rede
        If Me.Rede = True Then
            Mid(sRegisto, 1, 1) = "R"
        Else
            Mid(sRegisto, 1, 1) = "M"
        End If
        ' Posicao 2 - Engine
        If Me.BdEngine = CyrarenEngineSQL.Access Then
            Mid(sRegisto, 2, 1) = "A"
        ElseIf Me.BdEngine = CyrarenEngineSQL.SQLServer Then
            Mid(sRegisto, 2, 1) = "S"
        ElseIf Me.BdEngine = CyrarenEngineSQL.SQLMSDE Then
            Mid(sRegisto, 2, 1) = "E"
        Else
            Mid(sRegisto, 2, 1) = "T"
        End If
        ' Posicao 3 - Moeda
        If Me.MoedaBase = CyrarenMoedas.Euros Then
            Mid(sRegisto, 3, 1) = "E"
        ElseIf Me.MoedaBase = CyrarenMoedas.Escudos Then
            Mid(sRegisto, 3, 1) = "P"
        Else
            Mid(sRegisto, 3, 1) = "O"
        End If
        ' Encomendas
        If Me.Encomendas = True Then
            Mid(sRegisto, 4, 1) = "E"
        Else
            Mid(sRegisto, 4, 1) = "N"
        End If
        ' Tesouraria
        If Me.Tesouraria = True Then
            Mid(sRegisto, 5, 1) = "T"
        Else
            Mid(sRegisto, 5, 1) = "Z"
        End If
        ' UnidadesLineares
        If Me.UnidadesLineares = True Then
            Mid(sRegisto, 6, 1) = "L"
        Else
            Mid(sRegisto, 6, 1) = "X"
        End If
        ' Profissional
        If Me.Profissional = True Then
            Mid(sRegisto, 7, 1) = "S"
        Else
            Mid(sRegisto, 7, 1) = "-"
        End If
        If Me.Grelhas = True Then
            Mid(sRegisto, 8, 1) = "G"
        Else
            Mid(sRegisto, 8, 1) = "X"
        End If
        ' PostoRemoto takes priority. When both are set, "P" is written and ServerVenda is cleared
        ' on this object, so building a code can change the switches it was built from. "9" means
        ' neither is set.
        If Me.PostoRemoto = True Then
            Mid(sRegisto, 9, 1) = "P"
            Me.ServerVenda = False
        ElseIf Me.ServerVenda = True Then
            Mid(sRegisto, 9, 1) = "S"
            Me.PostoRemoto = False
        Else
            Mid(sRegisto, 9, 1) = "9"
        End If
        ' Position 10 is skipped both here and in LerOpcoesApp, so it carries no switch.
        If Me.Producao = True Then
            Mid(sRegisto, 11, 1) = "P"
        Else
            Mid(sRegisto, 11, 1) = "V"
        End If
        If Me.RecTempos = True Then
            Mid(sRegisto, 12, 1) = "N"
        Else
            Mid(sRegisto, 12, 1) = "X"
        End If
        If Me.Programacao = True Then
            Mid(sRegisto, 13, 1) = "p"
        Else
            Mid(sRegisto, 13, 1) = "R"
        End If
        If Me.Obras = True Then
            Mid(sRegisto, 14, 1) = "Z"
        Else
            Mid(sRegisto, 14, 1) = "I"
        End If
        If Me.Letras = True Then
            Mid(sRegisto, 15, 1) = "G"
        Else
            Mid(sRegisto, 15, 1) = "L"
        End If
        If Me.VersaoPOS = True Then
            Mid(sRegisto, 16, 1) = "A"
        Else
            Mid(sRegisto, 16, 1) = "F"
        End If
        If Me.Avancadas = True Then
            Mid(sRegisto, 17, 1) = "N"
        Else
            Mid(sRegisto, 17, 1) = "A"
        End If
        If Me.DT900Auto = True Then
            Mid(sRegisto, 18, 1) = "d"
        Else
            Mid(sRegisto, 18, 1) = "z"
        End If
        If Me.Light = True Then
            Mid(sRegisto, 19, 1) = "T"
        Else
            Mid(sRegisto, 19, 1) = "A"
        End If
        ' The three assistance switches share one position. Final and Isolada together give "I",
        ' Final alone "F", and Assistencia alone "r"; "x" means no assistance. Isolada without
        ' Final is written as "r".
        If Me.Assistencia = True Then
            If Me.AssistenciaFinal And Me.AssistenciaIsolada Then
                Mid(sRegisto, 20, 1) = "I"
            ElseIf Me.AssistenciaFinal Then
                Mid(sRegisto, 20, 1) = "F"
            Else
                Mid(sRegisto, 20, 1) = "r"
            End If
        Else
            Mid(sRegisto, 20, 1) = "x"
        End If
        If Me.CmdPDA = True Then
            Mid(sRegisto, 21, 1) = "G"
        Else
            Mid(sRegisto, 21, 1) = "?"
        End If
        ' These letters are written only when their prerequisite holds (Encomendas for
        ' ServerEncomendas, Profissional for InvPDA and DocPDA), so a generated code never enables
        ' them for a licence lacking it.
        If Me.ServerEncomendas And Me.Encomendas = True Then
            Mid(sRegisto, 23, 1) = "C"
        Else
            Mid(sRegisto, 23, 1) = "_"
        End If
        If Me.Profissional And Me.InvPDA = True Then
            Mid(sRegisto, 24, 1) = "N"
        Else
            Mid(sRegisto, 24, 1) = "R"
        End If
        If Me.Profissional And Me.DocPDA = True Then
            Mid(sRegisto, 25, 1) = "D"
        Else
            Mid(sRegisto, 25, 1) = "X"
        End If
        If Me.ServerMobile Then
            Mid(sRegisto, 27, 1) = "A"
        Else
            Mid(sRegisto, 27, 1) = "@"
        End If
        If Me.GerirDoc = True Then
            Mid(sRegisto, 29, 1) = "G"
        Else
            Mid(sRegisto, 29, 1) = "D"
        End If
        ' Only Facturacao and ToqueSeguro have their own letters. GestaoComercial and POSSeguro
        ' both write "G", which the reader turns back into GestaoComercial.
        Select Case Me.TipoApp
            Case GestaoTipoBackOffice.Facturacao : Mid(sRegisto, 30, 1) = "F"
            Case GestaoTipoBackOffice.ToqueSeguro : Mid(sRegisto, 30, 1) = "T"
            Case Else : Mid(sRegisto, 30, 1) = "G"
        End Select
        Return True
    End Function

    ''' <summary>
    ''' Parses a licence option string into the switches. Iniciar runs first, so unmatched positions
    ''' fall back to defaults. Each position is read as one character with Mid. A string shorter
    ''' than 30 characters still parses: Mid returns an empty string past the end, and that position
    ''' takes its Case Else. Later blocks override earlier ones, so their order matters. Returns
    ''' False only when position 7 is "?" and AppID is not Tesouraria.
    ''' </summary>
    Public Function LerOpcoesApp(ByVal sRegistoOpcoes As String) As Boolean
        Dim bReturn As Boolean
        Me.Iniciar()
        bReturn = True
        Select Case Mid(sRegistoOpcoes, 1, 1)
            Case "R" : Me.Rede = True
            Case Else : Me.Rede = False
        End Select
        Select Case Mid(sRegistoOpcoes, 2, 1)
            Case "A" : Me.BdEngine = CyrarenEngineSQL.Access
            Case "S" : Me.BdEngine = CyrarenEngineSQL.SQLServer
            Case "E" : Me.BdEngine = CyrarenEngineSQL.SQLMSDE
            Case Else : Me.BdEngine = CyrarenEngineSQL.SQLCe
        End Select
        ' Posicao 3 - Moeda
        Select Case Mid(sRegistoOpcoes, 3, 1)
            Case "E" : Me.MoedaBase = CyrarenMoedas.Euros
            Case "P" : Me.MoedaBase = CyrarenMoedas.Escudos
            Case Else : Me.MoedaBase = CyrarenMoedas.Outra
        End Select
        ' Encomendas
        Select Case Mid(sRegistoOpcoes, 4, 1)
            Case "E" : Me.Encomendas = True
            Case Else : Me.Encomendas = False
        End Select
        ' Tesouraria
        Select Case Mid(sRegistoOpcoes, 5, 1)
            Case "T" : Me.Tesouraria = True
            Case Else : Me.Tesouraria = False
        End Select
        ' UnidadesLineares
        Select Case Mid(sRegistoOpcoes, 6, 1)
            Case "L" : Me.UnidadesLineares = True
            Case Else : Me.UnidadesLineares = False
        End Select
        ' Encomendas is cleared again here, so position 4 does not decide its final value. It ends
        ' up True only when position 7 is "S", and position 19 can still clear it.
        Me.Encomendas = False
        Select Case Mid(sRegistoOpcoes, 7, 1)
            Case "S" : Me.Profissional = True : Me.Encomendas = True
            ' "?" marks the licence invalid unless AppID is Tesouraria. Profissional is cleared in
            ' either case, because the next line sits outside the single-line If.
            Case "?" : If Not Me.AppID = Cyraren_AppID.Tesouraria Then bReturn = False
                Me.Profissional = False
            Case Else : Me.Profissional = False
        End Select
        'Posição 8
        Select Case Mid(sRegistoOpcoes, 8, 1)
            Case "S" : Me.Grelhas = True
            Case Else : Me.Grelhas = False
        End Select
        'Posição 9
        Me.VersaoPOS = False
        ' PostoRemoto and ServerVenda are cleared first, so at most one ends up True; any letter
        ' other than "P" or "S" leaves both False.
        Me.PostoRemoto = False
        Me.ServerVenda = False
        Select Case Mid(sRegistoOpcoes, 9, 1)
            Case "P" : Me.PostoRemoto = True : Me.ServerVenda = False
            Case "S" : Me.PostoRemoto = False : Me.ServerVenda = True
        End Select
        'Posição 11
        Select Case Mid(sRegistoOpcoes, 11, 1)
            Case "P" : Me.Producao = True
            Case Else : Me.Producao = False
        End Select
        'Posição 12
        Select Case Mid(sRegistoOpcoes, 12, 1)
            Case "N" : Me.RecTempos = True
            Case Else : Me.RecTempos = False
        End Select
        'Posição 13
        Select Case Mid(sRegistoOpcoes, 13, 1)
            Case "p" : Me.Programacao = True
            Case Else : Me.Programacao = False
        End Select
        'Posição 14
        Select Case Mid(sRegistoOpcoes, 14, 1)
            Case "Z" : Me.Obras = True
            Case Else : Me.Obras = False
        End Select
        'Posição 15
        Select Case Mid(sRegistoOpcoes, 15, 1)
            Case "G" : Me.Letras = True
            Case Else : Me.Letras = False
        End Select
        'Posição 16
        Select Case Mid(sRegistoOpcoes, 16, 1)
            Case "A" : Me.VersaoPOS = True
            Case Else : Me.VersaoPOS = False
        End Select
        'Posição 17
        Select Case Mid(sRegistoOpcoes, 17, 1)
            Case "N" : Me.Avancadas = True
            Case Else : Me.Avancadas = False
        End Select
        'Posição 18
        Select Case Mid(sRegistoOpcoes, 18, 1)
            Case "d" : Me.DT900Auto = True
            Case Else : Me.DT900Auto = False
        End Select
        'Posição 19
        Select Case Mid(sRegistoOpcoes, 19, 1)
            ' A Light licence ("T") turns off Profissional and Encomendas after positions 7 and 4
            ' set them. This runs before positions 23 to 27, so those dependent switches see the
            ' adjusted values. Example: "S" at 7 and "T" at 19 leave Profissional False, so "N" at
            ' 24 still gives InvPDA False.
            Case "T" : Me.Light = True : Me.Profissional = False : Me.Encomendas = False
            Case Else : Me.Light = False
        End Select
        'Posição 20
        Select Case Mid(sRegistoOpcoes, 20, 1)
            ' There is no Case Else. An unmatched letter leaves Assistencia False from Iniciar,
            ' while AssistenciaFinal and AssistenciaIsolada keep whatever they held before.
            Case "r" : Me.Assistencia = True : Me.AssistenciaFinal = False : Me.AssistenciaIsolada = False
            Case "F" : Me.Assistencia = True : Me.AssistenciaFinal = True : Me.AssistenciaIsolada = False
            Case "I" : Me.Assistencia = True : Me.AssistenciaFinal = True : Me.AssistenciaIsolada = True
        End Select
        'Posição 21
        Select Case Mid(sRegistoOpcoes, 21, 1)
            Case "G" : Me.CmdPDA = True
            Case Else : Me.CmdPDA = False
        End Select
        'Posição 23
        Select Case Mid(sRegistoOpcoes, 23, 1)
            ' These positions only turn a feature on when its prerequisite is already set.
            ' ServerEncomendas copies Encomendas, InvPDA copies Profissional, DocPDA needs both
            ' Profissional and Encomendas, and ServerMobile copies Profissional.
            Case "C" : Me.ServerEncomendas = Me.Encomendas
            Case Else : Me.ServerEncomendas = False
        End Select
        'Posição 24
        Select Case Mid(sRegistoOpcoes, 24, 1)
            Case "N" : Me.InvPDA = Me.Profissional
            Case Else : Me.InvPDA = False
        End Select
        'Posição 25
        Select Case Mid(sRegistoOpcoes, 25, 1)
            Case "D" : Me.DocPDA = Me.Profissional And Me.Encomendas
            Case Else : Me.DocPDA = False
        End Select
        ' Transformar has no position of its own; it follows Profissional after the Light
        ' adjustment.
        Me.Transformar = Me.Profissional
        'posição 27
        Select Case Mid(sRegistoOpcoes, 27, 1)
            Case "A" : Me.ServerMobile = Me.Profissional
            Case Else : Me.ServerMobile = False
        End Select
        ' Every statement after Then belongs to this single-line If, so an invalid licence clears
        ' all these switches together. It runs before positions 29 and 30, so a "T" at 30 still
        ' turns Tesouraria on afterwards.
        If Not bReturn Then Me.Encomendas = False : Me.Tesouraria = False : Me.Avancadas = False : Me.Letras = False : Me.Assistencia = False : Me.ServerMobile = False : Me.ServerEncomendas = False
        'posição 29
        Select Case Mid(sRegistoOpcoes, 29, 1)
            Case "G" : Me.GerirDoc = True
            Case Else : Me.GerirDoc = False
        End Select
        'posição 30
        Select Case Mid(sRegistoOpcoes, 30, 1)
            Case "G" : Me.TipoApp = GestaoTipoBackOffice.GestaoComercial
            Case "F" : Me.TipoApp = GestaoTipoBackOffice.Facturacao
            ' "T" also forces VersaoPOS and Tesouraria on, regardless of what positions 5 and 16
            ' held.
            Case "T" : Me.TipoApp = GestaoTipoBackOffice.ToqueSeguro : Me.VersaoPOS = True : Me.Tesouraria = True
            ' Without a recognised letter, TipoApp is derived: VersaoPOS gives ToqueSeguro, else
            ' Profissional gives GestaoComercial, else Facturacao. For example, an empty position
            ' 30 with "F" at 16 and "S" at 7 yields GestaoComercial.
            Case Else
                If Me.VersaoPOS Then
                    Me.TipoApp = GestaoTipoBackOffice.ToqueSeguro
                ElseIf Me.Profissional Then
                    Me.TipoApp = GestaoTipoBackOffice.GestaoComercial
                Else
                    Me.TipoApp = GestaoTipoBackOffice.Facturacao
                End If
        End Select
        Return bReturn
    End Function
End Class
End Namespace
