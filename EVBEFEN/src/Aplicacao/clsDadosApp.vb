Imports System.Data.SqlClient

Namespace Aplicacao
''' <summary>
''' Holds the terminal's working defaults and keeps them in step with a KEY=value text file under
''' Path. These are the warehouse code, the supplier order and delivery-note document types, the
''' client transport list, the invoice type, the delivery address (Descarga) and a running number.
''' The constructor sets fixed defaults and then calls GetDados, so any value found in the file
''' overrides them, and a file that cannot be opened is replaced by one written from those defaults.
''' GravarDados and GeraNumero rewrite the whole file from the current fields. VerificarDefault
''' checks three of the codes against the database, and ProcessaTransporte and ValidaDocCliente
''' interpret the semicolon-separated transport list.
''' </summary>
Public Class clsDadosApp
    Private m_Path As String
    Private m_versao As String
    Private m_ConnectionString As String
    Private m_Ok As Boolean
    Private m_Message As String

    Private m_FileLicenca As String
    ''' <summary>
    ''' Name of the settings file; every read and write joins it to Path with a backslash.
    ''' </summary>
    Private m_File As String = "CfgPDA.txt"

    Private m_ID As Integer
    Private m_Chave As String
    Private m_Armazem As String
    Private m_FornEnc As String
    Private m_FornGuia As String
    Private m_CliGuiaTransp As String
    Private m_GuiaCliente As String
    Private m_ClienteFactura As String
    Private m_Descarga As String

    ''' <summary>
    ''' Running number saved under the NUM key; GeraNumero adds one before saving.
    ''' </summary>
    Private m_LastNumero As Integer

    ''' <summary>
    ''' Versao is assigned after Inicializa_Propriedades returns, so it replaces the "1.1.0" set
    ''' there; by then the settings file has already been read.
    ''' </summary>
    Sub New(ByVal CfgPath As String, ByVal Versao As String)
        Inicializa_Propriedades(CfgPath)
        Me.m_versao = Versao

    End Sub

    Private Function Inicializa_Propriedades(ByVal CfgPath As String) As Boolean
        Me.m_Path = ""
        Me.m_versao = "1.1.0"
        Me.m_ConnectionString = ""
        Me.m_Ok = False
        Me.m_Message = "Configurações não carregadas"
        ' Path must be set before GetDados below, because the file location is built from it.
        Me.m_Path = CfgPath
        ' licencia
        Me.m_FileLicenca = "licenca.xml"
        Me.m_ID = 0
        Me.m_Chave = ""
        Me.m_Armazem = "01"
        Me.m_FornEnc = "85"
        Me.m_FornGuia = "01"
        Me.m_ClienteFactura = ""
        ' Assigned through the property rather than the field so that m_GuiaCliente is derived at
        ' the same time; with "GT" both end up "GT".
        Me.ClienteTransporte = "GT"
        Me.m_Descarga = "MORADA DO CLIENTE"
        Me.m_LastNumero = 0
        ' The file is read last so its values override the defaults above; if it cannot be opened
        ' it is created from these defaults.
        Me.m_Ok = Me.GetDados()
        Return True
    End Function

#Region "Configuracao propriedades"

    Public Property Numero() As Integer
        Get
            Return Me.m_LastNumero
        End Get
        Set(ByVal Value As Integer)
            Me.m_LastNumero = Value
        End Set
    End Property


    Public Property Armazem() As String
        Get
            Return Me.m_Armazem
        End Get
        Set(ByVal Value As String)
            Me.m_Armazem = Value
        End Set
    End Property

    Public Property Descarga() As String
        Get
            Return m_Descarga
        End Get
        Set(ByVal Value As String)
            Me.m_Descarga = Value
        End Set
    End Property

    Public Property FornecedorEncomenda() As String
        Get
            Return Me.m_FornEnc
        End Get
        Set(ByVal Value As String)
            Me.m_FornEnc = Value
        End Set
    End Property

    Public Property FornecedorGuia() As String
        Get
            Return Me.m_FornGuia
        End Get
        Set(ByVal Value As String)
            Me.m_FornGuia = Value
        End Set
    End Property

    ''' <summary>
    ''' Read-only: it changes only through ClienteTransporte, which stores here the first non-empty
    ''' entry of the list.
    ''' </summary>
    Public ReadOnly Property GuiaCliente() As String
        Get
            Return Me.m_GuiaCliente
        End Get
    End Property

    Public Property ClienteTransporte() As String
        Get
            Return Me.m_CliGuiaTransp
        End Get
        Set(ByVal Value As String)
            Me.m_CliGuiaTransp = Value
            ' Setting " ; GT;GR" keeps the full list in m_CliGuiaTransp and stores "GT" here.
            Me.m_GuiaCliente = ProcessaTransporte(Value)
        End Set
    End Property

    Public Property ClienteFactura() As String
        Get
            Return Me.m_ClienteFactura
        End Get
        Set(ByVal Value As String)
            Me.m_ClienteFactura = Value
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

    Public Property Chave() As String
        Get
            Return Me.m_Chave
        End Get
        Set(ByVal Value As String)
            Me.m_Chave = Value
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

    Public ReadOnly Property Message() As String
        Get
            Return Me.m_Message
        End Get
    End Property

    Public ReadOnly Property Ok() As Boolean
        Get
            Return Me.m_Ok
        End Get
    End Property

    Public ReadOnly Property Path() As String
        Get
            Return Me.m_Path
        End Get
    End Property

    Public ReadOnly Property Versao() As String
        Get
            Return Me.m_versao
        End Get
    End Property

    Public Property ConnectionString() As String
        Get
            Return Me.m_ConnectionString
        End Get
        Set(ByVal Value As String)
            Me.m_ConnectionString = Value
        End Set
    End Property

