Imports System.Data.SqlClient

''' <summary>
''' For job tests that need the central database: starts the SQL Server stand-in in-process on a
''' free loopback port over a fresh data folder, with the shipped EVBEFEN/db/schema.sql.
''' </summary>
Public NotInheritable Class BaseDadosTeste
    Implements IDisposable

    Private ReadOnly m_Servidor As SqlServerStandIn.Servidor
    Private ReadOnly m_Pasta As String

    ''' <summary>Connection string in the form ClsGetConnection builds from InstSS.txt.</summary>
    Public ReadOnly ConnectionString As String

    Public Sub New()
        m_Pasta = NovaPasta()
        m_Servidor = New SqlServerStandIn.Servidor(0, m_Pasta, Esquema())
        m_Servidor.Start()
        ConnectionString = "SERVER=" & m_Servidor.Endereco.Address.ToString() & "," & m_Servidor.Porta &
            ";DATABASE=GESTAO;User ID=sa;PWD=;CONNECT TIMEOUT=15;TRUSTED_CONNECTION=No;"
    End Sub

    ''' <summary>The schema file, found by walking up from the test assembly's folder.</summary>
    Public Shared Function Esquema() As String
        Dim pasta As String = IO.Path.GetDirectoryName(GetType(BaseDadosTeste).Assembly.Location)
        Do While pasta IsNot Nothing
            Dim f As String = IO.Path.Combine(pasta, "db", "schema.sql")
            If IO.File.Exists(f) Then Return f
            pasta = IO.Path.GetDirectoryName(pasta)
        Loop
        Throw New IO.FileNotFoundException("EVBEFEN/db/schema.sql not found")
    End Function

    ''' <summary>Runs one statement whose values are given as @p0, @p1, ...; returns the rows affected.</summary>
    Public Function Executar(ByVal sql As String, ByVal ParamArray valores() As Object) As Integer
        Using cn As New SqlConnection(ConnectionString)
            cn.Open()
            Using cmd As SqlCommand = cn.CreateCommand()
                cmd.CommandText = sql
                For i As Integer = 0 To valores.Length - 1
                    cmd.Parameters.AddWithValue("@p" & i, If(valores(i), DBNull.Value))
                Next
                Return cmd.ExecuteNonQuery()
            End Using
        End Using
    End Function

    ''' <summary>The rows a query returns.</summary>
    Public Function Ler(ByVal sql As String) As DataTable
        Dim t As New DataTable
        Using da As New SqlDataAdapter(sql, ConnectionString)
            da.Fill(t)
        End Using
        Return t
    End Function

    ''' <summary>The rows a query returns, each as its values (invariant culture) joined by "|".</summary>
    Public Function Linhas(ByVal sql As String) As List(Of String)
        Dim l As New List(Of String)
        Using cn As New SqlConnection(ConnectionString)
            cn.Open()
            Using r As SqlDataReader = New SqlCommand(sql, cn).ExecuteReader()
                Do While r.Read()
                    Dim v(r.FieldCount - 1) As Object
                    r.GetValues(v)
                    l.Add(String.Join("|", v.Select(Function(x) Convert.ToString(x, Globalization.CultureInfo.InvariantCulture))))
                Loop
            End Using
        End Using
        Return l
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        SqlConnection.ClearAllPools()
        m_Servidor.Stop()
        Try
            IO.Directory.Delete(m_Pasta, True)
        Catch ex As IO.IOException
        End Try
    End Sub
End Class
