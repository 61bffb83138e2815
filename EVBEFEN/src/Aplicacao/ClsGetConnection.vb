Imports System.Data.SqlClient
Imports EVBEFEN.Cyraren.Rotinas

Namespace Aplicacao
''' <summary>
''' Builds the SQL Server connection string for the terminal from a KEY=value text file under Path,
''' and can create or rewrite that file. GetConnection clears the connection string, licence name
''' and ID, then reads the file. It composes ConnectionString from server, database, user, timeout,
''' trusted flag and the stored password passed through DescodificarSenha. The file itself keeps the
''' password exactly as held in Senha. If the file cannot be read it is created from the current
''' values, and GravarFicheiro writes the fields back and then rebuilds the string. Message holds
''' the text of the last file error.
''' </summary>
Public Class ClsGetConnection

#Region "Private vars"
    Private m_ConnString As String
    Private m_Servidor As String
    Private m_BaseDados As String
    Private m_Utilizador As String
    Private m_Senha As String
    Private m_Timeout As String
    Private m_Trusted As String
    Private m_Codigo As String
    Private m_FileLicenca As String
    Private m_ID As Integer
    Private m_Path As String
    Private m_PathSDF As String
    Private m_MsgErro As String

#End Region


#Region "Constructor e init"

    ''' <summary>
    ''' These values stay in force until GetConnection reads a file; they are also what
    ''' CriarFicheiro writes when no file exists.
    ''' </summary>
    Public Sub New(ByVal AppPath As String)
        Me.m_Path = AppPath
        Me.m_FileLicenca = "000-000000"
        Me.m_ID = 0
        Me.m_PathSDF = "\Cyraren\Inventario"
        Me.m_MsgErro = ""
        Me.m_Servidor = "SERVIDOR"
        Me.m_BaseDados = "GESTAO"
        Me.m_Utilizador = "sa"
        Me.m_Senha = ""
        Me.m_Timeout = "15"
        Me.m_Trusted = "No"
        Me.m_Codigo = "999-999999"

    End Sub

#End Region


#Region "Configuracao Propriedades"

    ''' <summary>
    ''' Text view of the numeric ID: the setter uses CInt, so a non-numeric value throws instead of
    ''' being stored.
    ''' </summary>
    Public Property IDPDA() As String
        ' ID do PDA
        Get
            Return Me.m_ID.ToString()
        End Get
        Set(ByVal Value As String)
            Me.m_ID = CInt(Value)

        End Set
    End Property

    Public Property Servidor() As String
        Get
            Return Me.m_Servidor
        End Get
        Set(ByVal Value As String)
            Me.m_Servidor = Value
        End Set
    End Property


    Public Property BaseDados() As String
        Get
            Return Me.m_BaseDados
        End Get
        Set(ByVal Value As String)
            Me.m_BaseDados = Value
        End Set
    End Property

    Public Property Utilizador() As String
        Get
            Return Me.m_Utilizador
        End Get
        Set(ByVal Value As String)
            Me.m_Utilizador = Value
        End Set
    End Property

    Public Property Senha() As String
        Get
            Return Me.m_Senha
        End Get
        Set(ByVal Value As String)
            Me.m_Senha = Value
        End Set
    End Property

    Public Property Timeout() As String
        Get
            Return Me.m_Timeout
        End Get
        Set(ByVal Value As String)
            Me.m_Timeout = Value
        End Set
    End Property

    Public Property Trusted() As String
        Get
            Return Me.m_Trusted
        End Get
        Set(ByVal Value As String)
            Me.m_Trusted = Value
        End Set
    End Property


    Public ReadOnly Property Message() As String
        Get
            Return Me.m_MsgErro
        End Get
    End Property

    Public Property PathSDF() As String
        Get
            Return Me.m_PathSDF
        End Get
        Set(ByVal Value As String)
            Me.m_PathSDF = Value
        End Set
    End Property

    Public Property Path() As String
        Get
            Return Me.m_Path
        End Get
        Set(ByVal Value As String)
            Me.m_Path = Value
        End Set
    End Property

    Public Property ConnectionString() As String
        Get
            Return Me.m_ConnString
        End Get
        Set(ByVal Value As String)
            Me.m_ConnString = Value
        End Set
    End Property

    Public Property FileLicenca() As String
        Get
            Return Me.m_FileLicenca
        End Get
        Set(ByVal Value As String)
            Me.m_FileLicenca = Value
        End Set
    End Property

    Public Property ID() As Integer
        Get
            Return Me.m_ID
        End Get
        Set(ByVal Value As Integer)
            Me.m_ID = Value
        End Set
    End Property

    ''' <summary>
    ''' The terminal's registration code (CODIGO=), checked against the server's PDA table.
    ''' </summary>
    Public ReadOnly Property Codigo() As String
        Get
            Return Me.m_Codigo
        End Get
    End Property

