' Stand-in for Microsoft SQL Server Compact (System.Data.SqlServerCe), the terminal's local database,
' which is Windows-only and has no host here. The file named by "Data Source=" is a SQLite database
' (through SqlBridge); only the members the inventory jobs call are here.
Imports System.Collections.Generic
Imports System.Data.Common
Imports System.IO
Imports SqlBridge

Namespace System.Data.SqlServerCe
    ''' <summary>Every failure of the local database.</summary>
    Public Class SqlCeException
        Inherits Exception

        Public Sub New(ByVal message As String, Optional ByVal inner As Exception = Nothing)
            MyBase.New(message, inner)
        End Sub

        Friend Shared Function Ficheiro(ByVal connectionString As String) As String
            Dim b As New DbConnectionStringBuilder() With {.ConnectionString = connectionString}
            Return CStr(b("Data Source"))
        End Function
    End Class

    Public Class SqlCeEngine
        Implements IDisposable

        Private ReadOnly m_ConnectionString As String

        Public Sub New(ByVal connectionString As String)
            m_ConnectionString = connectionString
        End Sub

        ''' <summary>Makes the empty database file; it must not exist yet.</summary>
        Public Sub CreateDatabase()
            Dim f As String = SqlCeException.Ficheiro(m_ConnectionString)
            If File.Exists(f) Then Throw New SqlCeException("The database file already exists. [ Data Source = " & f & " ]")
            Try
                BaseSqlite.Criar(f)
            Catch ex As Exception
                Throw New SqlCeException(ex.Message, ex)
            End Try
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class SqlCeConnection
        Implements IDisposable

        Friend Base As BaseSqlite
        Public Property ConnectionString As String

        Public Sub New(ByVal connectionString As String)
            Me.ConnectionString = connectionString
        End Sub

        ''' <summary>
        ''' Open on a connection that is already open makes a new BaseSqlite in place of the old one
        ''' without closing it, where the real provider refuses with InvalidOperationException.
        ''' </summary>
        Public Sub Open()
            Dim f As String = SqlCeException.Ficheiro(ConnectionString)
            If Not File.Exists(f) Then Throw New SqlCeException("The database file cannot be found. Check the path to the database. [ Data Source = " & f & " ]")
            Try
                Base = New BaseSqlite(f)
            Catch ex As DbException
                Throw New SqlCeException(ex.Message, ex)
            End Try
        End Sub

        Public Sub Close()
            If Base IsNot Nothing Then Base.Dispose()
            Base = Nothing
        End Sub

        Public Function CreateCommand() As SqlCeCommand
            Return New SqlCeCommand("", Me)
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub
    End Class

    ''' <summary>Runs its text on each call, so a reader it gave stays readable while it runs another text.</summary>
    Public Class SqlCeCommand
        Implements IDisposable

        Public Property CommandText As String
        Public Property Connection As SqlCeConnection
        Public ReadOnly Property Parameters As New SqlCeParameterCollection

        Public Sub New(ByVal commandText As String, ByVal connection As SqlCeConnection)
            Me.CommandText = commandText
            Me.Connection = connection
        End Sub

        ''' <summary>SQLite prepares the text on each run.</summary>
        Public Sub Prepare()
        End Sub

        Public Function ExecuteNonQuery() As Integer
            Return Correr().Afectadas
        End Function

        Public Function ExecuteReader() As SqlCeDataReader
            Dim lote As Lote = Correr()
            Return New SqlCeDataReader(If(lote.Resultados.Count > 0, lote.Resultados(0), New Resultado()))
        End Function

        Private Function Correr() As Lote
            If Connection Is Nothing OrElse Connection.Base Is Nothing Then Throw New InvalidOperationException("The connection is not open.")
            Dim valores As New List(Of KeyValuePair(Of String, Object))
            For Each p As SqlCeParameter In Parameters.Lista
                valores.Add(New KeyValuePair(Of String, Object)(Nothing, p.Valor()))
            Next
            Try
                Return Connection.Base.Executar(CommandText, valores)
            Catch ex As DbException
                Throw New SqlCeException(ex.Message, ex)
            End Try
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class SqlCeParameterCollection
        Friend ReadOnly Lista As New List(Of SqlCeParameter)

        Public Function Add(ByVal value As SqlCeParameter) As SqlCeParameter
            Lista.Add(value)
            Return value
        End Function

        Default Public ReadOnly Property Item(ByVal index As Integer) As SqlCeParameter
            Get
                Return Lista(index)
            End Get
        End Property
    End Class

    ''' <summary>A positional (?) parameter; its value is stored as its DbType.</summary>
    Public Class SqlCeParameter
        Public Property DbType As DbType = DbType.String
        Public Property Size As Integer
        Public Property Value As Object

        Friend Function Valor() As Object
            If Value Is Nothing OrElse IsDBNull(Value) Then Return DBNull.Value
            Select Case DbType
                Case DbType.Int16 : Return CShort(Value)
                Case DbType.Int32 : Return CInt(Value)
                Case DbType.Currency, DbType.Decimal : Return CDec(Value)
                Case DbType.String : Return CStr(Value)
            End Select
            Return Value
        End Function
    End Class

    ''' <summary>Rows read in full when the command ran; values keep their types.</summary>
    Public Class SqlCeDataReader
        Implements IDisposable

        Private ReadOnly m_Res As Resultado
        Private m_Linha As Integer = -1

        Friend Sub New(ByVal res As Resultado)
            m_Res = res
        End Sub

        Public Function Read() As Boolean
            m_Linha += 1
            Return m_Linha < m_Res.Linhas.Count
        End Function

        Public Function GetOrdinal(ByVal name As String) As Integer
            Dim i As Integer = m_Res.Nomes.FindIndex(Function(n) String.Equals(n, name, StringComparison.OrdinalIgnoreCase))
            If i < 0 Then Throw New IndexOutOfRangeException(name)
            Return i
        End Function

        ''' <summary>A value that isn't text (a number, NULL) throws InvalidCastException, as on the real provider.</summary>
        Public Function GetString(ByVal ordinal As Integer) As String
            Return DirectCast(m_Res.Linhas(m_Linha)(ordinal), String)
        End Function

        Public Function GetValue(ByVal ordinal As Integer) As Object
            Return m_Res.Linhas(m_Linha)(ordinal)
        End Function

        ''' <summary>
        ''' Close does nothing in this stub, so Read and the Get methods still work after it, unlike
        ''' the real provider, where a closed reader throws InvalidOperationException.
        ''' </summary>
        Public Sub Close()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class
End Namespace
