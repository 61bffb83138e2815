' Holds database connection settings, two timeouts, input and output work paths, and a status
' message with an error number, each in a private field behind a property. Assigning ConnectStr is
' the one setter that computes anything. The value is decoded with DescodificarSenha and then
' split by LerDadosLigacao into server, database, user and password, which overwrite those four
' fields. Setting ConnectStr after Servidor, BaseDados, User or Password therefore discards those
' earlier values. Setting those four afterwards changes the fields without touching the stored
' ConnectStr.
Imports EVBEFEN.Cyraren.Rotinas.ModBase

Namespace Cyraren.Classes
Public Class ClsCfgPosto

    Private m_ConnectStr As String
    Private m_DataBase As String
    Private m_DBGDoc As String
    Private m_User As String
    Private m_Server As String
    Private m_Password As String
    Private m_TempoConn As Integer
    Private m_TempoCmd As Integer
    Private m_Path As String
    Private m_PathIN As String
    Private m_PathOUT As String

    'controlo de mensgens
    Private m_mensagem As String
    ''' <summary>
    ''' Error number read through NumeroErro and Erro; it starts at 0 and nothing in this class
    ''' assigns it afterwards.
    ''' </summary>
    Private m_erro As Integer

#Region " Construtores "

    ''' <summary>
    ''' PathWork is stored as given; PathIN and PathOUT start with the same relative folder, and
    ''' both timeouts start at 120.
    ''' </summary>
    Public Sub New(ByVal PathWork As String)
        m_Path = PathWork
        m_TempoCmd = 120
        m_TempoConn = 120
        m_erro = 0
        m_ConnectStr = ""
        m_DataBase = ""
        m_User = ""
        m_Server = ""
        m_PathIN = "\Cyraren\Gestao"
        m_PathOUT = "\Cyraren\Gestao"
        m_Password = ""
        m_mensagem = "Nenhuma operação foi executada."
    End Sub
#End Region

#Region " Propriedades "

    Public Property PathIN() As String
        Get
            Return m_PathIN
        End Get
        Set(ByVal Value As String)
            m_PathIN = Value
        End Set
    End Property

    Public Property PathOUT() As String
        Get
            Return m_PathOUT
        End Get
        Set(ByVal Value As String)
            m_PathOUT = Value
        End Set
    End Property

    Public Property ConnectStr() As String
        Get
            ConnectStr = m_ConnectStr
        End Get
        Set(ByVal Value As String)

            ' The getter returns this decoded text, not the value that was assigned.
            m_ConnectStr = DescodificarSenha(Value)

            Dim Server As String = ""
            Dim Database As String = ""
            Dim User As String = ""
            Dim Password As String = ""

            ' Whatever the four locals hold after this call replaces the server, database, user
            ' and password fields; they are empty if the call leaves them untouched.
            LerDadosLigacao(m_ConnectStr, Server, Database, User, Password)
            m_Server = Server
            m_DataBase = Database
            m_User = User
            m_Password = Password
        End Set
    End Property

    Public Property Servidor() As String
        Get
            Servidor = m_Server
        End Get
        Set(ByVal Value As String)
            m_Server = Value
        End Set
    End Property

    Public Property BaseDados() As String
        Get
            Return m_DataBase
        End Get
        Set(ByVal Value As String)
            m_DataBase = Value
        End Set
    End Property

    Public Property User() As String
        Get
            Return m_User
        End Get
        Set(ByVal Value As String)
            m_User = Value
        End Set
    End Property

    Public Property Password() As String
        Get
            Return m_Password
        End Get
        Set(ByVal Value As String)
            m_Password = Value
        End Set
    End Property

    Public ReadOnly Property NumeroErro() As Integer
        Get
            NumeroErro = m_erro
        End Get
    End Property

    Public ReadOnly Property Erro() As Boolean
        Get
            ' True for every value other than -1, so with the initial 0 it reads True.
            Erro = Not m_erro = -1
        End Get
    End Property

    Public Property Mensagem() As String
        Get
            Mensagem = m_mensagem
        End Get
        Set(ByVal Value As String)
            m_mensagem = Value
        End Set
    End Property

    Public Property TempoConn() As Integer
        Get
            Return m_TempoConn
        End Get
        Set(ByVal Value As Integer)
            m_TempoConn = Value
        End Set
    End Property

    Public Property TempoCmd() As Integer
        Get
            Return m_TempoCmd
        End Get
        Set(ByVal Value As Integer)
            m_TempoCmd = Value
        End Set
    End Property

#End Region

End Class
End Namespace