#End Region

#Region "Funcoes Privadas"
    Private Function PathApp() As String
        Dim appPath As String = ""
        Dim i As Integer

        Dim Caminho As String = ""
        For i = Caminho.Length - 1 To 0 Step -1
            If Caminho(i) = "\" Then
                Exit For
            End If
        Next
        If i > 0 Then
            appPath = Caminho.Substring(0, i)
        End If


        Return appPath

    End Function


#End Region

#Region "Funcoes Publicas"

    ''' <summary>
    ''' The key is the text before the first "=", in upper case, and the value is the trimmed rest.
    ''' Unknown keys and lines with nothing before "=" are ignored, and a key repeated later
    ''' overwrites the earlier value. Keys are not trimmed, so "ARMAZEM =x" is not recognised.
    ''' Returns True after a full read; any exception, including a missing file, goes to
    ''' CriarFicheiro.
    ''' </summary>
    Public Function GetDados() As Boolean
        Dim i As Integer = 0
        Dim TempReg As String
        Dim TempStr As String
        Dim sr As System.IO.StreamReader
        Dim fs As System.IO.FileStream = Nothing
        Dim Err As String = ""
        Dim Campo As String
        TempStr = Space(200)

        Try
            fs = New System.IO.FileStream(MyClass.Path & "\" & Me.m_File, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read)
            sr = New System.IO.StreamReader(fs)
            sr.BaseStream.Seek(0, System.IO.SeekOrigin.Begin)

            Do While sr.Peek > -1

                TempReg = sr.ReadLine()
                ' The added spaces are removed again by Trim on each value, so they never reach
                ' the stored settings.
                TempReg = TempReg & Space(200)
                i = TempReg.IndexOf("=")
                If (i > 0) Then
                    Campo = UCase(TempReg.Substring(0, i))

                    Select Case Campo
                        Case "ARMAZEM"
                            m_Armazem = "" & TempReg.Substring(i + 1).Trim()
                        Case "FGUIA"
                            m_FornGuia = "" & TempReg.Substring(i + 1).Trim()
                        Case "FENC"
                            m_FornEnc = "" & TempReg.Substring(i + 1).Trim()
                        Case "CGTP"
                            ' Goes through the property so GuiaCliente is recalculated from the
                            ' new list.
                            ClienteTransporte = "" & TempReg.Substring(i + 1).Trim()
                        Case "FACT"
                            ClienteFactura = "" & TempReg.Substring(i + 1).Trim()
                        Case "DE"
                            m_Descarga = "" & TempReg.Substring(i + 1).Trim()
                        Case "NUM"
                            Try
                                ' A value that is not an integer, such as "12a", sets the number
                                ' to 0 instead of stopping the read.
                                m_LastNumero = CType("" & TempReg.Substring(i + 1).Trim(), Integer)
                            Catch ex As Exception
                                m_LastNumero = 0
                            End Try

                    End Select

                End If
            Loop

            fs.Close()

            m_Message = "Configurações carregadas"
            Return (True)
        Catch ex As Exception
            ' sem ficheiro
            If Not fs Is Nothing Then fs.Close()
            m_Message = "Foi criado um novo ficheiro (" & m_Path & ")"
            ' If creation also fails, CriarFicheiro replaces the message above with the failure
            ' text and this call returns False.
            Return CriarFicheiro()

        End Try
    End Function

    ''' <summary>
    ''' Creates or truncates the file and writes all seven keys that GetDados recognises, so a later
    ''' read restores the same values.
    ''' </summary>
    Private Function CriarFicheiro() As Boolean

        Try
            Dim fs As IO.FileStream
            Dim sw As IO.StreamWriter

            fs = New IO.FileStream(MyClass.Path & "\" & Me.m_File, IO.FileMode.Create)
            sw = New IO.StreamWriter(fs)


            sw.WriteLine("ARMAZEM=" & m_Armazem)
            sw.WriteLine("FGUIA=" & m_FornGuia)
            sw.WriteLine("FENC=" & m_FornEnc)
            sw.WriteLine("CGTP=" & m_CliGuiaTransp)
            sw.WriteLine("FACT=" & m_ClienteFactura)
            sw.WriteLine("DE=" & m_Descarga)
            sw.WriteLine("NUM=" & m_LastNumero)

            sw.Close()
            Return True

        Catch ex As Exception
            Me.m_Message = "Falha a criar o ficheiro (" & m_Path & "\" & Me.m_File & ":" & ex.Message & ")"
            Return False

        End Try

    End Function

    ''' <summary>
    ''' Saves the current fields without changing the running number.
    ''' </summary>
    Public Function GravarDados() As Boolean
        Return (Me.Gravar(False))
    End Function

    ''' <summary>
    ''' Advances the running number and saves it; returns True only when the file was written.
    ''' </summary>
    Public Function GeraNumero() As Boolean
        Return (Me.Gravar(True))
    End Function
    Private Function Gravar(ByVal bGera As Boolean) As Boolean
        Try
            If bGera Then
                ' The increment happens before the write, so if writing fails the in-memory number
                ' stays advanced while the file keeps the old one.
                Me.m_LastNumero = m_LastNumero + 1
            End If
            Dim tw As IO.StreamWriter

            ' Overwrites the whole file (append is False) as UTF-8 without a byte order mark.
            tw = New IO.StreamWriter(MyClass.Path & "\" & Me.m_File, False, New System.Text.UTF8Encoding(False))

            tw.WriteLine("ARMAZEM=" & m_Armazem)
            tw.WriteLine("FGUIA=" & m_FornGuia)
            tw.WriteLine("FENC=" & m_FornEnc)
            tw.WriteLine("CGTP=" & m_CliGuiaTransp)
            tw.WriteLine("FACT=" & m_ClienteFactura)
            tw.WriteLine("DE=" & m_Descarga)
            tw.WriteLine("NUM=" & m_LastNumero.ToString())
            tw.Close()
            Return (True)
        Catch ex As Exception
            Me.m_Message = "Falha a criar o ficheiro (" & m_Path & "\" & Me.m_File & ":" & ex.Message & ")"

        End Try
        Return False

    End Function

    ''' <summary>
    ''' Opens a connection with sConnect and runs three existence checks in order: warehouse,
    ''' supplier order type, supplier delivery-note type. Each check is an UPDATE that sets Registo
    ''' to itself, so no data changes, but ExecuteNonQuery returns the number of matching rows and
    ''' zero means the code is invalid. The first failure stops the sequence, leaves its reason in
    ''' Message and returns False.
    ''' </summary>
    Public Function VerificarDefault(ByVal sConnect As String) As Boolean
        Dim objConnection As New SqlConnection(sConnect)
        Dim objCommand As SqlCommand

        Dim Ret As Integer
        Dim sSQL As String
        VerificarDefault = True

        ' abrir
        Try
            ' Only SqlException is caught here; if opening fails the function returns False before
            ' any command is created.
            objConnection.Open()
        Catch Err As SqlException
            VerificarDefault = False
            m_Message = Err.Message
        End Try
        If Not VerificarDefault Then
            Exit Function
        End If

        objCommand = objConnection.CreateCommand


        ' armazem
        sSQL = "UPDATE Armazem SET Registo = Registo " & _
         " WHERE CodArmazem = @Codigo"

        Try
            objCommand = New SqlCommand(sSQL, objConnection)
            objCommand.Parameters.AddWithValue("@Codigo", "" & Me.Armazem)
            Ret = objCommand.ExecuteNonQuery()

        Catch ex As SqlException
            VerificarDefault = False
            m_Message = ex.Message
            ' Ret is forced to 1 so the generic invalid-code message below does not overwrite the
            ' SQL error text just stored.
            Ret = 1

        End Try

        If Ret <= 0 Then
            VerificarDefault = False
            m_Message = "Armazem inválido."
        End If

        If Not VerificarDefault Then
            VerificarDefault = False
            GoTo Fecha
        End If

        ' Verifica se Encomenda existe
        sSQL = "UPDATE TipoDocumento SET Registo = Registo " & _
          "WHERE CodTipoDoc = @Codigo" & _
          " AND TipoDoc = 0 " & _
          " AND ( MovStockDoc * ( TipoMovDoc * 10 +  TipoStockDoc )) = 12" & _
          " AND DestTipoDoc = 2 "
        ' The product condition accepts, for example, MovStockDoc 1 with TipoMovDoc 1 and
        ' TipoStockDoc 2, since 1 * (1*10 + 2) = 12; other combinations that give 12 also pass.
        Try
            With objCommand
                .Connection = objConnection
                .CommandType = CommandType.Text
                .CommandText = sSQL
                ' Parameters are cleared because the same command object is reused for each check.
                .Parameters.Clear()
                .Parameters.AddWithValue("@Codigo", "" & Me.FornecedorEncomenda)
                Ret = .ExecuteNonQuery()
            End With
        Catch Err As SqlException
            VerificarDefault = False
            m_Message = Err.Message
            Ret = 1
        End Try
        If Ret <= 0 Then
            VerificarDefault = False
            m_Message = "Encomenda de Fornecedor inválida."
        End If

        If Not VerificarDefault Then
            GoTo Fecha
        End If

        ' guias
        sSQL = "UPDATE TipoDocumento SET Registo = Registo " & _
                " WHERE CodTipoDoc = @Codigo" & _
                " AND TipoDoc = 0 " & _
                " AND MovStockDoc = 1 " & _
                " AND  TipoMovDoc = 0 " & _
                " AND TipoStockDoc = 0" & _
                " AND DestTipoDoc = 2 " & _
                " AND ActQuantDoc = 1" & _
                " AND ActValorDoc = 0 "

        ' Unlike the order check, every flag in this query must equal one exact value.
        Try

            With objCommand
                .Connection = objConnection
                .CommandType = CommandType.Text
                .CommandText = sSQL
                .Parameters.Clear()
                .Parameters.AddWithValue("@Codigo", "" & Me.FornecedorGuia)
                Ret = .ExecuteNonQuery()
            End With

        Catch Err As SqlException
            VerificarDefault = False
            m_Message = Err.Message
            Ret = 1
        End Try


        If Ret <= 0 Then
            VerificarDefault = False
            m_Message = "Guia de fornecedor inválida."
        End If
        If Not VerificarDefault Then
            GoTo Fecha
        End If

