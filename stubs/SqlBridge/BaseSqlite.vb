' Shared piece of the stand-ins for SQL Server and SQL Server Compact, which have no host here:
' a SQLite database (Mono.Data.Sqlite) that runs the SQL the program sends, after TSql rewrites the
' few T-SQL forms SQLite doesn't take, and hands back every result read to the end.
Imports System.Collections.Generic
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace SqlBridge
    ''' <summary>One result set: column names, declared column types and rows.</summary>
    Public Class Resultado
        Public ReadOnly Nomes As New List(Of String)
        Public ReadOnly Tipos As New List(Of String)
        Public ReadOnly Linhas As New List(Of Object())
    End Class

    ''' <summary>What one SQL text gave: its result sets, and the rows INSERT/UPDATE/DELETE touched (-1 otherwise).</summary>
    Public Class Lote
        Public ReadOnly Resultados As New List(Of Resultado)
        Public Afectadas As Integer = -1
    End Class

    Public Class BaseSqlite
        Implements IDisposable

        Private ReadOnly m_Conn As SqliteConnection

        Shared Sub New()
            SqliteFunction.RegisterFunction(GetType(FuncaoLen))
        End Sub

        ''' <summary>Opens an existing file; wal lets several connections of a server share it.</summary>
        Public Sub New(ByVal ficheiro As String, Optional ByVal wal As Boolean = False)
            m_Conn = New SqliteConnection("Data Source=" & ficheiro & ";FailIfMissing=True;Default Timeout=10" & If(wal, ";Journal Mode=WAL", ""))
            m_Conn.Open()
        End Sub

        Public Shared Sub Criar(ByVal ficheiro As String)
            SqliteConnection.CreateFile(ficheiro)
        End Sub

        ''' <summary>Runs one SQL text; parameters with no name bind to ? markers in order.</summary>
        Public Function Executar(ByVal sql As String, Optional ByVal parametros As IList(Of KeyValuePair(Of String, Object)) = Nothing) As Lote
            sql = TSql.Reescrever(sql)
            Dim m As Match = Regex.Match(sql, "^\s*SELECT\s+(.*?)\s+INTO\s+(\w+)\s+(FROM\s.*)$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            If m.Success Then
                ' SELECT … INTO: a table with the query's declared column types, then its rows.
                Dim consulta As String = "SELECT " & m.Groups(1).Value & " " & m.Groups(3).Value
                Dim cols As Resultado = Correr(consulta & " LIMIT 0", parametros).Resultados(0)
                Dim defs As New List(Of String)
                For i As Integer = 0 To cols.Nomes.Count - 1
                    defs.Add("""" & cols.Nomes(i) & """ " & cols.Tipos(i))
                Next
                Correr(TSql.Reescrever("CREATE TABLE " & m.Groups(2).Value & " (" & String.Join(", ", defs) & ")"), Nothing)
                sql = "INSERT INTO " & m.Groups(2).Value & " " & consulta
            End If
            Return Correr(sql, parametros)
        End Function

        Private Function Correr(ByVal sql As String, ByVal parametros As IList(Of KeyValuePair(Of String, Object))) As Lote
            Dim lote As New Lote
            If sql.Trim() = "" Then Return lote
            Using cmd As SqliteCommand = m_Conn.CreateCommand()
                cmd.CommandText = sql
                If parametros IsNot Nothing Then
                    For Each p As KeyValuePair(Of String, Object) In parametros
                        Dim sp As New SqliteParameter() With {.Value = If(p.Value, DBNull.Value)}
                        If p.Key IsNot Nothing Then sp.ParameterName = p.Key
                        cmd.Parameters.Add(sp)
                    Next
                End If
                Using r As SqliteDataReader = cmd.ExecuteReader()
                    Do
                        If r.FieldCount > 0 Then lote.Resultados.Add(LerTudo(r))
                    Loop While r.NextResult()
                    If Regex.IsMatch(sql, "^\s*(INSERT|UPDATE|DELETE)\b", RegexOptions.IgnoreCase) Then lote.Afectadas = r.RecordsAffected
                End Using
            End Using
            Return lote
        End Function

        Private Shared Function LerTudo(ByVal r As SqliteDataReader) As Resultado
            Dim res As New Resultado
            For i As Integer = 0 To r.FieldCount - 1
                res.Nomes.Add(r.GetName(i))
                res.Tipos.Add(If(r.GetDataTypeName(i), ""))
            Next
            While r.Read()
                Dim linha(r.FieldCount - 1) As Object
                For i As Integer = 0 To r.FieldCount - 1
                    Try
                        linha(i) = r.GetValue(i)
                    Catch ex As FormatException When res.Tipos(i).ToLowerInvariant().Contains("date")
                        ' SQL Server stores '' (and text it can't read) in a datetime column as 1900-01-01.
                        linha(i) = New DateTime(1900, 1, 1)
                    End Try
                Next
                res.Linhas.Add(linha)
            End While
            Return res
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            m_Conn.Dispose()
        End Sub
    End Class

    ''' <summary>T-SQL LEN: the length without trailing blanks.</summary>
    <SqliteFunction(Name:="LEN", Arguments:=1, FuncType:=FunctionType.Scalar)>
    Public Class FuncaoLen
        Inherits SqliteFunction

        Public Overrides Function Invoke(ByVal args() As Object) As Object
            If args(0) Is Nothing OrElse IsDBNull(args(0)) Then Return DBNull.Value
            Return Convert.ToString(args(0), Globalization.CultureInfo.InvariantCulture).TrimEnd(" "c).Length
        End Function
    End Class
End Namespace
