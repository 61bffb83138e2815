Namespace Cyraren.GDocumental

''' <summary>
''' Holds the table names used by the document module and returns each one qualified with an
''' optional database name. Every getter adds the prefix built by JoinBD to the stored base name.
''' The value is built on each read, so changing BD later changes every name read after that.
''' </summary>
Public Class ClsGDocTabelas
    ''' <summary>
    ''' Database name for the prefix. The constructor never sets it, so it is Nothing until BD is
    ''' assigned, and JoinBD then adds no prefix.
    ''' </summary>
    Private mvarBD As String

    

    Private mvarPasta As String
    Private mvarClassificacao As String
    Private mvarGrupo As String
    Private mvarGrupoUser As String
    Private mvarUser As String 'Users
    Private mvarUserLista As String 'UserLista
    Private mvarArquivo As String
    Private mvarPermissoes As String
    Private mvarVersao As String
    Private mvarAnexo As String
    Private mvarModelo As String
    Private mvarSeparador As String
    Private mvarLigacoes As String
    Private mvarAtalho As String
    Private mvarEntidade As String
    Private mvarProcesso As String
    Private mvarViewPermi As String


    ''' <summary>
    ''' The four Config names have no setter, so they always keep the defaults from New; only the
    ''' database prefix can change them.
    ''' </summary>
    Private mvarConfig As String
    Private mvarConfigBase As String
    Private mvarConfigParam As String
    Private mvarConfigBig As String

    '***
    '*** Se não definido assume o nome por defeito da Tabela..
    '***
    Public Property ViewPermi() As String
        Get
            ' Example: with BD = "Arq", this returns "[Arq]..GDocViewPermi"; with BD empty, only
            ' spaces or never set, it returns "GDocViewPermi".
            ViewPermi = JoinBD() & mvarViewPermi
        End Get
        Set(ByVal Value As String)
            mvarViewPermi = Value
        End Set

    End Property
    Public Property Entidade() As String
        Get
            Entidade = JoinBD() & mvarEntidade
        End Get
        Set(ByVal Value As String)
            mvarEntidade = Value
        End Set

    End Property
    Public Property Processo() As String
        Get
            Processo = JoinBD() & mvarProcesso
        End Get
        Set(ByVal Value As String)
            mvarProcesso = Value
        End Set

    End Property
    Public Property Atalho() As String
        Get
            Atalho = JoinBD() & mvarAtalho
        End Get
        Set(ByVal Value As String)
            mvarAtalho = Value
        End Set

    End Property
    Public Property Ligacoes() As String
        Get
            Ligacoes = JoinBD() & mvarLigacoes
        End Get
        Set(ByVal Value As String)
            mvarLigacoes = Value
        End Set

    End Property
    Public Property Separador() As String
        Get
            Separador = JoinBD() & mvarSeparador
        End Get
        Set(ByVal Value As String)
            mvarSeparador = Value
        End Set

    End Property
    Public Property Modelo() As String
        Get
            Modelo = JoinBD() & mvarModelo
        End Get
        Set(ByVal Value As String)
            mvarModelo = Value
        End Set

    End Property
    Public Property Anexo() As String
        Get
            Anexo = JoinBD() & mvarAnexo
        End Get
        Set(ByVal Value As String)
            mvarAnexo = Value
        End Set

    End Property
    Public Property Versao() As String
        Get
            Versao = JoinBD() & mvarVersao
        End Get
        Set(ByVal Value As String)
            mvarVersao = Value
        End Set

    End Property

    ''' <summary>
    ''' Example: with BD = " Arq " the value is trimmed inside JoinBD, so this returns
    ''' "[Arq]..GDocPermi".
    ''' </summary>
    Public Property Permissoes() As String
        Get
            Permissoes = JoinBD() & mvarPermissoes
        End Get
        Set(ByVal Value As String)
            mvarPermissoes = Value
        End Set
    End Property
    Public Property Arquivo() As String
        Get
            Arquivo = JoinBD() & mvarArquivo
        End Get
        Set(ByVal Value As String)
            mvarArquivo = Value
        End Set

    End Property
    ''' <summary>
    ''' clsUserGDoc.SaveConfigUsr uses this name as the target of its UPDATE, so a database prefix
    ''' set here decides which database the margins are written to.
    ''' </summary>
    Public Property User() As String
        Get
            User = JoinBD() & mvarUser
        End Get
        Set(ByVal Value As String)
            mvarUser = Value
        End Set
    End Property
    Public Property UserLista() As String
        Get
            UserLista = JoinBD() & mvarUserLista
        End Get
        Set(ByVal Value As String)
            mvarUserLista = Value
        End Set
    End Property
    Public Property Grupo() As String
        Get
            Grupo = JoinBD() & mvarGrupo
        End Get
        Set(ByVal Value As String)
            mvarGrupo = Value
        End Set
    End Property
    Public Property GrupoUser() As String
        Get
            GrupoUser = JoinBD() & mvarGrupoUser
        End Get
        Set(ByVal Value As String)
            mvarGrupoUser = Value
        End Set
    End Property
    Public Property Classificacao() As String
        Get
            Classificacao = JoinBD() & mvarClassificacao
        End Get
        Set(ByVal Value As String)
            mvarClassificacao = Value
        End Set
    End Property
    Public Property Pasta() As String
        Get
            Pasta = JoinBD() & mvarPasta
        End Get
        Set(ByVal Value As String)
            mvarPasta = Value
        End Set
    End Property
    ''' <summary>
    ''' Returns the name exactly as it was assigned, spaces included; trimming happens only when
    ''' JoinBD builds the prefix.
    ''' </summary>
    Public Property BD() As String
        Get
            BD = mvarBD
        End Get
        Set(ByVal Value As String)
            mvarBD = Value
        End Set
    End Property
    ''' <summary>
    ''' Read-only, like the other three Config names: the constructor default plus the prefix is all
    ''' a caller can get.
    ''' </summary>
    Public ReadOnly Property Config() As String
        Get
            Config = JoinBD() & mvarConfig
        End Get
    End Property
    Public ReadOnly Property ConfigBase() As String
        Get
            ConfigBase = JoinBD() & mvarConfigBase
        End Get
    End Property
    Public ReadOnly Property ConfigParam() As String
        Get
            ConfigParam = JoinBD() & mvarConfigParam
        End Get
    End Property
    Public ReadOnly Property ConfigBIG() As String
        Get
            ConfigBIG = JoinBD() & mvarConfigBig
        End Get
    End Property
    ''' <summary>
    ''' Builds the database part of a SQL Server three-part name. Trim and Len treat Nothing as an
    ''' empty string, so a BD that was never set, is empty or holds only spaces gives an empty
    ''' prefix and an unqualified table name.
    ''' </summary>
    Private Function JoinBD() As String
        Dim tmp As String
        If Len(Trim(mvarBD)) = 0 Then
            tmp = ""
        Else
            ' The empty part between the two dots leaves the schema to the server's default. The
            ' brackets keep a database name with spaces or reserved words usable in the SQL.
            tmp = "[" & Trim(mvarBD) & "].." 'Style campo.
        End If
        JoinBD = tmp
    End Function
    ''' <summary>
    ''' Sets the default base name of each table. The prefix is not stored in these fields; it is
    ''' added only when a property is read.
    ''' </summary>
    Public Sub New()
        mvarAnexo = "GDocAnexo"
        mvarAtalho = "GDocAtalho"
        mvarArquivo = "GDoc"
        mvarLigacoes = "GDocLiga"
        mvarClassificacao = "GDocClass"
        mvarGrupo = "GDocGrupo"
        mvarGrupoUser = "GDocGrpUsr"
        mvarModelo = "GDocModelo"
        mvarPasta = "GDocPasta"
        mvarPermissoes = "GDocPermi"
        mvarSeparador = "GDocSP"
        mvarUser = "Users"
        mvarUserLista = "UserLista"
        mvarVersao = "GDocVersao"
        mvarConfig = "Config"
        mvarConfigBase = "ConfigBase"
        mvarConfigParam = "ConfigParam"
        mvarConfigBig = "ConfigBIG"
        mvarProcesso = "GDocProcesso"
        mvarEntidade = "GDocEntidade"
        mvarViewPermi = "GDocViewPermi"
    End Sub
End Class
End Namespace
