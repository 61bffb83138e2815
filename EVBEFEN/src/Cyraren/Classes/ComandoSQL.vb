' Wraps one SqlCommand that runs text statements returning no rows, and turns exceptions into
' status properties and events instead of letting them reach the caller. A constructor binds the
' command to a connection and sets its timeout. Each Execute call then resets Mensagem,
' MensagemErro and Falhou, runs the statement, and fills them in on failure. Because the same
' command object is reused, a transaction set through one Execute overload stays attached for
' later calls.
Imports Microsoft.VisualBasic
Imports System
Imports System.Data.SqlClient
Imports EVBEFEN.Cyraren.Rotinas

Namespace Cyraren.Classes
Public Class ComandoSQL

#Region "Variaveis internas"

    Private m_Mensagem As String
    Private m_MensagemErro As String
    Private m_Falhou As Boolean

    Private m_Cmd As SqlCommand
    Private m_SQL As String

#End Region

#Region "Propriedades"

    Public ReadOnly Property Mensagem() As String
        Get
            Mensagem = m_Mensagem
        End Get
    End Property
    
    Public ReadOnly Property MensagemErro() As String
        Get
            MensagemErro = m_MensagemErro
        End Get
    End Property

    Public ReadOnly Property Falhou() As Boolean
        Get
            Falhou = m_Falhou
        End Get
    End Property

#End Region

    'controlo de mensgens
    Public Event OnError(ByVal Mensagem As String)
    Public Event OnExecute(ByVal nRecords As Integer)

#Region "Construtor"

    Public Sub New(ByVal Conn As SqlConnection, ByVal TpConn As Integer)
        m_Cmd = Conn.CreateCommand
        m_Cmd.CommandType = CommandType.Text 'Comando
        m_Cmd.CommandTimeout = TpConn 'Tempo maximo de resposta (Segundos)
    End Sub

    Public Sub New(ByVal Cmd As SqlCommand, ByVal TpConn As Integer)
        m_Cmd = Cmd
        m_Cmd.CommandType = CommandType.Text 'Comando
        m_Cmd.CommandTimeout = TpConn 'Tempo maximo de resposta (Segundos)
    End Sub

    ''' <summary>
    ''' Unlike the other constructors, this one leaves CommandType as the passed command already has
    ''' it.
    ''' </summary>
    Public Sub New(ByVal Cmd As SqlCommand, ByVal Conn As SqlConnection, ByVal TpConn As Integer)
        m_Cmd = Cmd
        m_Cmd.Connection = Conn
        m_Cmd.CommandTimeout = TpConn 'Tempo maximo de resposta (Segundos)
    End Sub

#End Region

    Public Function Execute(ByVal CmdSQL As String, ByVal Trans As SqlTransaction) As Integer
        m_Cmd.Transaction = Trans
        Execute = Execute(CmdSQL)
    End Function

    Public Function Execute(ByVal CmdSQL As String) As Integer

        m_Mensagem = ""
        m_MensagemErro = ""
        m_Falhou = False

        Dim nRecords As Integer

        Try
            With m_Cmd
                .CommandText = CmdSQL
                ' Returns the affected-row count; -1 is also the failure value below, so test
                ' Falhou rather than the count.
                nRecords = .ExecuteNonQuery
            End With

            ' Raised inside the Try, so an exception thrown by an OnExecute handler is caught
            ' below and reported as a failure with -1.
            RaiseEvent OnExecute(nRecords)
        Catch excSql As SqlException
            m_Falhou = True
            m_MensagemErro = excSql.Message
            m_Mensagem = "ERRO (SQL): " & excSql.Message
            nRecords = -1
            RaiseEvent OnError(m_MensagemErro)
        Catch exc As Exception
            m_Falhou = True
            m_MensagemErro = exc.Message
            m_Mensagem = "ERRO (SYS): " & exc.Message
            nRecords = -1
            RaiseEvent OnError(m_MensagemErro)
        End Try

        Execute = nRecords

    End Function

End Class
End Namespace
