' Stand-in for Microsoft SQL Server, the central database server, which has no host here. It listens
' on a loopback TCP port, speaks enough TDS for Mono's System.Data.SqlClient (Sessao) and keeps one
' SQLite file per database name in its data folder, made from the schema file when first asked for.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text.RegularExpressions
Imports System.Threading
Imports SqlBridge

Namespace SqlServerStandIn
    Public Class Servidor
        Private ReadOnly m_PortaPedida As Integer
        Private ReadOnly m_Pasta As String
        Private ReadOnly m_Esquema As String
        Private ReadOnly m_Clientes As New List(Of TcpClient)
        Private m_Escuta As TcpListener

        ''' <summary>porta 0 lets the system choose a free one (read it from Endereco after Start).</summary>
        Public Sub New(ByVal porta As Integer, ByVal pastaDados As String, ByVal ficheiroEsquema As String)
            m_PortaPedida = porta
            m_Pasta = pastaDados
            m_Esquema = ficheiroEsquema
        End Sub

        Public ReadOnly Property Endereco As IPEndPoint
            Get
                Return CType(m_Escuta.LocalEndpoint, IPEndPoint)
            End Get
        End Property

        Public ReadOnly Property Porta As Integer
            Get
                Return Endereco.Port
            End Get
        End Property

        Public Sub Start()
            m_Escuta = New TcpListener(IPAddress.Loopback, m_PortaPedida)
            m_Escuta.Start()
            Dim t As New Thread(AddressOf Aceitar) With {.IsBackground = True}
            t.Start()
        End Sub

        Public Sub [Stop]()
            m_Escuta.Stop()
            SyncLock m_Clientes
                For Each c As TcpClient In m_Clientes
                    c.Close()
                Next
                m_Clientes.Clear()
            End SyncLock
        End Sub

        Private Sub Aceitar()
            Do
                Dim c As TcpClient
                Try
                    c = m_Escuta.AcceptTcpClient()
                Catch ex As SocketException
                    Return
                Catch ex As ObjectDisposedException
                    Return
                End Try
                SyncLock m_Clientes
                    m_Clientes.Add(c)
                End SyncLock
                Dim s As New Sessao(Me, c)
                Dim t As New Thread(AddressOf s.Correr) With {.IsBackground = True}
                t.Start()
            Loop
        End Sub

        Friend Sub Fechou(ByVal c As TcpClient)
            SyncLock m_Clientes
                m_Clientes.Remove(c)
            End SyncLock
        End Sub

        ''' <summary>The database of that name, made from the schema if it doesn't exist yet.</summary>
        Friend Function Abrir(ByVal nome As String) As BaseSqlite
            Dim ficheiro As String = Path.Combine(m_Pasta, nome & ".db")
            SyncLock m_Clientes
                If Not File.Exists(ficheiro) Then
                    Dim novo As String = ficheiro & ".new"
                    If File.Exists(novo) Then File.Delete(novo)
                    BaseSqlite.Criar(novo)
                    Using b As New BaseSqlite(novo)
                        b.Executar("BEGIN")
                        For Each parte As String In Regex.Split(File.ReadAllText(m_Esquema), "^\s*GO\s*$|(?=^\s*CREATE\s)", RegexOptions.Multiline Or RegexOptions.IgnoreCase)
                            b.Executar(parte)
                        Next
                        b.Executar("COMMIT")
                    End Using
                    File.Move(novo, ficheiro)
                End If
            End SyncLock
            Return New BaseSqlite(ficheiro, True)
        End Function
    End Class

    Public Module Programa
        ''' <summary>SqlServerStandIn.exe port dataFolder schema.sql</summary>
        Public Sub Main(ByVal args() As String)
            If args.Length <> 3 Then
                Console.Error.WriteLine("usage: SqlServerStandIn.exe <port> <dataFolder> <schema.sql>")
                Environment.Exit(2)
            End If
            Directory.CreateDirectory(args(1))
            Dim s As New Servidor(CInt(args(0)), args(1), args(2))
            s.Start()
            Console.WriteLine("SQL Server stand-in listening on " & s.Endereco.ToString() & ", data in " & args(1))
            Thread.Sleep(Timeout.Infinite)
        End Sub
    End Module
End Namespace
