Option Strict Off
Option Explicit On
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports EVBEFEN.Cyraren.Rotinas.ModBase


Namespace Cyraren.GDocumental

''' <summary>
''' Holds the document-management settings in memory and moves them between these fields and the SQL
''' Server tables whose names come from CfgTab. LoadConfig fills the fields, SaveConfig rewrites the
''' tables in one transaction, and NumSeqMapa hands out the next report number. Inicializar runs
''' before loading (LoadConfig calls it), so settings absent from the tables keep known defaults.
''' </summary>
Public Class clsConfigGDoc
    'dados relativos ao utilizador
    Private CfgUser As Gestao.clsUserFact
    ''' <summary>
    ''' Supplies the table names ConfigBase, ConfigParam and ConfigBIG from which every SQL
    ''' statement in this class is built; the constructor sets it once.
    ''' </summary>
    Private CfgTab As ClsGDocTabelas

    ''' <summary>
    ''' Status code: -1 after Inicializar, 0 at the start of SaveConfig and NumSeqMapa, and -2 after
    ''' the SQL failures that set it.
    ''' </summary>
    Private mvarErro As Short
    Private m_SemLinhas As Boolean

    Private mvarAdoConnection As String
    Private mvarPrecoFormato As String
    Private mvarQuantidadeFormato As String
    'em milimetros
    Private mvarLeftMargin As Single
    Private mvarRightMargin As Single
    Private mvarTopMargin As Single
    Private mvarBottomMargin As Single

    'variaveis relacionadas com gestao dos preços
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

    Private mvarPvpFormato As String
    Private mvarVendasFormato As String
    Private mvarPrFinFormato As String
    Private mvarDirFiles As String
    Private mvarDirImagens As String
    Private mvarPastaTmp As String
    Private mvarFileLogo As String
    Private mvarTipoLigacao As Short
    Private mvarsConnectCTB As String
    Private mvarConnectCTB As Boolean

    ''' <summary>
    ''' Index 0 backs CodigoPastas, 1 backs CodigoSeparadores and 2 backs CodigoClassificacao; they
    ''' are stored as the rows MCOD_0, MCOD_1 and MCOD_2.
    ''' </summary>
    Private mvarMostraCodigo(3) As Boolean
    Private mvarCompactar As Boolean
    Private mvarEliminar As Boolean
    Private mvarAutorizacao As Integer
    Private mvarDiasGDoc As Integer

    ''' <summary>
    ''' Slots 1 to 10 hold the extra parameters reached through ParametroBIG and are stored as rows
    ''' P001 to P010 in the ConfigBIG table.
    ''' </summary>
    Private mvarParametroBIG(10) As String
    ''' <summary>
    ''' Text of the last failure. Only failure paths write it, so after a successful call it may
    ''' still hold an older message; the Boolean result is what tells success.
    ''' </summary>
    Private mvarMensagem As String

    Public ReadOnly Property Mensagem() As String
        Get
            Mensagem = mvarMensagem
        End Get
    End Property
    ''' <summary>
    ''' Default indexed property, so obj(3) reads parameter 3. Only indexes 1 to 10 reach the array:
    ''' obj(0) or obj(11) read as an empty string, and writes to them are dropped without error,
    ''' which is how LoadCamposAdicionais ignores out-of-range P rows.
    ''' </summary>
    Default Public Property ParametroBIG(ByVal Index As Integer) As String
        Get
            If Index > 0 And Index <= 10 Then
                ParametroBIG = mvarParametroBIG(Index)
            Else
                ParametroBIG = ""
            End If
        End Get
        Set(ByVal Value As String)
            If Index > 0 And Index <= 10 Then
                mvarParametroBIG(Index) = Value
            End If
        End Set
    End Property
    Public Property Eliminar() As Boolean
        Get
            Eliminar = mvarEliminar
        End Get
        Set(ByVal Value As Boolean)
            mvarEliminar = Value
        End Set
    End Property

    Public Property DiasGDoc() As Integer
        Get
            DiasGDoc = mvarDiasGDoc
        End Get
        Set(ByVal Value As Integer)
            mvarDiasGDoc = Value
        End Set
    End Property

    Public Property Autorizacao() As Integer
        Get
            Autorizacao = mvarAutorizacao
        End Get
        Set(ByVal Value As Integer)
            mvarAutorizacao = Value
        End Set
    End Property


    Public Property Compactar() As Boolean
        Get
            Compactar = mvarCompactar
        End Get
        Set(ByVal Value As Boolean)
            mvarCompactar = Value
        End Set
    End Property

    Public Property PastaTmp() As String
        Get
            PastaTmp = mvarPastaTmp
        End Get
        Set(ByVal Value As String)
            mvarPastaTmp = Value
        End Set
    End Property
    ''' <summary>
    ''' Backed by slot 2 of mvarMostraCodigo and persisted as MCOD_2, with "1" for True and "0" for
    ''' False.
    ''' </summary>
    Public Property CodigoClassificacao() As Boolean
        Get
            CodigoClassificacao = mvarMostraCodigo(2)
        End Get
        Set(ByVal Value As Boolean)
            mvarMostraCodigo(2) = Value
        End Set
    End Property
    Public Property CodigoPastas() As Boolean
        Get
            CodigoPastas = mvarMostraCodigo(0)
        End Get
        Set(ByVal Value As Boolean)
            mvarMostraCodigo(0) = Value
        End Set
    End Property
    Public Property CodigoSeparadores() As Boolean
        Get
            CodigoSeparadores = mvarMostraCodigo(1)
        End Get
        Set(ByVal Value As Boolean)
            mvarMostraCodigo(1) = Value
        End Set
    End Property
    ''' <summary>
    ''' Full images folder; on save it is split into DIR_I1 (the first 50 characters) and DIR_I2
    ''' (the rest), and LoadCamposAdicionais joins the two back together.
    ''' </summary>
    Public Property DirImagens() As String
        Get
            DirImagens = mvarDirImagens
        End Get
        Set(ByVal Value As String)
            mvarDirImagens = Value
        End Set
    End Property
    ''' <summary>
    ''' Uses the same split and rejoin as DirImagens, with the rows DIR_F1 and DIR_F2.
    ''' </summary>
    Public Property DirFiles() As String
        Get
            DirFiles = mvarDirFiles
        End Get
        Set(ByVal Value As String)
            mvarDirFiles = Value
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
    ''' The four margin properties read and write CfgUser rather than this class's margin fields, so
    ''' their values live in the clsUserFact passed to the constructor and are neither loaded nor
    ''' saved by this class.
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
    ''' Reads and writes mvarPrecoFormato, which Inicializar sets to "#,##0".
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
    ''' Recomputed on every read from the device's current date, as a four-digit year, two-digit
    ''' month and two-digit day separated by hyphens.
    ''' </summary>
    Public ReadOnly Property PmcData() As String
        Get
            PmcData = Today.ToString("yyyy-MM-dd")
        End Get
    End Property
    ''' <summary>
    ''' Always returns an empty string.
    ''' </summary>
    Public ReadOnly Property LigacaoCTB() As String
        Get
            LigacaoCTB = ""
        End Get
    End Property

    ''' <summary>
    ''' Resets the defaults with Inicializar, opens its own connection and hands the reading of
    ''' ConfigParam and ConfigBIG to LoadCamposAdicionais, returning that result. If the connection
    ''' cannot open, mvarErro becomes -2 and False is returned with the defaults already in place.
    ''' </summary>
    Public Function LoadConfig(ByVal ConnectString As String) As Boolean
        Dim LoadOK As Boolean = False
        Inicializar()
        Dim oConn As New SqlClient.SqlConnection(ConnectString)
        Try
            oConn.Open()
        Catch oErr As SqlException
            mvarErro = -2
            mvarMensagem = "Erro ao abrir ligação:" & oErr.Message
            Return False
        End Try
        ' LoadCamposAdicionais catches its own errors and reports them through its result and
        ' mvarMensagem, so this value carries every load failure.
        LoadOK = LoadCamposAdicionais(oConn)
        oConn.Close()
        Return LoadOK
    End Function

    ''' <summary>
    ''' Both objects are kept by reference: the margin properties write straight into DadosUser, and
    ''' DadosTabelas must already hold the table names before any load, save or NumSeqMapa call.
    ''' </summary>
    Public Sub New(ByVal DadosUser As Gestao.clsUserFact, ByVal DadosTabelas As ClsGDocTabelas)
        CfgUser = DadosUser
        CfgTab = DadosTabelas
    End Sub

    ''' <summary>
    ''' Writes every setting inside one transaction on its own connection: it first makes sure
    ''' ConfigBase has a row, then replaces all rows of ConfigParam and ConfigBIG. It commits only
    ''' when all three steps succeed; otherwise the rollback keeps the old rows, including those the
    ''' DELETE statements removed. If the connection fails to open, it returns False with
    ''' mvarMensagem set, before any transaction exists.
    ''' </summary>
    Public Function SaveConfig(ByVal ConnectString As String, ByVal CodigoUser As String) As Boolean
        Dim bRepetir, bOk As Boolean
        Dim oComm As SqlClient.SqlCommand
        Dim sSql As String
        Dim nAffected As Integer
        Dim oConn As New SqlClient.SqlConnection(ConnectString)
        Try
            oConn.Open()
        Catch oErr As SqlException
            mvarMensagem = "Erro ao abrir ligação:" & oErr.Message
            Return False
        End Try

        oComm = oConn.CreateCommand
        ' Every command below is given Trans, so its statements belong to this transaction and are
        ' committed or rolled back together.
        Dim Trans As SqlClient.SqlTransaction = oConn.BeginTransaction
        With oComm
            .Connection = oConn
            .Transaction = Trans
        End With
        mvarErro = 0
        bRepetir = True
        ' This loop makes sure a ConfigBase row exists. On an empty table, the UPDATE touches 0
        ' rows, so the INSERT adds IdConf 1 and the loop repeats; the second UPDATE touches 1 row,
        ' and the Else branch ends the loop with bOk True. When a row already exists, the first
        ' pass ends the loop at once.
        While bRepetir
            'tenta fazer um update que não faz nada
            'se não conseguir dá erro
            sSql = "UPDATE " & CfgTab.ConfigBase & " SET IdConf = IdConf "
            Try
                With oComm
                    .CommandType = CommandType.Text
                    .CommandText = sSql
                    nAffected = oComm.ExecuteNonQuery()
                End With
                bRepetir = True
                bOk = True
            Catch oFDB As SqlException
                nAffected = 0
                bRepetir = False
                bOk = False
                mvarErro = -2
                mvarMensagem = "Erro ao gravar linha de configuração" & oFDB.Message
            End Try
            ' nAffected is 0 here only when the UPDATE found no rows, because the catch above also
            ' sets bRepetir False and so skips this branch.
            If nAffected = 0 And bRepetir Then
                'neste caso não existe a linha de entrada
                sSql = "INSERT INTO " & CfgTab.ConfigBase & " ( IdConf ) VALUES (1) "
                Try
                    With oComm
                        .CommandType = CommandType.Text
                        .CommandText = sSql
                        nAffected = oComm.ExecuteNonQuery()
                    End With
                    bRepetir = True
                Catch oFDB As SqlException
                    bOk = False
                    bRepetir = False
                    mvarMensagem = "Erro a inserir linha no ConfigBase: " & oFDB.Message
                End Try
            Else
                bRepetir = False
            End If
        End While

        ' ConfigBIG is written only after ConfigParam succeeds, and both use Trans, so they commit
        ' or roll back together.
        If bOk Then
            bOk = EscreveCamposAddicionais(oConn, Trans, CodigoUser)
            If bOk Then
                bOk = EscreveCamposBIG(oConn, Trans, CodigoUser)
            End If
        End If
        If bOk Then
            Trans.Commit()
        Else
            Trans.Rollback()
        End If
        oConn.Close()
        Return bOk
    End Function

    ''' <summary>
    ''' Sets defaults for the formats, margin fields, display flags, compression, deletion,
    ''' temporary folder, permission and DiasGDoc (120), and sets mvarErro to -1. DirImagens,
    ''' DirFiles and the ten parameters are not reset here; LoadCamposAdicionais clears DirImagens
    ''' itself.
    ''' </summary>
    Public Sub Inicializar()
        mvarQuantidadeFormato = "#,##0.000"
        mvarPrecoFormato = "#,##0"
        mvarLeftMargin = 2
        mvarBottomMargin = 1
        mvarTopMargin = 1
        mvarRightMargin = 1
        mvarErro = -1
        mvarMostraCodigo(0) = False
        mvarMostraCodigo(1) = False
        mvarMostraCodigo(2) = False

        mvarCompactar = False
        mvarEliminar = False
        mvarPastaTmp = ""
        mvarAutorizacao = 0
        mvarDiasGDoc = 120


    End Sub

    ''' <summary>
    ''' Creates ConfigBIG with FieldCFG as primary key, so each parameter name appears at most once,
    ''' and with ValueCFG as nvarchar(500), the same length that EscreveCamposBIG passes for each
    ''' value. It runs outside any transaction on the load connection, and any exception returns
    ''' False with mvarMensagem set.
    ''' </summary>
    Private Function CriarTabelaConfigBig(ByVal oConn As SqlClient.SqlConnection) As Boolean

        Dim sSql As String
        Dim oComm As SqlClient.SqlCommand
        sSql = "CREATE TABLE " & CfgTab.ConfigBIG & " ( FieldCFG nvarchar(20) PRIMARY KEY , ValueCFG nvarchar(500) NULL, RegistoCFG nvarchar(10) NULL, UserCFG nvarchar(10) NULL )"
        CriarTabelaConfigBig = True
        oComm = oConn.CreateCommand
        Try
            With oComm
                .Connection = oConn
                .CommandType = CommandType.Text
                .CommandText = sSql
                .ExecuteNonQuery()
            End With
        Catch oErr As Exception
            CriarTabelaConfigBig = False
            mvarMensagem = "Erro ao criar tabela ConfigParam:" & oErr.Message
        End Try
    End Function

    ''' <summary>
    ''' Returns the next report number and stores it back in the ConfigBase row with IdConf 1: a
    ''' stored "41" gives 42, and NumMapa becomes 42. The caller owns oConn, which must already be
    ''' open; the read and the update run in a transaction of their own that locks the row until
    ''' commit. On a SqlException, mvarErro is -2 and 0 is returned, so 0 means failure.
    ''' </summary>
    Public Function NumSeqMapa(ByVal oConn As SqlClient.SqlConnection) As Integer
        Dim oComm As SqlClient.SqlCommand
        oComm = oConn.CreateCommand
        mvarErro = 0
        Dim sSql As String
        Dim nNum As Integer
        Dim oRs As SqlClient.SqlDataReader
        Dim nMapa As Integer = 0
        Dim oTrans As SqlClient.SqlTransaction = Nothing
        Try
            oTrans = oConn.BeginTransaction
            With oComm
                .Connection = oConn
                .Transaction = oTrans
                .CommandType = CommandType.Text
                .CommandText = "SELECT NumMapa FROM " & CfgTab.ConfigBase & " WITH (UPDLOCK, HOLDLOCK) WHERE IdConf = 1"
                oRs = .ExecuteReader()
            End With
            ' With no IdConf 1 row, nNum stays 0, so 1 is returned and the UPDATE below changes no
            ' row; the next call then returns 1 again.
            If oRs.Read Then
                ' Val reads the leading number of the text, so "12abc" counts as 12 and
                ' non-numeric text counts as 0.
                nNum = Val("" & oRs.GetString(oRs.GetOrdinal("NumMapa")))
            End If
            ' The reader is closed first because the UPDATE cannot run on this connection while
            ' the reader is open.
            oRs.Close()
            nMapa = nNum + 1
            sSql = "UPDATE " & CfgTab.ConfigBase & " SET NumMapa = " & nMapa & " WHERE IdConf = 1 "
            With oComm
                .Connection = oConn
                .CommandType = CommandType.Text
                .CommandText = sSql
                .ExecuteNonQuery()
            End With
            oTrans.Commit()
        Catch oFDB As SqlException
            If Not oRs Is Nothing AndAlso Not oRs.IsClosed Then oRs.Close()
            If Not oTrans Is Nothing AndAlso Not oTrans.Connection Is Nothing Then oTrans.Rollback()
            mvarErro = -2
            mvarMensagem = "Falha a obter dados nº do mapa:" & oFDB.Message
            nMapa = 0
        End Try
        NumSeqMapa = nMapa
    End Function

    ''' <summary>
    ''' Reads ConfigParam first and then ConfigBIG on the caller's open connection, mapping each
    ''' FieldCFG name onto a field; names not listed are ignored, and absent names leave the current
    ''' value. The ConfigBIG step runs only after ConfigParam succeeded, and either read throwing
    ''' returns False with mvarMensagem set.
    ''' </summary>
    Private Function LoadCamposAdicionais(ByVal oConn As SqlClient.SqlConnection) As Boolean
        Dim oComm As SqlClient.SqlCommand
        Dim Valor, Campo As String
        oComm = oConn.CreateCommand
        Dim bOk As Boolean = True
        Dim oRs As SqlClient.SqlDataReader
        Try
            With oComm
                .Connection = oConn
                .CommandType = CommandType.Text
                .CommandTimeout = oConn.ConnectionTimeout
                ' ORDER BY FieldCFG makes DIR_I1 arrive before DIR_I2 and DIR_F1 before DIR_F2, so
                ' each second half is appended to its first half rather than overwritten by it.
                .CommandText = "SELECT * FROM " & CfgTab.ConfigParam & " ORDER BY FieldCFG"
                oRs = .ExecuteReader()
            End With
            ' Cleared so that a folder from an earlier load cannot end up as the prefix of DIR_I2
            ' when no DIR_I1 row exists.
            mvarDirImagens = ""

            While oRs.Read()
                ' Names are trimmed and uppercased, so "dir_i1 " matches DIR_I1.
                Campo = UCase(Trim("" & oRs.GetString(oRs.GetOrdinal("FieldCFG"))))
                Valor = Trim("" & oRs.GetString(oRs.GetOrdinal("ValueCFG")))
                With Me
                    Select Case Campo
                        Case "DIR_I1"
                            .DirImagens = Valor
                        Case "DIR_I2"
                            ' For example, a 70-character folder saved as 50 characters in DIR_I1
                            ' and 20 in DIR_I2 is rebuilt here to the full 70.
                            .DirImagens = .DirImagens & Valor
                        Case "DIR_F1"
                            .DirFiles = Valor
                        Case "DIR_F2"
                            .DirFiles = .DirFiles & Valor
                        Case "MCOD_0"
                            ' Val of the text equals 1 only for values such as "1", so "0", empty
                            ' or other text gives False; the same rule holds for ZIP and DELO.
                            mvarMostraCodigo(0) = Val("" & Valor) = 1
                        Case "MCOD_1"
                            mvarMostraCodigo(1) = Val("" & Valor) = 1
                        Case "MCOD_2"
                            mvarMostraCodigo(2) = Val("" & Valor) = 1
                        Case "ZIP"
                            mvarCompactar = Val("" & Valor) = 1
                        Case "TMP"
                            mvarPastaTmp = Trim("" & Valor)
                        Case "PERMI"
                            ' CInt throws on empty or non-numeric text, and the generic catch
                            ' below then makes the whole load return False.
                            mvarAutorizacao = CInt("" & Valor)
                        Case "DELO"
                            mvarEliminar = Val("" & Valor) = 1
                    End Select
                End With
            End While
            oRs.Close()
        Catch oFDB As SqlException
            bOk = False
            mvarMensagem = "Erro SQL ao ler ConfigParam:" & oFDB.Message
        Catch EX As DataException
            bOk = False
            mvarMensagem = "Erro Dados ao ler ConfigParam:" & EX.Message
        Catch oErr As Exception
            bOk = False
            mvarMensagem = "Erro genério ao ler ConfigParam:" & oErr.Message
        End Try
        'se tudo correu bem porque vamos tentar carregar a cfgbig
        'Se não exitir tabela cria-se mas todas as variaveis ficam vazias
        If bOk Then
            'verificamos por isso a existencia desta tabela

            If Not CampoExistetabela("FieldCFG", CfgTab.ConfigBIG, oConn) Then
                'cria tabela da base
                bOk = CriarTabelaConfigBig(oConn)
            Else
                ' Reached when CampoExistetabela finds FieldCFG in ConfigBIG; otherwise the table
                ' is created empty and the ten parameters keep whatever they held before.
                Dim nIndex As Integer
                Try
                    With oComm
                        .Connection = oConn
                        .CommandType = CommandType.Text
                        .CommandTimeout = oConn.ConnectionTimeout
                        .CommandText = "SELECT * FROM " & CfgTab.ConfigBIG
                        oRs = .ExecuteReader()
                    End With
                    While oRs.Read
                        Campo = UCase(Trim("" & oRs.GetString(oRs.GetOrdinal("FieldCFG"))))
                        ' Values pass through CVReverteSQL before being stored, unlike ConfigParam
                        ' values, which are only trimmed.
                        Valor = CVReverteSQL("" & oRs.GetString(oRs.GetOrdinal("ValueCFG")))
                        'tudo o que tem a ver com paramentrizações e permissões vem separadas por P 
                        'entrada das permissões
                        If Mid(Campo, 1, 1) = "P" Then
                            ' For "P001", Mid gives "001" and CInt gives 1, so the value lands in
                            ' ParametroBIG(1). "P011" gives 11 and is dropped by the property,
                            ' while a non-numeric tail such as "PX" throws and fails the load.
                            nIndex = CInt("" & Mid(Campo, 2))
                            Me.ParametroBIG(nIndex) = Valor
                        End If

                    End While
                    oRs.Close()
                Catch oFDB As SqlException
                    bOk = False
                    mvarMensagem = "Erro SQL ao ler ConfigBIG:" & oFDB.Message
                Catch EX As DataException
                    bOk = False
                    mvarMensagem = "Erro dados ao ler ConfigBIG:" & EX.Message
                Catch oErr As Exception
                    bOk = False
                    mvarMensagem = "Erro genério ao ler ConfigBIG:" & oErr.Message
                End Try
            End If

        End If
        Return bOk
    End Function
    ''' <summary>
    ''' Replaces the contents of ConfigParam: one DELETE, then all eleven INSERTs sent as a single
    ''' batch of statements joined by semicolons, both on Trans. Each row carries today's date and
    ''' the user code in RegistoCFG and UserCFG. Any SqlException returns False, so SaveConfig rolls
    ''' back and the deleted rows come back.
    ''' </summary>
    Private Function EscreveCamposAddicionais(ByVal oConn As SqlClient.SqlConnection, ByVal Trans As SqlClient.SqlTransaction, ByVal Codigouser As String) As Boolean
        Dim oComm As SqlClient.SqlCommand
        Dim bOk As Boolean
        Dim sInsert, sComum, sSql, sVariavel As String
        sVariavel = ""
        sInsert = ""
        sSql = ""
        sComum = ""

        bOk = True
        oComm = oConn.CreateCommand
        With oComm
            .Connection = oConn
            .Transaction = Trans
            .CommandType = CommandType.Text
        End With
        Try
            oComm.CommandText = "DELETE FROM " & CfgTab.ConfigParam
            oComm.ExecuteNonQuery()
        Catch oErr As SqlException
            mvarMensagem = "Erro ao remover linhas de ConfigParam:" & oErr.Message
            Return False
        End Try
        'gravar com uma deteminada ordem nos SQL para garantir que os novos campos forum criados correctamente
        'isto é sobretudo util quando da transição de bases de dados
        sInsert = "INSERT INTO " & CfgTab.ConfigParam & " (FieldCFG, ValueCFG, RegistoCFG, UserCFG)  VALUES ("
        ' sComum closes every INSERT with the same date and user values, so all rows written in
        ' one save share them.
        sComum = ", " & CVDataTextoSQL(Today) & ", " & CVTextoSQL(Codigouser) & ")"
        ' Folders are split at 50 characters: a 120-character path becomes 50 characters in DIR_I1
        ' and 70 in DIR_I2, while a path of 50 or fewer leaves DIR_I2 empty.
        sVariavel = "'DIR_I1'," & CVTextoSQL(Left(mvarDirImagens, 50)) & ""
        sSql = sInsert & sVariavel & sComum
        sVariavel = "'DIR_I2'," & CVTextoSQL(Mid(mvarDirImagens, 51)) & ""
        sSql = sSql & ";" & vbCr & sInsert & sVariavel & sComum
        sVariavel = "'DIR_F1'," & CVTextoSQL(Left(mvarDirFiles, 50)) & ""
        sSql = sSql & ";" & vbCr & sInsert & sVariavel & sComum
        sVariavel = "'DIR_F2'," & CVTextoSQL(Mid(mvarDirFiles, 51)) & ""
        sSql = sSql & ";" & vbCr & sInsert & sVariavel & sComum
        ' Flags are saved as "1" or "0", the only form that the Val(...) = 1 test in
        ' LoadCamposAdicionais reads as True.
        sVariavel = "'MCOD_0'," & CVTextoSQL(IIf(mvarMostraCodigo(0), "1", "0").ToString()) & ""
        sSql = sSql & ";" & vbCr & sInsert & sVariavel & sComum
        sVariavel = "'MCOD_1'," & CVTextoSQL(IIf(mvarMostraCodigo(1), "1", "0").ToString()) & ""
        sSql = sSql & ";" & vbCr & sInsert & sVariavel & sComum
        sVariavel = "'MCOD_2'," & CVTextoSQL(IIf(mvarMostraCodigo(2), "1", "0").ToString()) & ""
        sSql = sSql & ";" & vbCr & sInsert & sVariavel & sComum
        sVariavel = "'ZIP'," & CVTextoSQL(IIf(mvarCompactar, "1", "0").ToString()) & ""
        sSql = sSql & ";" & vbCr & sInsert & sVariavel & sComum
        sVariavel = "'TMP'," & CVTextoLeftSQL(mvarPastaTmp, 20) & ""
        sSql = sSql & ";" & vbCr & sInsert & sVariavel & sComum
        ' Saved as text here and read back with CInt by LoadCamposAdicionais.
        sVariavel = "'PERMI'," & CVTextoLeftSQL(mvarAutorizacao, 20) & ""
        sSql = sSql & ";" & vbCr & sInsert & sVariavel & sComum
        sVariavel = "'DELO'," & CVTextoSQL(IIf(mvarEliminar, "1", "0").ToString()) & ""
        sSql = sSql & ";" & vbCr & sInsert & sVariavel & sComum
        Try
            oComm.CommandText = sSql
            oComm.ExecuteNonQuery()
        Catch oErr As SqlException
            mvarMensagem = "Erro ao escrever linhas em ConfigParam:" & oErr.Message
            bOk = False
        End Try
        Return bOk
    End Function
    ''' <summary>
    ''' Uses the same delete-then-batch pattern as EscreveCamposAddicionais, for ConfigBIG. It
    ''' writes all ten parameters even when they are empty, under Trans, so a failure rolls back
    ''' with the rest of SaveConfig.
    ''' </summary>
    Private Function EscreveCamposBIG(ByVal oConn As SqlClient.SqlConnection, ByVal Trans As SqlClient.SqlTransaction, ByVal CodigoUser As String) As Boolean
        Dim oComm As SqlClient.SqlCommand
        Dim bOk As Boolean
        Dim sInsert, sComum, sSql, sVariavel As String
        bOk = True
        oComm = oConn.CreateCommand
        With oComm
            .Connection = oConn
            .Transaction = Trans
            .CommandType = CommandType.Text
        End With
        Try
            oComm.CommandText = "DELETE FROM " & CfgTab.ConfigBIG
            oComm.ExecuteNonQuery()
        Catch oErr As SqlException
            mvarMensagem = "Erro ao remover linhas de ConfigBIG:" & oErr.Message
            Return False
        End Try
        sInsert = "INSERT INTO " & CfgTab.ConfigBIG & " (FieldCFG, ValueCFG, RegistoCFG, UserCFG)  VALUES ("
        sComum = ", " & CVDataTextoSQL(Today) & ", " & CVTextoSQL(CodigoUser) & ")"

        ' Names are zero-padded from P001 to P010; the loader strips the P and converts the rest,
        ' so "P010" maps back to index 10. The length 500 matches the nvarchar(500) ValueCFG
        ' column that CriarTabelaConfigBig creates.
        sVariavel = "'P001', " & CVTextoLeftSQL(Me.ParametroBIG(1), 500)
        sSql = sInsert & sVariavel & sComum
        sVariavel = "'P002', " & CVTextoLeftSQL(Me.ParametroBIG(2), 500)
        sSql = sSql & ";" & vbCr & sInsert & sVariavel & sComum
        sVariavel = "'P003', " & CVTextoLeftSQL(Me.ParametroBIG(3), 500)
        sSql = sSql & ";" & vbCr & sInsert & sVariavel & sComum
        sVariavel = "'P004', " & CVTextoLeftSQL(Me.ParametroBIG(4), 500)
        sSql = sSql & ";" & vbCr & sInsert & sVariavel & sComum
        sVariavel = "'P005', " & CVTextoLeftSQL(Me.ParametroBIG(5), 500)
        sSql = sSql & ";" & vbCr & sInsert & sVariavel & sComum
        sVariavel = "'P006', " & CVTextoLeftSQL(Me.ParametroBIG(6), 500)
        sSql = sSql & ";" & vbCr & sInsert & sVariavel & sComum
        sVariavel = "'P007', " & CVTextoLeftSQL(Me.ParametroBIG(7), 500)
        sSql = sSql & ";" & vbCr & sInsert & sVariavel & sComum
        sVariavel = "'P008', " & CVTextoLeftSQL(Me.ParametroBIG(8), 500)
        sSql = sSql & ";" & vbCr & sInsert & sVariavel & sComum
        sVariavel = "'P009', " & CVTextoLeftSQL(Me.ParametroBIG(9), 500)
        sSql = sSql & ";" & vbCr & sInsert & sVariavel & sComum
        sVariavel = "'P010', " & CVTextoLeftSQL(Me.ParametroBIG(10), 500)
        sSql = sSql & ";" & vbCr & sInsert & sVariavel & sComum

        Try
            oComm.CommandText = sSql
            oComm.ExecuteNonQuery()
        Catch oErr As SqlException
            mvarMensagem = "Erro ao escrever linhas em ConfigBIG:" & oErr.Message
            bOk = False
        End Try
        Return bOk

    End Function

End Class
End Namespace
