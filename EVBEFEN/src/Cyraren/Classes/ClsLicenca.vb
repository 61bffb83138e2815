Imports EVBEFEN.Cyraren.Engine
Imports EVBEFEN.Cyraren.Rotinas
Imports System.Data.SqlClient
Namespace Cyraren.Classes



    ''' <summary>
    ''' Holds the application's licence and company data, and checks or rewrites the encrypted
    ''' licence row with Id 3 in the configuration table named by AppConfig. OpenLicenca reads that
    ''' row and decrypts the serial, company name and contributor number, using keys chained from
    ''' AppCod and the decrypted serial. It then decrypts the three Obs columns into fixed-position
    ''' text, which ValidarDadosVersao parses into subscription, attempt count, expiry and option
    ''' list, and IdentificarMotorSQL checks the server edition. RegistarLicenca runs the chain in
    ''' reverse: RegistarNovasOpcoes lays out the plaintext, and each piece is encrypted with the
    ''' matching key before the row is reinserted. AppID must be assigned before opening or
    ''' registering, because its setter chooses AppCod, the first key in the chain; ErroNumero and
    ''' Mensagem carry the outcome that MensagemErro formats.
    ''' </summary>
    Public Class ClsLicenca
        ''' <summary>
        ''' Key for the serial-number column, chosen by the AppID setter; it keeps the value from
        ''' Iniciar until AppID is assigned through the property.
        ''' </summary>
        Private AppCod As String
        Private mvarAppNome As String
        Private mvarAppLicenca As String
        Private mvarAppTitulo As String
        Private mvarAppID As Int16
        Private mvarAppIDHasp As Int16
        Private mvarAppNumSerie As String
        Private mvarAppVersaoDados As String
        Private mvarAppDataSubscricao As Date
        Private mvarAppSubscricao As Boolean
        Private mvarAppFechada As Boolean
        Private mvarAppStatus As Boolean
        Private mvarAppMensagem As String
        Private mvarAppTentativas As Int16
        Private mvarAppDataLimite As Date
        Private mvarAppTemLimite As Boolean
        Private mvarAppConfig As String
        Private mvarValida As Boolean
        Private mvarMensagem As String
        Private mvarErro As Int32

        Private mvarEmpresaNome As String
        Private mvarEmpresaMorada As String
        Private mvarEmpresaLocalidade As String
        Private mvarEmpresaCPostal As String
        Private mvarEmpresaNCtr As String
        Private mvarEmpresaConservatoria As String
        Private mvarEmpresaTelefones As String
        Private mvarEmpresaCapitalSocial As String
        Private mvarEmpresaObs As String
        Private mvarEmpresaCAE As String
        Private mvarEmpresaActividade As String
        Private mvarEmpresaNSS As String
        Private mvarAppEmpresa As String
        Private mvarAppEmpObs As String
        Private mvarAppEmpMorada As String
        Private mvarAppEmpLocal As String
        Private mvarAppEmpCPostal As String
        Private mvarAppEmpNCtr As String
        Private mvarAppEmpConservatoria As String
        Private mvarAppEmpCapitalSocial As String
        Private mvarAppEmpTelefone As String
        Private mvarAppEmpActividade As String
        Private mvarAppEmpNSS As String
        Private mvarAppEmpCAE As String
        Private mvarAppEmpNIFGerente As String
        Private mvarEmpresaID As Int32
        Private mvarEmpresaCod As String
        Private mvarGabinete As Boolean
        Private mvarOperacional As Boolean
        Private mvarAppLigacao As Boolean
        Private mvarMonoCondominio As Boolean
        Private mvarHaspID As Int32
        Private mvarChaveActivacao As String
        Private mvarListaOpcoes As String
        Private mvarIDFichaHaspLida As Int32
        ''' <summary>
        ''' Decrypted or freshly built plaintext of Obs1, Obs2 and Obs3. OpenLicenca fills them for
        ''' ValidarDadosVersao to parse, and RegistarNovasOpcoes fills them for RegistarLicenca to
        ''' encrypt.
        ''' </summary>
        Private mTmpSubscricao As String
        Private mTmpDataLimite As String
        Private mTmpFichaHasp As String
        ''' <summary>
        ''' Receives CodigoInterno from each of the six decryption steps in OpenLicenca, in column
        ''' order: serial, name, contributor number, Obs1, Obs2, Obs3.
        ''' </summary>
        Private m_info(5) As Int32
        ''' <summary>
        ''' Full serial and contributor-number composites: 25 characters of their own value up to an
        ''' "SS]" marker plus padding, then the 30-character option list, then the other composite's
        ''' 25-character block.
        ''' </summary>
        Private mTmpAppOpcoesSerie As String
        Private mTmpAppOpcoesCtr As String
        Private mvarEmpresaPathFiles As String
        Private mvarEmpresaPathImagens As String
        Private mvarAppEmpPathFiles As String
        Private mvarAppEmpPathImagens As String
        Private mvarAppEmpBdGestao As String
        Private mvarGestDocON As Boolean
        Private mvarGestDocErro As String
        Private mvarDataSubscricao As Date
        ''' <summary>
        ''' Within this class BdEngine is assigned only in Iniciar, while BdEngineLida is
        ''' overwritten by IdentificarMotorSQL with the engine detected on the server.
        ''' </summary>
        Private mvarBdEngine As CyrarenEngineSQL
        Private mvarBdEngineLida As CyrarenEngineSQL

        ''' <summary>
        ''' Six counters read through Postos and folded into the control line; Iniciar and
        ''' OpenLicenca reset them to zero and no method here raises them.
        ''' </summary>
        Private m_Postos(5) As Int32

        ''' <summary>
        ''' Backing store for the keyed properties. Keys are stored upper-case so lookups ignore
        ''' case, and Demo, GerirDoc, Programacao, Avancadas, MoedaBase and MoedaSigla live here
        ''' rather than in fields.
        ''' </summary>
        Private m_Propriedades As Collections.Hashtable
        ''' <summary>
        ''' Shared error-text table, built once by the first constructed instance and then read by
        ''' MensagemErro of every instance.
        ''' </summary>
        Private Shared TabErros As Collections.Hashtable = Nothing

        Public Event OnExecute(ByVal Mensagem As String)
        Public Event OnError(ByVal Mensagem As String)

        ''' <summary>
        ''' The property table must exist before Iniciar runs, because Iniciar writes the currency
        ''' and flag properties through it.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            m_Propriedades = New Collections.Hashtable
            Iniciar()
            CarregarListaErros()
        End Sub

        ''' <summary>
        ''' Resets to an unopened state: licence invalid, ErroNumero -1, default company data, zero
        ''' posts, cleared property table. mvarAppID is written directly rather than through the
        ''' property, so AppCod keeps the value set here instead of one the AppID setter would
        ''' choose.
        ''' </summary>
        Private Sub Iniciar()

            m_Propriedades.Clear()

            mvarValida = False
            mvarAppID = 0
            mvarMensagem = "Licença não foi aberta."
            MvarEmpresaCapitalSocial = ""
            MvarEmpresaConservatoria = ""
            MvarEmpresaCPostal = "0000-000 Localidade"
            MvarEmpresaMorada = "Rua Exemplo, 1 1ºA"
            MvarEmpresaNCtr = ""
            MvarEmpresaNome = "Cyraren - Sistemas de Informação, Lda"
            MvarEmpresaObs = ""
            MvarEmpresaTelefones = ""
            AppCod = "xxxx"
            MvarAppConfig = "Config"
            MvarOperacional = False
            MvarAppEmpresa = "Cyraren - Sistemas de Informação, Lda"
            MvarAppLicenca = "Entrada e Validação da Aplicação"
            MvarAppNome = "CyraRen"
            MvarGabinete = False
            MvarAppLigacao = False
            MvarEmpresaID = -1
            MvarEmpresaCod = ""
            MvarErro = -1
            MvarAppSubscricao = False
            MvarAppTentativas = 0
            MvarAppFechada = False
            MvarAppStatus = False

            m_Postos(0) = 0
            m_Postos(1) = 0
            m_Postos(2) = 0
            m_Postos(3) = 0
            m_Postos(4) = 0
            m_Postos(5) = 0
            mvarGestDocON = False
            mvarGestDocErro = ""

            BdEngineLida = CyrarenEngineSQL.SQLServer
            BdEngine = CyrarenEngineSQL.SQLMSDE

            MoedaBase = CyrarenMoedas.Euros
            MoedaSigla = "€"


            GerirDoc = False
            Programacao = False
            Avancadas = False
            Demo = False


        End Sub

        ''' <summary>
        ''' Holds the exception or database text that MensagemErro appends for error codes of 200
        ''' and above.
        ''' </summary>
        Public Property Mensagem() As String
            Get
                Return mvarMensagem
            End Get
            Set(ByVal Value As String)
                mvarMensagem = Value
            End Set
        End Property
        Public Property DataSubscricao() As Date
            Get
                Return mvarDataSubscricao
            End Get
            Set(ByVal Value As Date)
                mvarDataSubscricao = Value
            End Set
        End Property
        ''' <summary>
        ''' A missing key reads as an empty string rather than Nothing; writing adds or replaces
        ''' under the upper-cased key, so "moedasigla" and "MoedaSigla" name the same entry.
        ''' </summary>
        Public Default Property Item(ByVal Key As String) As Object
            Get
                If m_Propriedades.ContainsKey(UCase(Key)) Then
                    Return m_Propriedades.Item(UCase(Key))
                Else
                    Return ""
                End If
            End Get
            Set(ByVal Value As Object)
                If m_Propriedades.ContainsKey(UCase(Key)) Then
                    m_Propriedades.Item(UCase(Key)) = Value
                Else
                    m_Propriedades.Add(UCase(Key), Value)
                End If
            End Set
        End Property


        ''' <summary>
        ''' Reads False both for a missing key and for a stored value CBool cannot convert, such as
        ''' the text "abc".
        ''' </summary>
        Public Property PropLogica(ByVal Key As String) As Boolean
            Get
                If m_Propriedades.ContainsKey(UCase(Key)) Then
                    Try
                        Return CBool(m_Propriedades.Item(UCase(Key)))
                    Catch Exp As Exception
                        Return False
                    End Try
                Else
                    Return False
                End If
            End Get
            Set(ByVal Value As Boolean)
                If m_Propriedades.ContainsKey(UCase(Key)) Then
                    m_Propriedades.Item(UCase(Key)) = Value
                Else
                    m_Propriedades.Add(UCase(Key), Value)
                End If
            End Set
        End Property
        ''' <summary>
        ''' Same pattern with CInt: missing or unconvertible values read as 0, so MoedaBase then
        ''' returns the enumeration value 0.
        ''' </summary>
        Public Property PropInteiro(ByVal Key As String) As Int32
            Get
                If m_Propriedades.ContainsKey(UCase(Key)) Then
                    Try
                        Return CInt(m_Propriedades.Item(UCase(Key)))
                    Catch Exp As Exception
                        Return CInt(0)
                    End Try
                Else
                    Return CInt(0)
                End If
            End Get
            Set(ByVal Value As Int32)
                If m_Propriedades.ContainsKey(UCase(Key)) Then
                    m_Propriedades.Item(UCase(Key)) = Value
                Else
                    m_Propriedades.Add(UCase(Key), Value)
                End If
            End Set
        End Property

        Public Property BdEngine() As CyrarenEngineSQL
            Get
                Return mvarBdEngine
            End Get
            Set(ByVal Value As CyrarenEngineSQL)
                mvarBdEngine = Value
            End Set
        End Property
        Public Property BdEngineLida() As CyrarenEngineSQL
            Get
                Return mvarBdEngineLida
            End Get
            Set(ByVal Value As CyrarenEngineSQL)
                mvarBdEngineLida = Value
            End Set
        End Property

        Public Property Demo() As Boolean
            Get
                Return PropLogica("Demo")
            End Get
            Set(ByVal Value As Boolean)
                PropLogica("Demo") = Value
            End Set
        End Property
        Public Property GerirDoc() As Boolean
            Get
                Return Me.PropLogica("GerirDoc")
            End Get
            Set(ByVal Value As Boolean)
                Me.PropLogica("GerirDoc") = Value
            End Set
        End Property



        ''' <summary>
        ''' Stored as an integer in the property table and cast back to the enumeration on every
        ''' read.
        ''' </summary>
        Public Property MoedaBase() As CyrarenMoedas
            Get
                Return CType(PropInteiro("MoedaBase"), CyrarenMoedas)
            End Get
            Set(ByVal Value As CyrarenMoedas)
                PropInteiro("MoedaBase") = Value
            End Set
        End Property
        Public Property MoedaSigla() As String
            Get
                Return Me.Item("MoedaSigla")
            End Get
            Set(ByVal Value As String)
                Me.Item("MoedaSigla") = Value
            End Set
        End Property
        Public Property Programacao() As Boolean
            Get
                Return PropLogica("Programacao")
            End Get
            Set(ByVal Value As Boolean)
                PropLogica("Programacao") = Value
            End Set
        End Property

        Public Property Avancadas() As Boolean
            Get
                Return PropLogica("Avancadas")
            End Get
            Set(ByVal Value As Boolean)
                PropLogica("Avancadas") = Value
            End Set
        End Property
        Public Property GestDocErro() As String
            Get
                Return mvarGestDocErro
            End Get
            Set(ByVal Value As String)
                mvarGestDocErro = Value
            End Set
        End Property
        Public Property GestDocON() As Boolean
            Get
                Return mvarGestDocON
            End Get
            Set(ByVal Value As Boolean)
                mvarGestDocON = Value
            End Set
        End Property
        ''' <summary>
        ''' Index must be 0 to 5; any other value makes the array access raise
        ''' IndexOutOfRangeException.
        ''' </summary>
        Public ReadOnly Property Postos(ByVal Index As Int16) As Int32
            Get
                Return m_Postos(Index)
            End Get
        End Property
        ''' <summary>
        ''' Hardware key number read back from positions 41-50 of the decrypted Obs3 line by
        ''' ValidarDadosVersao.
        ''' </summary>
        Public Property IDFichaHaspLida() As Int32
            Get
                Return mvarIDFichaHaspLida
            End Get
            Set(ByVal Value As Int32)
                mvarIDFichaHaspLida = Value
            End Set
        End Property

        ''' <summary>
        ''' The 30-character option list that OpenLicenca takes from positions 26-55 of the serial
        ''' and contributor composites.
        ''' </summary>
        Public Property ListaOpcoes() As String
            Get
                Return mvarListaOpcoes
            End Get
            Set(ByVal Value As String)
                mvarListaOpcoes = Value
            End Set
        End Property

        Public Property ChaveActivacao() As String
            Get
                Return mvarChaveActivacao
            End Get
            Set(ByVal Value As String)
                mvarChaveActivacao = Value
            End Set
        End Property

        ''' <summary>
        ''' Used by Verificar, Seguranca and the control line, and written into Obs3 by
        ''' RegistarNovasOpcoes as ten digits.
        ''' </summary>
        Public Property HaspID() As Int32
            Get
                Return mvarHaspID
            End Get
            Set(ByVal Value As Int32)
                mvarHaspID = Value
            End Set
        End Property

        ''' <summary>
        ''' -1 means no operation has run; MensagemErro turns the number into text.
        ''' </summary>
        Public Property ErroNumero() As Int32
            Get
                Return mvarErro
            End Get
            Set(ByVal Value As Int32)
                mvarErro = Value
            End Set
        End Property

        Public Property AppEmpNIFGerente() As String
            Get
                Return mvarAppEmpNIFGerente
            End Get
            Set(ByVal Value As String)
                mvarAppEmpNIFGerente = Value
            End Set
        End Property

        Public Property AppEmpObs() As String
            Get
                Return mvarAppEmpObs
            End Get
            Set(ByVal Value As String)
                mvarAppEmpObs = Value
            End Set
        End Property
        Public Property AppEmpCapitalSocial() As String
            Get
                Return mvarAppEmpCapitalSocial
            End Get
            Set(ByVal Value As String)
                mvarAppEmpCapitalSocial = Value
            End Set
        End Property
        Public Property AppEmpConservatoria() As String
            Get
                Return mvarAppEmpConservatoria
            End Get
            Set(ByVal Value As String)
                mvarAppEmpConservatoria = Value
            End Set
        End Property
        ''' <summary>
        ''' A serial ending in DEMO, in any letter case, shifts the number by 5. For example, AppID
        ''' value 3 with serial "X-demo" gives 8, and any other serial gives 3.
        ''' </summary>
        Public ReadOnly Property AppIDHasp() As Int32
            Get
                If UCase(Right(AppNumSerie, 4)) = "DEMO" Then
                    Return (CInt(AppID) + 5)
                Else
                    Return CInt(AppID)
                End If
            End Get
        End Property
        Public Property EmpresaLocalidade() As String
            Get
                Return mvarEmpresaLocalidade
            End Get
            Set(ByVal Value As String)
                mvarEmpresaLocalidade = Value
            End Set
        End Property
        Public Property AppEmpTelefone() As String
            Get
                Return mvarAppEmpTelefone
            End Get
            Set(ByVal Value As String)
                mvarAppEmpTelefone = Value
            End Set
        End Property
        Public Property EmpresaNSS() As String
            Get
                Return mvarEmpresaNSS
            End Get
            Set(ByVal Value As String)
                mvarEmpresaNSS = Value
            End Set
        End Property
        Public Property EmpresaActividade() As String
            Get
                Return mvarEmpresaActividade
            End Get
            Set(ByVal Value As String)
                mvarEmpresaActividade = Value
            End Set
        End Property
        Public Property EmpresaCAE() As String
            Get
                Return mvarEmpresaCAE
            End Get
            Set(ByVal Value As String)
                mvarEmpresaCAE = Value
            End Set
        End Property
        Public Property EmpresaPathFiles() As String
            Get
                Return mvarEmpresaPathFiles
            End Get
            Set(ByVal Value As String)
                mvarEmpresaPathFiles = Value
            End Set
        End Property
        Public Property EmpresaPathImagens() As String
            Get
                Return mvarEmpresaPathImagens
            End Get
            Set(ByVal Value As String)
                mvarEmpresaPathImagens = Value
            End Set
        End Property
        Public Property AppEmpPathFiles() As String
            Get
                Return mvarAppEmpPathFiles
            End Get
            Set(ByVal Value As String)
                mvarAppEmpPathFiles = Value
            End Set
        End Property
        Public Property AppEmpPathImagens() As String
            Get
                Return mvarAppEmpPathImagens
            End Get
            Set(ByVal Value As String)
                mvarAppEmpPathImagens = Value
            End Set
        End Property
        Public Property AppEmpCAE() As String
            Get
                Return mvarAppEmpCAE
            End Get
            Set(ByVal Value As String)
                mvarAppEmpCAE = Value
            End Set
        End Property
        Public Property AppEmpNSS() As String
            Get
                Return mvarAppEmpNSS
            End Get
            Set(ByVal Value As String)
                mvarAppEmpNSS = Value
            End Set
        End Property
        Public Property AppEmpLocal() As String
            Get
                Return mvarAppEmpLocal
            End Get
            Set(ByVal Value As String)
                mvarAppEmpLocal = Value
            End Set
        End Property
        Public Property AppEmpActividade() As String
            Get
                Return mvarAppEmpActividade
            End Get
            Set(ByVal Value As String)
                mvarAppEmpActividade = Value
            End Set
        End Property
        Public Property AppEmpBdGestao() As String
            Get
                Return mvarAppEmpBdGestao
            End Get
            Set(ByVal Value As String)
                mvarAppEmpBdGestao = Value
            End Set
        End Property
        Public Property MonoCondominio() As Boolean
            Get
                Return mvarMonoCondominio
            End Get
            Set(ByVal Value As Boolean)
                mvarMonoCondominio = Value
            End Set
        End Property
        Public Property AppDataLimite() As Date
            Get
                Return mvarAppDataLimite
            End Get
            Set(ByVal Value As Date)
                mvarAppDataLimite = Value
            End Set
        End Property
        Public Property AppTemLimite() As Boolean
            Get
                Return mvarAppTemLimite
            End Get
            Set(ByVal Value As Boolean)
                mvarAppTemLimite = Value
            End Set
        End Property
        Public Property AppDataSubscricao() As Date
            Get
                Return mvarAppDataSubscricao
            End Get
            Set(ByVal Value As Date)
                mvarAppDataSubscricao = Value
            End Set
        End Property
        Public Property AppSubscricao() As Boolean
            Get
                Return mvarAppSubscricao
            End Get
            Set(ByVal Value As Boolean)
                mvarAppSubscricao = Value
            End Set
        End Property
        Public Property AppFechada() As Boolean
            Get
                Return mvarAppFechada
            End Get
            Set(ByVal Value As Boolean)
                mvarAppFechada = Value
            End Set
        End Property
        Public Property AppStatus() As Boolean
            Get
                Return mvarAppStatus
            End Get
            Set(ByVal Value As Boolean)
                mvarAppStatus = Value
            End Set
        End Property
        Public Property AppTentativas() As Int16
            Get
                Return mvarAppTentativas
            End Get
            Set(ByVal Value As Int16)
                mvarAppTentativas = Value
            End Set
        End Property
        Public Property AppVersaoDados() As String
            Get
                Return mvarAppVersaoDados
            End Get
            Set(ByVal Value As String)
                mvarAppVersaoDados = Value
            End Set
        End Property

        Public Property AppMensagem() As String
            Get
                Return mvarAppMensagem
            End Get
            Set(ByVal Value As String)
                mvarAppMensagem = Value
            End Set
        End Property

        Public Property EmpresaCod() As String
            Get
                Return mvarEmpresaCod
            End Get
            Set(ByVal Value As String)
                mvarEmpresaCod = Value
            End Set
        End Property

        Public Property EmpresaID() As Int32
            Get
                Return mvarEmpresaID
            End Get
            Set(ByVal Value As Int32)
                mvarEmpresaID = Value
            End Set
        End Property
        Public Property AppLigacao() As Boolean
            Get
                Return mvarAppLigacao
            End Get
            Set(ByVal Value As Boolean)
                mvarAppLigacao = Value
            End Set
        End Property

        Public Property AppTitulo() As String
            Get
                Return mvarAppTitulo
            End Get
            Set(ByVal Value As String)
                mvarAppTitulo = Value
            End Set
        End Property
        Public Property AppEmpresa() As String
            Get
                Return mvarAppEmpresa
            End Get
            Set(ByVal Value As String)
                mvarAppEmpresa = Value
            End Set
        End Property
        Public Property AppEmpMorada() As String
            Get
                Return mvarAppEmpMorada
            End Get
            Set(ByVal Value As String)
                mvarAppEmpMorada = Value
            End Set
        End Property
        Public Property AppEmpCPostal() As String
            Get
                Return mvarAppEmpCPostal
            End Get
            Set(ByVal Value As String)
                mvarAppEmpCPostal = Value
            End Set
        End Property
        Public Property AppEmpNCtr() As String
            Get
                Return mvarAppEmpNCtr
            End Get
            Set(ByVal Value As String)
                mvarAppEmpNCtr = Value
            End Set
        End Property
        Public Property AppLicenca() As String
            Get
                Return mvarAppLicenca
            End Get
            Set(ByVal Value As String)
                mvarAppLicenca = Value
            End Set
        End Property
        Public Property AppNome() As String
            Get
                Return mvarAppNome
            End Get
            Set(ByVal Value As String)
                mvarAppNome = Value
            End Set
        End Property

        ''' <summary>
        ''' Switching off copies the company fields into their AppEmp counterparts and clears
        ''' EmpresaCod; switching on only changes the flag.
        ''' </summary>
        Public Property Operacional() As Boolean
            Get
                Return mvarOperacional
            End Get
            Set(ByVal Value As Boolean)
                mvarOperacional = Value
                If Value = False Then
                    AppEmpresa = EmpresaNome
                    AppEmpMorada = EmpresaMorada
                    AppEmpLocal = EmpresaLocalidade
                    AppEmpCPostal = EmpresaCPostal
                    AppEmpNCtr = EmpresaNCtr
                    EmpresaCod = ""
                    AppEmpActividade = EmpresaActividade
                    AppEmpCAE = EmpresaCAE
                    AppEmpNSS = EmpresaNSS
                    AppEmpConservatoria = EmpresaConservatoria
                    AppEmpCapitalSocial = EmpresaCapitalSocial
                    AppEmpPathFiles = EmpresaPathFiles
                    AppEmpPathImagens = EmpresaPathImagens
                End If
            End Set
        End Property
        ''' <summary>
        ''' The setter also picks AppCod, the key OpenLicenca and RegistarLicenca use for the serial
        ''' column. Several applications share a code, and any value not listed gets the fallback
        ''' code, so assign AppID before opening or registering a licence.
        ''' </summary>
        Public Property AppID() As Cyraren_AppID
            Get
                Return CType(mvarAppID, Cyraren_AppID)
            End Get
            Set(ByVal Value As Cyraren_AppID)
                mvarAppID = Value
                Select Case Value
                    Case Cyraren_AppID.Contabilidade : AppCod = "TNOC"
                    Case Cyraren_AppID.Assistencia : AppCod = "TCAF"
                    Case Cyraren_AppID.GestaoComercial : AppCod = "TCAF"
                    Case Cyraren_AppID.GestaoProducao : AppCod = "TCAF"
                    Case Cyraren_AppID.ToqueSeguro : AppCod = "TCAF"
                    Case Cyraren_AppID.POSSeguro : AppCod = "TCAF"
                    Case Cyraren_AppID.RecolhaTempos : AppCod = "TCAF"
                    Case Cyraren_AppID.ClienteEnc : AppCod = "TCAF"
                    Case Cyraren_AppID.Tesouraria : AppCod = "OSET"
                    Case Cyraren_AppID.Salarios : AppCod = "ALSA"
                    Case Cyraren_AppID.Condominios : AppCod = "DNOC"
                    Case Cyraren_AppID.Imobilizado : AppCod = "BOMI"
                    Case Cyraren_AppID.CNA : AppCod = "BOMI"
                    Case Cyraren_AppID.VendedorEnc : AppCod = "TCAF"
                    Case Cyraren_AppID.PDA : AppCod = "ADPA"
                    Case Cyraren_AppID.Documental : AppCod = "CODG"
                    Case Else : AppCod = "XXXX"
                End Select
            End Set
        End Property
        Public Property AppConfig() As String
            Get
                Return mvarAppConfig
            End Get
            Set(ByVal Value As String)
                mvarAppConfig = Value
            End Set
        End Property
        Public Property EmpresaObs() As String
            Get
                Return mvarEmpresaObs
            End Get
            Set(ByVal Value As String)
                mvarEmpresaObs = Value
            End Set
        End Property
        Public Property EmpresaCapitalSocial() As String
            Get
                Return mvarEmpresaCapitalSocial
            End Get
            Set(ByVal Value As String)
                mvarEmpresaCapitalSocial = Value
            End Set
        End Property
        Public Property EmpresaTelefones() As String
            Get
                Return mvarEmpresaTelefones
            End Get
            Set(ByVal Value As String)
                mvarEmpresaTelefones = Value
            End Set
        End Property
        Public Property EmpresaConservatoria() As String
            Get
                Return mvarEmpresaConservatoria
            End Get
            Set(ByVal Value As String)
                mvarEmpresaConservatoria = Value
            End Set
        End Property
        ''' <summary>
        ''' Writes both fields, so AppEmpNCtr follows every assignment, including the intermediate
        ''' decrypted composite OpenLicenca stores here before cutting it.
        ''' </summary>
        Public Property EmpresaNCtr() As String
            Get
                Return mvarEmpresaNCtr
            End Get
            Set(ByVal Value As String)
                mvarEmpresaNCtr = Value
                mvarAppEmpNCtr = Value
            End Set
        End Property
        Public Property EmpresaCPostal() As String
            Get
                Return mvarEmpresaCPostal
            End Get
            Set(ByVal Value As String)
                mvarEmpresaCPostal = Value
            End Set
        End Property
        Public Property EmpresaMorada() As String
            Get
                Return mvarEmpresaMorada
            End Get
            Set(ByVal Value As String)
                mvarEmpresaMorada = Value
            End Set
        End Property
        Public Property AppNumSerie() As String
            Get
                Return mvarAppNumSerie
            End Get
            Set(ByVal Value As String)
                mvarAppNumSerie = Value
            End Set
        End Property
        Public Property EmpresaNome() As String
            Get
                Return mvarEmpresaNome
            End Get
            Set(ByVal Value As String)
                mvarEmpresaNome = Value

            End Set
        End Property
        ''' <summary>
        ''' Result of the last OpenLicenca call; Iniciar starts it as False.
        ''' </summary>
        Public Property Valida() As Boolean
            Get
                Return mvarValida
            End Get
            Set(ByVal Value As Boolean)
                mvarValida = Value
            End Set
        End Property

        ''' <summary>
        ''' Formats ErroNumero with three digits and its text from the shared table.
        ''' </summary>
        Public Function MensagemErro() As String
            Dim Res As String = ""
            Dim ieMsg As Int32
            ' Codes below 200 have their own text; -1, for instance, gives "[-001] Nenhuma
            ' operação foi executada", and codes without an entry, such as 60 or 61, produce the
            ' "não está definido" text.
            If Me.ErroNumero < 200 Then
                If TabErros.Contains(Me.ErroNumero) Then
                    Res = "[" & Me.ErroNumero.ToString("000") & "] " & CStr(TabErros(Me.ErroNumero))
                Else
                    Res = "Erro " & Me.ErroNumero.ToString() & " não está definido"
                End If
            Else
                ' Codes from 200 upward fall into hundreds (200-299, 300-399, 400 and above) and
                ' use the 200, 300 or 400 text with Mensagem appended; 201, for example, gives
                ' "[201] Erro crítico de SQL:" followed by the stored exception text.
                If ErroNumero < 300 Then
                    ieMsg = 200
                ElseIf ErroNumero >= 400 Then
                    ieMsg = 400
                Else
                    ieMsg = 300
                End If
                If TabErros.Contains(ieMsg) Then
                    Res = "[" & Me.ErroNumero.ToString("000") & "] " & CStr(TabErros(ieMsg)) & ":" & Me.mvarMensagem
                Else
                    Res = "Erro " & Me.ErroNumero.ToString() & " não está definido:" & Me.mvarMensagem
                End If
            End If
            Return Res
        End Function
        ''' <summary>
        ''' Returns whatever Valida holds when the method ends. On the normal path that is False for
        ''' a missing row or a failed ValidarDadosVersao, otherwise the result of
        ''' IdentificarMotorSQL. Each failed step sets ErroNumero, so a later failure overwrites an
        ''' earlier code; an exception sets 200, 300 or 400 and puts its text in Mensagem.
        ''' </summary>
        Friend Function OpenLicenca(ByVal OConn As System.Data.SqlClient.SqlConnection) As Boolean
            Dim cCriptarLic As New clsCriptar7
            Dim sLinhaConfig As String
            Dim iLinha As Int32
            Dim vSerie As String
            Dim vCtrPT As String
            Dim sSQL As String
            Dim SR As SqlClient.SqlDataReader


            ' Reset before reading, so state from a previous call does not carry into this result.
            Valida = False
            ErroNumero = -1
            m_Postos(0) = 0
            m_Postos(1) = 0
            m_Postos(2) = 0
            m_Postos(3) = 0
            m_Postos(4) = 0
            m_Postos(5) = 0

            'Executar SQL
            Dim OCmd As SqlClient.SqlCommand = OConn.CreateCommand
            ' The table name comes from AppConfig and is concatenated into the text; the licence
            ' is always the row with Id 3, the same row RegistarLicenca deletes and reinserts.
            sSQL = "SELECT * FROM " & AppConfig & " WHERE Id = 3 "
            Try
                With OCmd
                    .CommandType = CommandType.Text
                    .CommandText = sSQL
                    .Connection = OConn
                    SR = .ExecuteReader
                End With
                ' GetString raises an exception for a NULL column, which ends the read in the
                ' general handler with error 400.
                If SR.Read Then
                    EmpresaNome = Trim("" & SR.GetString(SR.GetOrdinal("NomeEmpresa")))
                    EmpresaMorada = Trim("" & SR.GetString(SR.GetOrdinal("MoradaEmpresa")))
                    EmpresaCPostal = Trim("" & SR.GetString(SR.GetOrdinal("CodPostalEmpresa")))
                    EmpresaNCtr = Trim("" & SR.GetString(SR.GetOrdinal("NumCtrEmpresa")))
                    EmpresaCapitalSocial = Trim("" & SR.GetString(SR.GetOrdinal("CapitalSocial")))
                    EmpresaConservatoria = Trim("" & SR.GetString(SR.GetOrdinal("Conservatoria")))
                    EmpresaTelefones = Trim("" & SR.GetString(SR.GetOrdinal("Telefones")))
                    EmpresaObs = Trim("" & SR.GetString(SR.GetOrdinal("Observacoes")))
                    EmpresaLocalidade = Trim("" & SR.GetString(SR.GetOrdinal("Localidade")))
                    EmpresaActividade = Trim("" & SR.GetString(SR.GetOrdinal("Actividade")))
                    EmpresaCAE = Trim("" & SR.GetString(SR.GetOrdinal("CAE")))
                    EmpresaNSS = Trim("" & SR.GetString(SR.GetOrdinal("NSS")))
                    ' Set once the row exists; each decryption check below may clear it.
                    Valida = True
                    AppNumSerie = Trim("" & SR.GetString(SR.GetOrdinal("NumSerieApp")))

                    'Proteger contra  ataques de hasp
                    cCriptarLic.DoDescryptar(AppNumSerie, Me.AppCod)
                    ' The serial column is the first link of the key chain. It is decrypted with
                    ' AppCod, and its full plaintext (serial block, options, contributor block)
                    ' becomes the key for the name and contributor-number columns.
                    If cCriptarLic.OperacaoOK = False Then
                        ErroNumero = 2
                        Valida = False
                    End If
                    m_info(0) = cCriptarLic.CodigoInterno
                    ' AppNumSerie holds the whole composite for now; it is cut down to the plain
                    ' serial only after the name and contributor number have been decrypted with
                    ' it.
                    AppNumSerie = cCriptarLic.Texto
                    mTmpAppOpcoesSerie = AppNumSerie
                    'Proteger contra  ataques de hasp
                    cCriptarLic.DoDescryptar(EmpresaNome, AppNumSerie)
                    If Not cCriptarLic.OperacaoOK Then
                        Valida = False
                        ErroNumero = 3
                    End If
                    m_info(1) = cCriptarLic.CodigoInterno

                    EmpresaNome = cCriptarLic.Texto


                    cCriptarLic.DoDescryptar(EmpresaNCtr, AppNumSerie)
                    ' An empty decrypted contributor number also counts as failure, with error 4,
                    ' since the option check below relies on that composite.
                    If Not cCriptarLic.OperacaoOK Or Len(cCriptarLic.Texto) = 0 Then
                        Valida = False
                        ErroNumero = 4
                    End If
                    m_info(2) = cCriptarLic.CodigoInterno
                    EmpresaNCtr = cCriptarLic.Texto
                    mTmpAppOpcoesCtr = EmpresaNCtr
                    vSerie = mTmpAppOpcoesSerie
                    ' Each composite carries its own value before the "SS]" marker; plaintext
                    ' "AB12SS]..." gives "AB12". If the marker is absent, InStr returns 0 and Mid
                    ' gets a length of -1, which raises an exception handled as error 400.
                    iLinha = InStr(1, vSerie, "SS]")
                    AppNumSerie = Mid(vSerie, 1, iLinha - 1)
                    vCtrPT = mTmpAppOpcoesCtr
                    iLinha = InStr(1, vCtrPT, "SS]")
                    EmpresaNCtr = Mid(vCtrPT, 1, iLinha - 1)


                    ' Characters 26 to 55 hold the option list in both composites. They must
                    ' agree, and the agreed list becomes ListaOpcoes, which ValidarDadosVersao
                    ' later compares with the copies inside Obs2 and Obs3.
                    If Mid(mTmpAppOpcoesCtr, 26, 30) = Mid(mTmpAppOpcoesSerie, 26, 30) Then
                        ListaOpcoes = Mid(mTmpAppOpcoesCtr, 26, 30)
                    Else
                        ErroNumero = 5
                        Valida = False
                    End If


                    ' Obs1 holds the encrypted subscription line.
                    AppVersaoDados = Trim("" & SR.GetString(SR.GetOrdinal("Obs1")))

                    'Proteger contra  ataques de hasp

                    cCriptarLic.DoDescryptar(AppVersaoDados, "VER" & AppNumSerie)
                    ' From here each key is the plain serial with a three-letter prefix per column
                    ' (VER, DAT, OPT), the same keys RegistarLicenca encrypts with, so a change on
                    ' one side must be mirrored on the other.
                    If cCriptarLic.OperacaoOK Then
                        mTmpSubscricao = cCriptarLic.Texto
                    Else
                        ErroNumero = 6
                        Valida = False
                    End If
                    m_info(3) = cCriptarLic.CodigoInterno

                    ' Obs2 holds the expiry line, with its flag, option copy and date.
                    sLinhaConfig = Trim("" & SR.GetString(SR.GetOrdinal("Obs2")))
                    cCriptarLic.DoDescryptar(sLinhaConfig, "DAT" & AppNumSerie)
                    If cCriptarLic.OperacaoOK Then
                        mTmpDataLimite = cCriptarLic.Texto
                    Else
                        ErroNumero = 7
                        Valida = False
                    End If
                    m_info(4) = cCriptarLic.CodigoInterno

                    ' Obs3 holds the option copy and the hardware key number.
                    sLinhaConfig = Trim("" & SR.GetString(SR.GetOrdinal("Obs3")))
                    cCriptarLic.DoDescryptar(sLinhaConfig, "OPT" & AppNumSerie)
                    If cCriptarLic.OperacaoOK Then
                        mTmpFichaHasp = cCriptarLic.Texto
                    Else
                        Valida = False
                        ErroNumero = 8
                    End If
                    m_info(5) = cCriptarLic.CodigoInterno

                    ' ValidarDadosVersao parses the three decrypted lines. On success the company
                    ' fields are copied to their AppEmp counterparts, and the reader is closed
                    ' before IdentificarMotorSQL runs its own query on the same connection.
                    If Not ValidarDadosVersao(OConn) Then
                        SR.Close()
                        mvarMensagem = "ERRO GRAVE NO ACESSO À BASE DE DADOS "
                        Valida = False
                    Else
                        AppEmpNCtr = EmpresaNCtr
                        AppEmpresa = EmpresaNome
                        AppEmpCPostal = EmpresaCPostal
                        AppEmpMorada = EmpresaMorada
                        AppEmpTelefone = EmpresaTelefones
                        AppEmpCapitalSocial = EmpresaCapitalSocial
                        AppEmpConservatoria = EmpresaConservatoria
                        AppEmpTelefone = EmpresaTelefones
                        AppEmpObs = EmpresaObs
                        AppEmpActividade = EmpresaActividade
                        AppEmpNSS = EmpresaNSS
                        AppEmpLocal = EmpresaLocalidade
                        AppEmpCAE = EmpresaCAE
                        SR.Close()
                        ' On this path the licence is reported valid only if the engine check
                        ' accepts the server edition.
                        Valida = IdentificarMotorSQL(OConn)

                    End If
                Else
                    SR.Close()
                    Valida = False
                    ErroNumero = 1
                End If
                ' Runs on every path that gets here, including a missing row, using the
                ' contributor number, name, hardware key number, posts and serial currently held.
                GeraLinhaControlo()

            Catch SqlExp As System.Data.SqlClient.SqlException
                ' Each handler stores the base code of its group; MensagemErro adds the exception
                ' text kept in mvarMensagem.
                ErroNumero = 200
                mvarMensagem = SqlExp.Message
            Catch DataExp As System.Data.DataException
                ErroNumero = 300
                mvarMensagem = DataExp.Message
            Catch Exp As Exception
                ErroNumero = 400
                mvarMensagem = Exp.Message
            End Try

            OpenLicenca = Valida

        End Function
        ''' <summary>
        ''' Asks the server for its edition and records the engine in BdEngineLida. An edition named
        ''' Desktop Engine returns False; any other edition returns True. Every edition read is
        ''' recorded as SQLMSDE, and SQLServer stays only when no row comes back, which also sets
        ''' error 61. Exceptions give 202, 302 or 402.
        ''' </summary>
        Private Function IdentificarMotorSQL(ByVal oConn As SqlClient.SqlConnection) As Boolean
            Dim lngResp As Boolean
            Dim OCmd As SqlClient.SqlCommand
            Dim SR As SqlClient.SqlDataReader = Nothing
            Dim sSQL As String
            lngResp = False
            sSQL = "SELECT CAST( SERVERPROPERTY('Edition') AS NVARCHAR(128)) AS MOTOR "
            OCmd = oConn.CreateCommand
            Try
                With OCmd
                    .Connection = oConn
                    ' The command reuses the connection's timeout value.
                    .CommandTimeout = oConn.ConnectionTimeout
                    .CommandType = CommandType.Text
                    .CommandText = sSQL
                    SR = OCmd.ExecuteReader()
                End With
                BdEngineLida = CyrarenEngineSQL.SQLServer
                If SR.Read Then
                    If UCase(Trim("" & SR.GetString(SR.GetOrdinal("MOTOR")))) = "DESKTOP ENGINE" Then
                        BdEngineLida = CyrarenEngineSQL.SQLMSDE
                    ElseIf UCase(Trim("" & SR.GetString(SR.GetOrdinal("MOTOR"))).Substring(0, 15)) = "EXPRESS EDITION" Then
                        lngResp = True

                        BdEngineLida = CyrarenEngineSQL.SQLMSDE
                    Else
                        lngResp = True
                        BdEngineLida = CyrarenEngineSQL.SQLMSDE
                    End If
                Else
                    ErroNumero = 61
                End If
                SR.Close()
            Catch SqlExp As System.Data.SqlClient.SqlException
                ErroNumero = 202
            Catch DataExp As System.Data.DataException
                ErroNumero = 302
            Catch Exp As Exception
                ErroNumero = 402
            End Try
            ' Closing here covers the exception paths, where the reader may still be open.
            If SR IsNot Nothing Then SR.Close()
            IdentificarMotorSQL = lngResp
        End Function
        ''' <summary>
        ''' Parses the three decrypted lines into subscription, attempts, expiry and hardware key
        ''' number, then checks the option copies. mTmpSubscricao layout, as RegistarNovasOpcoes
        ''' writes it: 1-4 padding, 5-7 marker, 8 attempt digit, 9-14 padding, 15-20 data version,
        ''' 21-30 padding, 31-40 subscription date as yyyy-MM-dd.
        ''' </summary>
        Private Function ValidarDadosVersao(ByVal oConn As SqlClient.SqlConnection) As Boolean
            Dim StrDataAux As String
            Dim Seriex As String
            Dim LngResp As Boolean
            Seriex = Mid(mTmpSubscricao, 15, 6)
            AppVersaoDados = Seriex
            StrDataAux = Mid(mTmpSubscricao, 31, 10)
            ' Defaults before parsing: the earliest supported subscription date, not closed,
            ' status clear.
            AppDataSubscricao = DateSerial(1900, 1, 1)
            AppFechada = False
            MvarAppStatus = False
            ' If the first 14 characters equal the start of the company name, the line is read as
            ' a non-subscription licence with no recorded attempts.
            If Mid(mTmpSubscricao, 1, 14) = Mid(EmpresaNome, 1, 14) Then
                AppSubscricao = False
                AppTentativas = 0
            Else
                ' Otherwise the marker %-$ at positions 5-7 flags a subscription and the date at
                ' 31-40 is converted. A line with "%-$1" at 5-8, for instance, gives a
                ' subscription with one attempt.
                If Mid(mTmpSubscricao, 5, 3) = "%-$" Then
                    AppSubscricao = True
                    AppDataSubscricao = CVTextoData(StrDataAux)
                Else
                    AppSubscricao = False
                End If

                ' Only 0, 1 and 2 are accepted as attempt digits; any other character closes the
                ' application with three attempts and error 50.
                If Mid(mTmpSubscricao, 8, 1) = "0" Or Mid(mTmpSubscricao, 8, 1) = "1" Or Mid(mTmpSubscricao, 8, 1) = "2" Then
                    AppTentativas = Val(Mid(mTmpSubscricao, 8, 1))
                Else
                    AppTentativas = 3
                    AppFechada = True
                    AppMensagem = "MY"
                    ErroNumero = 50
                End If
            End If
            ' AppStatus mirrors AppFechada as decided so far.
            MvarAppStatus = MvarAppFechada
            ' Obs3 layout: 1-30 option list, 31-40 padding, 41-50 hardware key number. Obs2
            ' layout: 1 limit flag, 2-10 padding, 11-40 option list, 41-50 expiry date.
            IDFichaHaspLida = Val(Mid(mTmpFichaHasp, 41, 10))
            AppTemLimite = (Val(Mid(mTmpDataLimite, 1, 1)) = 1)
            StrDataAux = Mid(mTmpDataLimite, 41, 10)
            ' Without the flag, the expiry is set to a fixed far-future date so the check below
            ' does not trigger.
            If Not AppTemLimite Then
                AppDataLimite = DateSerial(3000, 12, 31)
            Else
                AppDataLimite = CVTextoData(StrDataAux)
            End If

            ' An expiry date already past closes the application with error 51 when the limit flag
            ' is set, unless the serial ends in the suffix tested here.
            If AppDataLimite < Today And Right(AppNumSerie, 4) <> "7777" Then
                If AppTemLimite Then
                    ErroNumero = 51
                    AppFechada = True
                    AppStatus = True
                    LngResp = True
                End If
            End If

            ' From here the result starts again as True; only the per-application case below and
            ' the option comparison can turn it False.
            LngResp = True
            Select Case AppID
                Case Cyraren_AppID.Contabilidade

                ' For the commercial application, one specific serial checked after a fixed
                ' cut-off date gets Obs2 rewritten by ExcedeuLimite, and the result is False if
                ' that update does not touch exactly one row.
                Case Cyraren_AppID.GestaoComercial
                    Select Case UCase(Trim(AppNumSerie))
                        Case "0901.FACT2000.7010"
                            If Today > DateSerial(2004, 8, 29) Then
                                ErroNumero = 51
                                LngResp = ExcedeuLimite(oConn)
                            End If
                    End Select
                Case Cyraren_AppID.Salarios

                Case Cyraren_AppID.Condominios

            End Select
            ' A failed rewrite reports error 52. Otherwise ListaOpcoes must match the copies in
            ' both Obs3 (1-30) and Obs2 (11-40), or error 53 is set.
            If Not LngResp Then
                mvarMensagem = "FALHA GRAVE NO ACESSO À BASE DE DADOS"
                ErroNumero = 52
            Else
                If ListaOpcoes <> Mid(mTmpFichaHasp, 1, 30) Or ListaOpcoes <> Mid(mTmpDataLimite, 11, 30) Then
                    LngResp = False
                    ErroNumero = 53
                End If
            End If
            ValidarDadosVersao = LngResp
        End Function
        ''' <summary>
        ''' Builds a new limit line from literal text, the company-name characters from position 15
        ''' and a fixed date string, then encrypts it with Cls2001Criptar under "DAT" plus the
        ''' option list and writes it to Obs2.
        ''' </summary>
        Private Function ExcedeuLimite(ByVal oConn As SqlClient.SqlConnection) As Boolean
            Dim LngResp As Boolean
            Dim sLinhaConfig As String
            Dim OCmd As SqlClient.SqlCommand
            Dim Cripto As Cls2001Criptar
            Dim SSQL As String
            Dim IRes As Int32
            Dim lineaConfig As String = ""
            Dim sDataLiberta As String = ""

            SSQL = ""
            sDataLiberta = "1900-01-01"
            lineaConfig = Mid("PAGA A HORAS E PODES USAR", 1, 14)
            lineaConfig = lineaConfig & "060000"
            lineaConfig = lineaConfig & Mid(EmpresaNome, 15, 10)
            lineaConfig = lineaConfig & sDataLiberta
            lineaConfig = lineaConfig & Mid("QUE GRANDE CALOTEIRO", 26, 22)


            Cripto = New Cls2001Criptar
            sLinhaConfig = "DAT" & ListaOpcoes
            Cripto.DoEncrypta(lineaConfig, sLinhaConfig)
            lineaConfig = Cripto.Texto

            OCmd = oConn.CreateCommand
            Try
                ' The UPDATE has no WHERE clause and names the Config table directly; it counts as
                ' success only when exactly one row is affected.
                SSQL = "UPDATE Config SET Obs2 = " & CVTextoSQL(lineaConfig)
                With OCmd
                    .Connection = oConn
                    .CommandText = SSQL
                    .CommandType = CommandType.Text
                    IRes = .ExecuteNonQuery
                End With
                LngResp = (IRes = CInt(1))
                If Not LngResp Then
                    mvarMensagem = "Campo de Obs2 não actualizado."
                End If
            Catch SqlExp As System.Data.SqlClient.SqlException
                ' Only SqlException is caught here; other exceptions reach OpenLicenca's handlers
                ' through ValidarDadosVersao.
                LngResp = False
                mvarMensagem = "Falha ao actualizar Obs2:" & SqlExp.Message
            End Try
            ExcedeuLimite = LngResp
        End Function
        ''' <summary>
        ''' Lays out the plaintext for the six encrypted columns from the current properties.
        ''' AppNumSerie and EmpresaNCtr must hold the plain serial and contributor number, and
        ''' HaspID, AppTentativas, AppSubscricao and both dates must be set first. It always returns
        ''' True.
        ''' </summary>
        Private Function RegistarNovasOpcoes(ByVal sRegistoOpcoes As String) As Boolean
            Dim mvarAppCtr As String
            Dim mvarAppDados As String
            Dim VersaoDados As String
            Dim Cpt As String
            Dim Mvar2001Seguranca As String


            ' Padding source: the first 60 characters of the company name followed by 150 spaces,
            ' so every slice taken below is long enough.
            Mvar2001Seguranca = Left(EmpresaNome, 60) & Space(150)

            ' The data version is forced to exactly six characters, the width ValidarDadosVersao
            ' reads at 15-20.
            VersaoDados = Left(AppVersaoDados & Space(6), 6)
            ' Each block is 25 characters: the value cut to 20, the "SS]" marker, then padding.
            ' Serial "AB12" gives "AB12SS]" plus 18 padding characters.
            mVarAppDados = Mid(Left(Trim(AppNumSerie), 20) & "SS]" & Mvar2001Seguranca _
                    , 1, 25)
            mVarAppCtr = Mid(Left(Trim(EmpresaNCtr), 20) & "SS]" & Mvar2001Seguranca _
                            , 1, 25)
            ' Options are padded with S and cut to exactly 30 characters; "NN" becomes "NN"
            ' followed by 28 S.
            sRegistoOpcoes = Left(sRegistoOpcoes & New String("S"c, 30), 30)
            ' The serial composite is serial block, options, contributor block, and the
            ' contributor composite swaps the two blocks, so the options sit at 26-55 in both.
            mTmpAppOpcoesSerie = mVarAppDados & sRegistoOpcoes & mVarAppCtr
            MTmpAppOpcoesCtr = mvarAppCtr & sRegistoOpcoes & mvarAppDados


            ' Positions 5-8 hold either the subscription marker or name characters 5-7, followed
            ' by the attempt count, which ValidarDadosVersao reads back at position 8.
            If AppSubscricao Then
                Cpt = "%-$" & AppTentativas
            Else
                Cpt = Mid(EmpresaNome, 5, 3) & AppTentativas
            End If

            ' Fields land where ValidarDadosVersao reads them, version at 15-20 and date at 31-40,
            ' and the line is filled with padding and cut to 80 characters.
            mTmpSubscricao = Left(Mid(Mvar2001Seguranca, 1, 4) & Cpt & Mid(Mvar2001Seguranca, 9, 6) & VersaoDados & Mid(Mvar2001Seguranca, 15, 10) & _
                            AppDataSubscricao.ToString("yyyy-MM-dd") & Mvar2001Seguranca, 80)


            ' Flag 1 with the real expiry date when a limit is set or the expiry year is below
            ' 2100; otherwise flag 0 with a fixed date.
            If AppTemLimite Or (Year(AppDataLimite) < 2100) Then
                mTmpDataLimite = "1" & Mid(Mvar2001Seguranca, 2, 9) & sRegistoOpcoes & AppDataLimite.ToString("yyyy-MM-dd")
            Else
                mTmpDataLimite = "0" & Mid(Mvar2001Seguranca, 2, 9) & sRegistoOpcoes & "3000-12-01"
            End If

            ' Padding from position 15 of the padding source fills the line, which is then cut to
            ' 80 characters.
            mTmpDataLimite = Left(mTmpDataLimite & Mid(Mvar2001Seguranca, 15), 80)

            ' Options at 1-30, ten padding characters, then HaspID as ten digits at 41-50; 42
            ' becomes 0000000042.
            mTmpFichaHasp = Left(sRegistoOpcoes & Mid(Mvar2001Seguranca, 2, 10) & _
                            HaspID.ToString("0000000000") & Mid(Mvar2001Seguranca, 5), 80)
            Return True
        End Function
        ''' <summary>
        ''' Replaces the licence row: deletes Id 3, builds the plaintext, encrypts each piece with
        ''' the keys OpenLicenca decrypts with, and inserts a new row with Id 3. Returns True only
        ''' if exactly one row is inserted; errors 60, 201, 301 and 401 report the failures.
        ''' </summary>
        Public Function RegistarLicenca(ByVal oConn As SqlClient.SqlConnection, ByVal sRegistoOpcoes As String) As Boolean


            Dim LngResp As Boolean
            Dim Seguranca As String
            Dim EncriptarOpcoes As clsCriptar7 = New clsCriptar7
            Dim sSQL As String
            Dim OCmd As SqlClient.SqlCommand
            Dim ires As Int32

            Dim Dados As String
            Dim Ctr As String
            Dim AppData As String
            ' Inside this method these locals hide the AppVersaoDados and AppDataLimite properties
            ' and hold the encrypted Obs1 and Obs2 text; the properties have already been used by
            ' RegistarNovasOpcoes.
            Dim AppVersaoDados As String
            Dim AppDataLimite As String
            Dim AppFichaHasp As String

            OCmd = oConn.CreateCommand
            Try
                ' The delete is a separate statement with no transaction, so an error after it
                ' leaves the table with no row Id 3.
                sSQL = "DELETE FROM " & AppConfig & " WHERE ID = 3"
                With OCmd
                    .CommandType = CommandType.Text
                    .CommandText = sSQL
                    .Connection = oConn
                    .ExecuteNonQuery()
                End With


                LngResp = RegistarNovasOpcoes(sRegistoOpcoes)

                ' Key chain: serial composite under AppCod, then contributor composite and company
                ' name under the serial composite, then Obs1 to Obs3 under VER, DAT and OPT plus
                ' the plain serial. OpenLicenca decrypts in this same order.
                Seguranca = AppCod
                EncriptarOpcoes.DoEncryptar(mTmpAppOpcoesSerie, Seguranca)
                Dados = EncriptarOpcoes.Crypta

                Seguranca = mTmpAppOpcoesSerie
                EncriptarOpcoes.DoEncryptar(mTmpAppOpcoesCtr, Seguranca)
                Ctr = EncriptarOpcoes.Crypta


                Seguranca = mTmpAppOpcoesSerie
                EncriptarOpcoes.DoEncryptar(EmpresaNome, Seguranca)
                AppData = EncriptarOpcoes.Crypta

                Seguranca = "VER" & AppNumSerie
                EncriptarOpcoes.DoEncryptar(mTmpSubscricao, Seguranca)
                AppVersaoDados = EncriptarOpcoes.Crypta

                Seguranca = "DAT" & AppNumSerie
                EncriptarOpcoes.DoEncryptar(mTmpDataLimite, Seguranca)
                AppDataLimite = EncriptarOpcoes.Crypta

                Seguranca = "OPT" & AppNumSerie
                EncriptarOpcoes.DoEncryptar(mTmpFichaHasp, Seguranca)
                AppFichaHasp = EncriptarOpcoes.Crypta


                'INSERIR AS NOVAS DATAS LICENÇA
                With Me
                    ' Encrypted name, contributor number, serial and Obs columns sit beside
                    ' address and other fields stored as plain text, each passed through
                    ' CVTextoLeftSQL with width 150.
                    sSQL = "INSERT INTO " & AppConfig & " " & _
                     "( ID, NomeEmpresa, MoradaEmpresa, CodPostalEmpresa, NumCtrEmpresa,  NumSerieApp, " & _
                     "Conservatoria, CapitalSocial, Telefones, Observacoes,   " & _
                     "Localidade, Actividade, CAE, NSS, Obs1, Obs2, Obs3 ) " & _
                     " VALUES ( 3, " & CVTextoLeftSQL(AppData, 150) & ", " & _
                     CVTextoLeftSQL(.EmpresaMorada, 150) & ", " & _
                     CVTextoLeftSQL(.EmpresaCPostal, 150) & ", " & _
                     CVTextoLeftSQL(Ctr, 150) & ", " & _
                     CVTextoLeftSQL(Dados, 150) & ", " & _
                     CVTextoLeftSQL(.EmpresaConservatoria, 150) & ", " & _
                     CVTextoLeftSQL(.EmpresaCapitalSocial, 150) & _
                     ", " & CVTextoLeftSQL(.EmpresaTelefones, 150) & ", " & _
                     CVTextoLeftSQL(.EmpresaObs, 150) & ", " & _
                     CVTextoLeftSQL(.EmpresaLocalidade, 150) & ", " & _
                     CVTextoLeftSQL(.EmpresaActividade, 150) & ", " & _
                     CVTextoLeftSQL(.EmpresaCAE, 150) & ", " & _
                     CVTextoLeftSQL(.EmpresaNSS, 150) & ", " & _
                     CVTextoLeftSQL(AppVersaoDados, 150) & ", " & _
                     CVTextoLeftSQL(AppDataLimite, 150) & ", " & _
                     CVTextoLeftSQL(AppFichaHasp, 150) & " " & _
                     ") "
                End With

                With OCmd
                    .CommandType = CommandType.Text
                    .CommandText = sSQL
                    .Connection = oConn
                    ires = .ExecuteNonQuery
                End With
                ' iRes and ires are the same variable, since Visual Basic names ignore case.
                If iRes <> CInt(1) Then
                    LngResp = False
                    mvarMensagem = "Nenhum registo foi inserido na tabela Config."
                    ErroNumero = 60
                Else
                    LngResp = True
                End If
            Catch SqlExp As System.Data.SqlClient.SqlException
                Me.mvarMensagem = SqlExp.Message
                ErroNumero = 201
                LngResp = False
            Catch DataExp As System.Data.DataException
                Me.mvarMensagem = DataExp.Message
                ErroNumero = 301
                LngResp = False
            Catch Exp As Exception
                Me.mvarMensagem = Exp.Message
                ErroNumero = 401
                LngResp = False
            End Try
            RegistarLicenca = LngResp


        End Function
        ''' <summary>
        ''' Builds an activation code from licence data and returns the CodigoSeguranca of its
        ''' encryption under the serial. The ByRef parameters are only read, and the ChaveActivacao
        ''' property is not set, because a local variable of the same name receives the code.
        ''' </summary>
        Public Function Verificar(ByRef iTipo As CyrarenTipoLicenca, ByRef ihasp As Int32, ByRef sData As String, ByRef bSQL As Boolean, ByVal FichaRede As Boolean, ByVal MaxUsers As Int32) As String
            Dim EncriptarOpcoes As clsCriptar7 = New clsCriptar7
            Dim ChaveActivacao As String
            Dim DtLicencia As Date
            Dim idHasp As Int32
            Dim cTipoLicença As String
            Dim sVerificacao As String

            ' An empty date text falls back to the subscription date.
            If Len(sData) = 0 Then
                DtLicencia = Me.AppDataSubscricao
            Else
                DtLicencia = CVTextoData(sData)
            End If

            ' A hardware key number of 0 means the code uses HaspID.
            If ihasp = 0 Then
                idHasp = Me.HaspID
            Else
                idHasp = ihasp
            End If
            If bSQL Then
                cTipoLicença = "1"
            Else
                cTipoLicença = "0"
            End If


            ' With bSQL True, AppID value 5, serial "AB12" and HaspID 42, the text so far is
            ' "105AB120000000042".
            sVerificacao = cTipoLicença & CInt(AppID).ToString("00") & Me.AppNumSerie & idHasp.ToString("0000000000")

            ' Provisional licences add upper-case name characters 2-4, definitive ones characters
            ' 1-5, and subscriptions the date as yyyy-MM-dd; any other type adds nothing.
            Select Case iTipo
                Case CyrarenTipoLicenca.Provisoria
                    sVerificacao &= Mid$(UCase(Me.EmpresaNome), 2, 3)
                Case CyrarenTipoLicenca.Definitiva
                    sVerificacao &= Mid$(UCase(Me.EmpresaNome), 1, 5)
                Case CyrarenTipoLicenca.Subscricao
                    sVerificacao &= DtLicencia.ToString("yyyy-MM-dd")
            End Select
            ' Then the user count as three digits and 1 or 0 for a network licence; 10 users on a
            ' network add "0101".
            sVerificacao &= MaxUsers.ToString("000")
            If FichaRede Then
                sVerificacao &= "1"
            Else
                sVerificacao &= "0"
            End If
            EncriptarOpcoes.DoEncryptar(sVerificacao, Me.AppNumSerie)
            ChaveActivacao = EncriptarOpcoes.CodigoSeguranca
            Return ChaveActivacao
        End Function
        ''' <summary>
        ''' Derives a code from the first five characters of the company name and HaspID as ten
        ''' digits, encrypted under the fixed key "TS"; name "Alpha Lda" with HaspID 42 encrypts
        ''' "Alpha0000000042".
        ''' </summary>
        Public Function Seguranca() As String
            Dim chaviAbrir As String
            Dim sFraseSecreta As String
            Dim EncriptarOpcoes As clsCriptar7 = New clsCriptar7

            sFraseSecreta = Mid(Me.EmpresaNome, 1, 5) & Me.HaspID.ToString("0000000000")
            EncriptarOpcoes.DoEncryptar(sFraseSecreta, "TS")
            chaviAbrir = EncriptarOpcoes.CodigoSeguranca
            Return chaviAbrir
        End Function
        ''' <summary>
        ''' Computes a control string from the company identity, hardware key number, post counters
        ''' and serial. The code from encrypting that line is reordered, given a digit checksum, and
        ''' converted character by character through ConverteHEXA into strComparar.
        ''' </summary>
        Private Sub GeraLinhaControlo()

            Dim i As Int32
            Dim Intermedio As String
            Dim total As Int32
            Dim valor As Int32
            Dim descr As clsCriptar7 = New clsCriptar7
            Dim strComparar As String
            Dim vSeguranca As String
            Dim vHaspFichaComputador As String

            ' 66-character line: 1-20 contributor number without spaces plus name, 21-30 HaspID,
            ' 31-48 the six posts at three digits each, 49-66 the serial padded to 18.
            vSeguranca = Left(RetirarEspacos(EmpresaNCtr) & EmpresaNome & Space(20), 20) & _
            Me.HaspID.ToString("0000000000") & Postos(0).ToString("000") & Postos(1).ToString("000") & Postos(2).ToString("000") & Postos(3).ToString("000") & Postos(4).ToString("000") & Postos(5).ToString("000") & _
            Left(AppNumSerie & Space(18), 18)
            descr.DoEncryptar(vSeguranca, RetirarEspacos(EmpresaNCtr))

            ' Takes characters 3, 2 and 1 of the code in that order, then its last five;
            ' "ABCDEFGHIJ" gives "CBAFGHIJ".
            vHaspFichaComputador = Mid(descr.CodigoSeguranca, 3, 1) & Mid(descr.CodigoSeguranca, 2, 1) & Mid(descr.CodigoSeguranca, 1, 1) & Right(descr.CodigoSeguranca, 5)

            ' Adds up the digit values, with letters counting 0 through Val, and appends the sum
            ' as two digits; "CBA12345" would add 15 and become "CBA1234515".
            total = 0
            For i = 1 To Len(vHaspFichaComputador)
                Intermedio = Mid(vHaspFichaComputador, i, 1)
                valor = Val(Intermedio)
                total += valor
            Next
            vHaspFichaComputador = vHaspFichaComputador & total.ToString("00")


            strComparar = ""
            ' Shift base: digits 27-28 of the line (the 7th and 8th digits of HaspID), plus digits
            ' 32-33 (inside Postos(0)) modulo 12, plus 12. With HaspID 1234 and all posts zero
            ' that is 12 + 0 + 12 = 24, so the first character is converted with 23, the next with
            ' 22, and so on.
            total = CInt(Val(Mid(vSeguranca, 27, 2))) + CInt(Val(Mid(vSeguranca, 32, 2)) Mod 12) + 12
            For i = 1 To Len(vHaspFichaComputador)
                strComparar = strComparar & ConverteHEXA(Mid(vHaspFichaComputador, i, 1), CShort(total - i))
            Next
        End Sub
        ''' <summary>
        ''' Turns one character into two. The second is a letter from A to V, from the low four bits
        ''' of its code plus i, modulo 22. The first comes from the code divided by 16 plus i modulo
        ''' 14, written as a letter above 8 or as that value plus 1 otherwise. Example: "5" (code
        ''' 53) with i = 23 gives (5+23) mod 22 = 6, so "G", and 3 + 9 = 12, so "M", giving "MG".
        ''' </summary>
        Private Function ConverteHEXA(ByRef s As String, ByRef i As Int16) As String
            Dim stmp As String
            Dim valor As Integer
            Dim valor2 As Integer

            valor = Asc(Left(s, 1))
            valor2 = valor And 15
            stmp = Chr(65 + ((valor2 + i) Mod 22))

            ' Four integer halvings equal division by 16, which keeps the high four bits of a
            ' one-byte code.
            valor = valor \ 2
            valor = valor \ 2
            valor = valor \ 2
            valor = valor \ 2

            valor = valor + (i Mod 14)

            If valor > 8 Then
                stmp = Chr(65 + valor) & stmp
            Else
                stmp = CStr(valor + 1) & stmp
            End If

            ConverteHEXA = stmp

        End Function
        ''' <summary>
        ''' Fills the shared table only once. Codes 2 to 8 share one decryption text, and 200, 300
        ''' and 400 are the group texts MensagemErro uses for every code in their range.
        ''' </summary>
        Private Sub CarregarListaErros()
            If TabErros Is Nothing Then
                TabErros = New Collections.Hashtable
                TabErros.Add(-1, "Nenhuma operação foi executada")
                TabErros.Add(1, "Licença de utilização vazia")
                TabErros.Add(2, "Falha ao descodificar informação")
                TabErros.Add(3, "Falha ao descodificar informação")
                TabErros.Add(4, "Falha ao descodificar informação")
                TabErros.Add(5, "Falha ao descodificar informação")
                TabErros.Add(6, "Falha ao descodificar informação")
                TabErros.Add(7, "Falha ao descodificar informação")
                TabErros.Add(8, "Falha ao descodificar informação")

                TabErros.Add(50, "Excesso de tentativas de registo")
                TabErros.Add(51, "Excedeu a data limite de utilização")
                TabErros.Add(52, "Falha grave no acesso à base de dados")
                TabErros.Add(53, "Falha crítica no leitura de dados")
                TabErros.Add(200, "Erro crítico de SQL")
                TabErros.Add(300, "Erro crítico nos Dados")
                TabErros.Add(400, "Erro crítico n/ definido")

            End If
        End Sub

    End Class

End Namespace
