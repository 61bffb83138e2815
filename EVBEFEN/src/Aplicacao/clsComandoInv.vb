Imports System.Data.SqlClient
Imports EVBEFEN.Cyraren.Classes
Namespace Aplicacao
''' <summary>
''' Each method builds its own connection from the stored string, reports failures through the
''' inherited Mensagem text and returns False instead of throwing.
''' </summary>
Public Class clsComandoInv
    Inherits EVBEFEN.Cyraren.Gestao.clsLicFact
    ''' <summary>
    ''' Set only by the constructor; ValidarPDA, RegistPDA, ControlaPDA and AberturaLicenca each
    ''' open a new SqlConnection from it.
    ''' </summary>
    Private m_connectStr As String
    Private m_UserCodigo As String
    Private m_UserNome As String

    Public Sub New(ByVal sConn As String)
        m_connectStr = sConn
    End Sub

#Region "Propriedades "
    Public ReadOnly Property ConnectionString() As String
        Get
            Return m_connectStr
        End Get
    End Property

    Public Property UserCodigo() As String
        Get
            Return m_UserCodigo
        End Get
        Set(ByVal Value As String)
            m_UserCodigo = Value
        End Set
    End Property

    Public Property UserNome() As String
        Get
            Return m_UserNome
        End Get
        Set(ByVal Value As String)
            m_UserNome = Value
        End Set
    End Property

#End Region
#Region "Comandos Historial"
    ''' <summary>
    ''' Returns True only when Codigo equals the CodigoSeguranca produced from EmpresaNCtr, the Id
    ''' padded to six digits and IDFichaHaspLida padded to ten digits, with the plain Id text as the
    ''' second argument; for example, Id 1234 becomes "001234" and an IDFichaHaspLida of 56 becomes
    ''' "0000000056".
    ''' </summary>
    Public Function ValidarPDA(ByVal Codigo As String, ByVal Id As Integer) As Boolean
        Dim Conn As New SqlConnection(ConnectionString)
        Try
            Conn.Open()
        Catch ex As SqlException
            Mensagem = "Validar/Open:" & ex.Message
            Return False
        End Try
        Dim Comando As New SqlCommand
        '
        If Id < 1000 Then
            Mensagem = "ID de PDA inválido (<1000)."
            Conn.Close()
            Return False
        End If
        ' ---  Criar tabela ---------
        With Comando
            .Connection = Conn
            .CommandType = CommandType.Text
            Try
                ' The no-op update fails only when the PDA table is missing, and the catch then
                ' creates it so that RegistPDA and ControlaPDA find the table; an error raised by
                ' CREATE TABLE is not caught here and reaches the caller.
                .CommandText = "UPDATE PDA SET ID = ID"
                .ExecuteNonQuery()
            Catch ex As SqlException
                .CommandText = "CREATE TABLE PDA (ID INTEGER, CHAVE NVARCHAR(20) NULL ) "
                .ExecuteNonQuery()
            End Try
        End With
        ' The table step is the only database work in this method; the code comparison below needs
        ' no connection.
        Conn.Close()
        ' ---  Comparar Codigos ------------------
        Dim Result As New clsCriptar7
        Result.DoEncryptar(EmpresaNCtr & Id.ToString("000000") & IDFichaHaspLida.ToString("0000000000"), Id.ToString)
        ' Plain string equality, so case and every character must match.
        If (Codigo = Result.CodigoSeguranca) Then Return True

        Mensagem = "Validar: Erro de descodificaçao."
        Return False
    End Function

    ''' <summary>
    ''' Deletes any row for Id and then inserts one holding Chave, so repeated calls leave a single
    ''' row per Id; the insert runs only if the delete succeeded, and the first failing step sets
    ''' Mensagem.
    ''' </summary>
    Public Function RegistPDA(ByVal Chave As String, ByVal Id As Integer) As Boolean
        Dim Comando As New SqlCommand
        Dim RetOk As Boolean = True
        Dim Conn As New SqlConnection(ConnectionString)
        Try
            Conn.Open()
        Catch ex As SqlException
            RetOk = False
            Mensagem = "Registar/Open:" & ex.Message
            Return False
        End Try
        '---------------------------------------------
        ' Apagar
        '----------------------------
        If RetOk Then
            With Comando
                .Connection = Conn
                .CommandType = CommandType.Text
                Try
                    .CommandText = "DELETE FROM PDA WHERE ID = " & Id.ToString
                    .ExecuteNonQuery()
                    RetOk = True
                Catch ex As SqlException
                    Mensagem = "Registar/Delete:" & ex.Message
                    RetOk = False
                End Try
            End With
            '------------------------------
            ' Registar na Base de Dados 
            '-----------------------------
            If RetOk Then
                With Comando
                    .Connection = Conn
                    .CommandType = CommandType.Text
                    Try
                        .CommandText = "INSERT INTO PDA ( ID, CHAVE ) " & _
                            " VALUES ( " & Id.ToString & ", @Chave)"
                        .Parameters.Clear()
                        ' If(CObj(Chave), DBNull.Value) sends NULL when Chave is Nothing.
                        .Parameters.Add(New SqlParameter("@Chave", If(CObj(Chave), DBNull.Value)))
                        .ExecuteNonQuery()
                        RetOk = True
                    Catch ex As SqlException
                        RetOk = False
                        Mensagem = "Registar/Insert:" & ex.Message
                    End Try
                End With
            End If

        End If
        ' The connection is open on every path that reaches here, since the open failure already
        ' returned.
        If Conn.State = ConnectionState.Open Then Conn.Close()
        Return RetOk
    End Function


    ''' <summary>
    ''' Uses a no-op UPDATE to count rows that match both Id and Chave; a SqlException returns False
    ''' without setting Mensagem, and a Nothing Chave becomes NULL, which "CHAVE = NULL" never
    ''' matches.
    ''' </summary>
    Public Function ControlaPDA(ByVal Chave As String, ByVal Id As Integer) As Boolean
        Dim Conn As New SqlConnection(ConnectionString)
        Try
            Conn.Open()
        Catch ex As SqlException
            Mensagem = ex.Message
            Return False
        End Try
        Dim Comando As New SqlCommand
        Dim RetOk As Boolean = False
        Dim TotR As Integer = 0
        With Comando
            .Connection = Conn
            .CommandType = CommandType.Text
            Try
                .CommandText = "UPDATE PDA SET ID = ID " & _
                    " WHERE  ID = " & Id.ToString & " AND CHAVE =  @Chave"
                .Parameters.Add(New SqlParameter("@Chave", If(CObj(Chave), DBNull.Value)))
                TotR = .ExecuteNonQuery()
                RetOk = True
            Catch ex As SqlException

                RetOk = False
            End Try
        End With
        Conn.Close()
        ' A successful update that touched zero rows still means the device is not registered with
        ' that key, so both conditions are required.
        Return RetOk And TotR > 0
    End Function


    ''' <summary>
    ''' Passes the open connection to the inherited GetLicenca and returns its result; any exception
    ''' becomes False, with a different Mensagem prefix for SQL errors and general errors.
    ''' </summary>
    Public Function AberturaLicenca() As Boolean
        Dim Conn As New SqlConnection(m_connectStr)
        Dim RetOK As Boolean = True
        '
        Try
            Conn.Open()
            RetOK = GetLicenca(Conn)
        Catch ex As SqlException
            Mensagem = "Erro na ligação:" & ex.Message
            RetOK = False
        Catch ex As Exception
            Mensagem = "Erro (G) na ligação:" & ex.Message
            RetOK = False
        End Try
        Return RetOK
    End Function
#End Region


End Class
End Namespace