' Every failing check jumps here and the last one falls through, so the opened connection is
' closed once whether the result is True or False.
Fecha:
        objConnection.Close()
    End Function

    ''' <summary>
    ''' Returns the first non-empty, trimmed entry of a semicolon-separated list: " ; GT;GR" gives
    ''' "GT" after skipping the empty first entry. If no non-empty entry is followed by a semicolon,
    ''' the remaining text is returned untrimmed: "; GT" gives " GT", "GT" gives "GT" and ";;" gives
    ''' an empty string.
    ''' </summary>
    Private Function ProcessaTransporte(ByVal s As String) As String
        Dim Terminou As Boolean
        Dim i As Integer
        Dim sT As String = ""
        Dim sIn As String = ""
        sT = s
        sIn = s

        Terminou = False
        While Not Terminou
            i = sT.IndexOf(";", 0)
            If i >= 0 Then
                sIn = sT.Substring(0, i)
                sIn = sIn.Trim()
                If sIn.Length = 0 Then
                    sT = sT.Substring(i + 1)
                    sIn = sT
                Else
                    Terminou = True
                End If
            Else
                Terminou = True
            End If
        End While

        Return (sIn)

    End Function

    ''' <summary>
    ''' Tells whether document type s appears in the transport list, ignoring case. The whole list
    ''' is first compared with s trimmed; then each entry is trimmed and compared with s as given.
    ''' For the list "GT; GR" and s "gr", the entry "GT" misses and "GR" matches, so the result is
    ''' True.
    ''' </summary>
    Public Function ValidaDocCliente(ByVal s As String) As Boolean
        Dim i As Integer

        Dim sT As String = ""
        Dim sIn As String = ""
        sT = m_CliGuiaTransp.Trim()
        Dim bOk As Boolean = False
        Dim bOkGuia As Boolean = False
        If (s.ToUpper().Trim() = sT.ToUpper()) Then
            bOkGuia = True
        End If

        ' Each pass takes one entry off the front of sT; the loop ends on a match or when the list
        ' is used up.
        While sT.Length > 0 And Not bOkGuia

            i = sT.IndexOf(";", 0)
            If i >= 0 Then
                sIn = sT.Substring(0, i)
                sIn = sIn.Trim()

                sT = sT.Substring(i + 1).Trim()
            Else
                sIn = sT
                sT = ""
            End If
            If sIn.ToUpper() = s.ToUpper() Then
                bOkGuia = True
            End If
        End While

        ValidaDocCliente = bOkGuia
    End Function

#End Region

End Class
End Namespace