#End Region

#Region "Funcoes Publicas"
    Public Function GetConnection(ByVal sFile As String) As Boolean
        Dim i As Integer = 0
        Dim TempReg As String
        Dim sr As System.IO.StreamReader
        Dim fs As System.IO.FileStream = Nothing
        Dim Err As String = ""
        Dim Campo As String
        ' Cleared first so that, if reading and creation both fail, callers see an empty
        ' connection string rather than an older one.
        Me.m_ConnString = ""
        Me.m_FileLicenca = ""
        Me.m_ID = 0
        Try
            fs = New System.IO.FileStream(MyClass.Path & "\" & sFile, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read)
            sr = New System.IO.StreamReader(fs)
            sr.BaseStream.Seek(0, System.IO.SeekOrigin.Begin)

            Do While sr.Peek > -1

                TempReg = sr.ReadLine()
                TempReg = TempReg & Space(200)
                i = TempReg.IndexOf("=")
                If (i > 0) Then
                    Campo = UCase(TempReg.Substring(0, i))

                    Select Case Campo
                        Case "DATABASE"
                            Me.m_BaseDados = "" & TempReg.Substring(i + 1).Trim()
                        Case "SERVER"
                            Me.m_Servidor = "" & TempReg.Substring(i + 1).Trim()
                        Case "UID"
                            Me.m_Utilizador = "" & TempReg.Substring(i + 1).Trim()
                        Case "PWD"
                            Me.m_Senha = "" & TempReg.Substring(i + 1).Trim()
                        Case "TIMEOUT"
                            Me.m_Timeout = "" & TempReg.Substring(i + 1).Trim()
                        Case "TRUSTED"
                            Me.m_Trusted = "" & TempReg.Substring(i + 1).Trim()
                        Case "LICENCA"
                            Me.m_FileLicenca = "" & TempReg.Substring(i + 1).Trim()
                        Case "ID"
                            ' Val reads only the leading number, so "1001x" gives 1001 and text
                            ' with no leading digits gives 0.
                            Me.m_ID = CInt(Val("" & TempReg.Substring(i + 1).Trim()))
                        Case "SDF"
                            Me.m_PathSDF = "" & TempReg.Substring(i + 1).Trim()
                        Case "CON"
                            Err = "" & TempReg.Substring(i + 1).Trim()
                        Case "CODIGO"
                            Me.m_Codigo = "" & TempReg.Substring(i + 1).Trim()

                    End Select

                End If
            Loop
            fs.Close()
            ' Built only after the whole file is read, so key order in the file does not matter.
            ' Only the result of DescodificarSenha goes into the string, never the stored PWD
            ' text.
            Me.m_ConnString = "SERVER=" & Servidor & ";DATABASE=" & BaseDados & ";User ID=" & _
                    Utilizador & ";PWD=" & DescodificarSenha(Senha) & ";CONNECT TIMEOUT=" & Timeout & _
                    ";TRUSTED_CONNECTION=" & Trusted & ";"
            Return (True)
        Catch ex As Exception
            ' sem ficheiro
            If Not fs Is Nothing Then fs.Close()
            Me.m_MsgErro = "Foi criado um novo ficheiro (" & m_Path & ")"
            ' The result of creating the file becomes the result of this call.
            Return (CriarFicheiro(sFile))

        End Try

    End Function


    ''' <summary>
    ''' Creates or truncates the file and writes every key GetConnection reads except CON. Before
    ''' writing, the licence name, ID 1001 and the SDF path are set to fixed values. If the stream
    ''' cannot be opened, the exception is caught before the connection string is built, so it stays
    ''' empty and the function returns False.
    ''' </summary>
    Private Function CriarFicheiro(ByVal sFile As String) As Boolean

        Try
            Dim fs As IO.FileStream
            Dim sw As IO.StreamWriter

            fs = New IO.FileStream(MyClass.Path & "\" & sFile, IO.FileMode.Create)
            sw = New IO.StreamWriter(fs)

            ' Uses the UID keyword where the other builders use User ID; SqlClient treats both as
            ' the same setting.
            Me.m_ConnString = "SERVER=" & Servidor & ";DATABASE=" & BaseDados & ";UID=" & _
                    Utilizador & ";PWD=" & DescodificarSenha(Senha) & ";CONNECT TIMEOUT=" & Timeout & _
                    ";TRUSTED_CONNECTION=" & Trusted & ";"

            m_FileLicenca = "licenca.xml"
            m_ID = 1001
            m_PathSDF = "\Cyraren\Inventario"

            sw.WriteLine("DATABASE=" & m_BaseDados)
            sw.WriteLine("SERVER=" & m_Servidor)
            sw.WriteLine("UID=" & m_Utilizador)
            sw.WriteLine("PWD=" & m_Senha)
            sw.WriteLine("TIMEOUT=" & m_Timeout)
            sw.WriteLine("TRUSTED=" & m_Trusted)
            sw.WriteLine("LICENCA=" & m_FileLicenca)
            sw.WriteLine("ID=" & m_ID.ToString())
            sw.WriteLine("SDF=" & m_PathSDF)
            sw.WriteLine("CODIGO=" & m_Codigo)

            sw.Close()
            Return True

        Catch ex As Exception
            CriarFicheiro = False
            Me.m_MsgErro = "Falha a criar o ficheiro (" & m_Path & "\" & sFile & ":" & ex.Message & ")"

        End Try

    End Function

    ''' <summary>
    ''' Overwrites the file from the current fields using the system default code page. It writes
    ''' the same keys as CriarFicheiro without resetting the licence, ID or SDF path.
    ''' </summary>
    Public Function GravarFicheiro(ByVal sFile As String) As Boolean
        Try
            Dim sw As IO.StreamWriter

            sw = New IO.StreamWriter(MyClass.Path & "\" & sFile, False, System.Text.Encoding.Default)

            sw.WriteLine("DATABASE=" & m_BaseDados)
            sw.WriteLine("SERVER=" & m_Servidor)
            sw.WriteLine("UID=" & m_Utilizador)
            sw.WriteLine("PWD=" & m_Senha)
            sw.WriteLine("TIMEOUT=" & m_Timeout)
            sw.WriteLine("TRUSTED=" & m_Trusted)

            sw.WriteLine("LICENCA=" & m_FileLicenca)
            sw.WriteLine("ID=" & m_ID.ToString())
            sw.WriteLine("SDF=" & m_PathSDF)
            sw.WriteLine("CODIGO=" & m_Codigo)
            sw.Close()

            GravarFicheiro = True


            ' Rebuilt only after the file was written, so a failed save leaves the previous
            ' connection string in place.
            Me.m_ConnString = "SERVER=" & Servidor & ";DATABASE=" & BaseDados & ";User ID=" & _
                Utilizador & ";PWD=" & DescodificarSenha(Senha) & ";CONNECT TIMEOUT=" & Timeout & _
                ";TRUSTED_CONNECTION=" & Trusted & ";"

        Catch ex As Exception
            GravarFicheiro = False
            Me.m_MsgErro = "Falha a criar o ficheiro (" & m_Path & "\" & sFile & ":" & ex.Message & ")"

        End Try

    End Function

#End Region

End Class
End Namespace
