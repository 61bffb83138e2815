Imports System.IO
Imports System.Xml

Namespace Cyraren.Avancadas
''' <summary>
''' Holds the licence fields; Read decrypts seven coded lines C0 to C6 into them, Write encrypts
''' them back, and m_Erro records the step at which the last Read or Write stopped.
''' </summary>
Public Class LicencaPDA
  Private m_Empresa As String
  Private m_NIF As String
  Private m_HASP As Long
  Private m_NumeroSerie As String
  Private m_DeviceSS As String
  Private m_DeviceID As String
  Dim m_NumeroPDA As Integer
  Dim m_Mensagem As String
  ''' <summary>
  ''' Starts at -1, meaning nothing attempted; Friend so ValidarLicencaPDA can set its own codes 10
  ''' and 11.
  ''' </summary>
  Friend m_Erro As Integer = -1
  Public Sub New()
    Iniciar()
  End Sub
  ''' <summary>
  ''' Run at the start of every Read so a failed read leaves defaults rather than values from an
  ''' earlier file.
  ''' </summary>
  Private Sub Iniciar()
    m_Empresa = "Não Indicada"
    m_NIF = ""
    m_HASP = 0
    m_NumeroSerie = ""
    m_DeviceID = ""
    m_DeviceSS = "0"
    m_NumeroPDA = 0
  End Sub

  ''' <summary>
  ''' Codes other than -1, 0 and 1 get a reference prefix followed by m_Mensagem, which only
  ''' ValidarDeviceSS assigns.
  ''' </summary>
  Public ReadOnly Property Mensagem() As String
    Get
      If m_Erro = -1 Then
        Mensagem = ""
      ElseIf m_Erro = 0 Then
        Mensagem = "Device Cyraren inválido"
      ElseIf m_Erro = 1 Then
        Mensagem = "Ficheiro não existe ou caminho inválido"
      Else
        Mensagem = "(Ref nº" & m_Erro.ToString("00") & ") " & m_Mensagem
      End If
    End Get
  End Property
  Public Property NumeroPDA() As Integer
    Get
      NumeroPDA = m_NumeroPDA
    End Get
    Set(ByVal Value As Integer)
      m_NumeroPDA = Value
    End Set
  End Property
  Public Property Empresa() As String
    Get
      Empresa = m_Empresa
    End Get
    Set(ByVal Value As String)
      m_Empresa = Value
    End Set
  End Property
  Public Property NIF() As String
    Get
      NIF = m_NIF
    End Get
    Set(ByVal Value As String)
      m_NIF = Value
    End Set
  End Property

  Public Property NumeroSerie() As String
    Get
      NumeroSerie = m_NumeroSerie
    End Get
    Set(ByVal Value As String)
      m_NumeroSerie = Value
    End Set
  End Property
  Public Property Hasp() As Integer
    Get
      Hasp = m_HASP
    End Get
    Set(ByVal Value As Integer)
      m_HASP = Value
    End Set
  End Property
  Public Property DeviceID() As String
    Get
      DeviceID = m_DeviceID
    End Get
    Set(ByVal Value As String)
      m_DeviceID = Value
    End Set
  End Property
  Public Property DeviceSS() As String
    Get
      DeviceSS = m_DeviceSS
    End Get
    Set(ByVal Value As String)
      m_DeviceSS = Value
    End Set
  End Property
  Public Function Read(ByVal FicheiroXML As String) As Boolean
    Dim returnValue As Boolean = False
    Dim xml As XmlDocument
    Dim config As XmlElement
    Dim nodeValue As String
    xml = New XmlDocument()
    If System.IO.File.Exists(FicheiroXML) = False Then
      'Só define propriedades se o ficheiro não existir
      Iniciar()
      m_Erro = 1
      Return False
    End If

    'Inicia as variávies com valores default 
    Iniciar()
    ' m_Erro is advanced before each stage so a False result tells where it stopped: 2 load, 201
    ' parsing keys, 5 missing line, 6 decryption, 8 or 9 header, 10 or 11 line check, 12
    ' conversion.
    m_Erro = 2
    Try
      ' With no resolver, loading fetches no external DTDs or entities.
      xml.XmlResolver = Nothing
      xml.Load(FicheiroXML)
    Catch ex As Exception
      Return False
    End Try
    m_Erro = 3

    ' Indexer returns Nothing if the root is not REGISTO; the loop below then throws inside the
    ' Try and sets 201.
    config = xml("REGISTO")
    Dim crypto As New EVBEFEN.Cyraren.Classes.clsCriptar7
    Dim Codigos() As String = {"", "", "", "", "", "", ""}
    Dim nodeName As String

    Try
      For Each node As XmlNode In config.ChildNodes
        nodeValue = Nothing
        nodeName = Nothing
        ' Name and value may come from attributes or from child elements; child elements are read
        ' last and so win.
        If node.Attributes("VALOR") IsNot Nothing Then nodeValue = node.Attributes("VALOR").Value
        If node.Attributes("NOME") IsNot Nothing Then nodeName = node.Attributes("NOME").Value
        If node("VALOR") IsNot Nothing Then nodeValue = node("VALOR").InnerText
        If node("NOME") IsNot Nothing Then nodeName = node("NOME").InnerText

        If Not nodeName Is Nothing Then
          If nodeValue Is Nothing Then nodeValue = ""
          Select Case UCase(nodeName)
            ' Only C0 to C6 are kept, the digit after C picking the slot; a repeated name
            ' overwrites the earlier value.
            Case "C0", "C1", "C2", "C3", "C4", "C5", "C6"
              Codigos(CInt(nodeName.Substring(1, 1))) = nodeValue
          End Select
        End If
      Next
    Catch ex As Exception
      m_Erro = 201
      Return False
    End Try

    'Descodificar
    m_Erro = 4
    Dim Linha As Integer = 0
    ' Each line is decrypted with key "L" plus its index, the same keys Write uses.
    Do
      If Codigos(Linha).Length = 0 Then
        m_Erro = 5
        Return False
      End If
      If crypto.DecryptNumber(Codigos(Linha), "L" & Linha.ToString) Then
        Codigos(Linha) = crypto.Texto
      Else
        Codigos(Linha) = ""
        m_Erro = 6
        Return False
      End If
      Linha += 1
    Loop Until Linha > 6
    m_Erro = 7

    Dim sDevice, sHASP, aux As String
    Dim nHASP, diffHasp As Integer
    aux = GetCampo(Codigos(0), 2)
    sHASP = GetCampo(Codigos(0), 3)
    sDevice = GetCampo(Codigos(0), 1)
    nHASP = 0
    diffHasp = 0
    Dim nDevice As Integer = 0
    Try
      nHASP = CInt(aux)
      nDevice = CInt(sDevice)
      diffHasp = nDevice - nHASP
      If diffHasp <> 2369 Then
        m_Erro = 8
        Return False
      End If
    Catch ex As Exception
      m_Erro = 9
      Return False
    End Try
    ' The DeviceSS checksum is checked before the other lines are compared against it.
    If ValidarDeviceSS(sHASP) = False Then Return False
    Dim s, sDeviceLinha, sHaspLinha As String
    Linha = 0
    Do
      s = Codigos(Linha)
      sDeviceLinha = s.Substring(0, sDevice.Length)
      sHaspLinha = s.Substring(s.Length - sHASP.Length, sHASP.Length)
      s = s.Substring(sDevice.Length + 2, s.Length - 2 - sHASP.Length - sDevice.Length - 2)
      If sDeviceLinha <> sDevice Or sHaspLinha <> sHASP Then
        m_Erro = 10
        Return False
      End If
      If Linha = 2 And sHASP <> s Then
        m_Erro = 11
        Return False
      End If
      Codigos(Linha) = s
      Linha += 1
    Loop Until Linha > 6
    'Atribui às propriedades
    Try
      ' Slot order matches the order in which Write builds the lines.
      NumeroPDA = CInt(Codigos(0))
      DeviceID = Codigos(1)
      DeviceSS = Codigos(2)
      Empresa = Codigos(3)
      Hasp = CInt(Codigos(4))
      NumeroSerie = Codigos(5)
      NIF = Codigos(6)
    Catch ex As Exception
      m_Erro = 12
      Return False
    End Try
    'Deu Erro acima se tiver alguma coisa errada
    'Chegando aqui já quer dizer que as constantes foram transferidas da 
    'source para as propriedades valorizando-as
    m_Erro = 0
    Return True
  End Function
  ''' <summary>
  ''' Writes &lt;key NOME="..." VALOR="..."/&gt;, the attribute form Read accepts.
  ''' </summary>
  Private Shared Sub AddKey(ByVal xml As XmlDocument, ByVal config As XmlElement, _
    ByVal name As String, ByVal val As String)

    Dim key As XmlElement
    Dim attName, attVal As XmlAttribute

    key = xml.CreateElement("key")
    config.AppendChild(key)

    attName = xml.CreateAttribute("NOME")
    attName.Value = name

    attVal = xml.CreateAttribute("VALOR")
    attVal.Value = val

    key.Attributes.Append(attName)
    key.Attributes.Append(attVal)
  End Sub
  ''' <summary>
  ''' Only checks the DeviceSS checksum; it does not compare with the current device.
  ''' </summary>
  Private Function LicencaValida() As Boolean
    Dim retorno = ValidarDeviceSS(DeviceSS)
    Return retorno
  End Function
  ''' <summary>
  ''' Refuses to write when the checksum fails, leaving m_Erro as it was.
  ''' </summary>
  Public Function Write(ByVal FicheiroXML As String) As Boolean
    If LicencaValida() = False Then Return False

    m_Erro = 100
    Dim returnValue As Boolean = False
    Dim xml As XmlDocument
    Dim config As XmlElement
    Dim crypto As EVBEFEN.Cyraren.Classes.clsCriptar7

    xml = New XmlDocument()

    'add a root element

    config = xml.CreateElement("REGISTO")
    xml.AppendChild(config)
    crypto = New EVBEFEN.Cyraren.Classes.clsCriptar7
    Dim s(6) As String
    Dim sCabeca, sRodape As String
    ' Header is NumeroPDA plus 2369 in four digits, the difference Read demands; e.g. NumeroPDA 5
    ' gives "2374[]".
    sCabeca = (NumeroPDA + 2369).ToString("0000") & "[]"
    sRodape = "[]" & DeviceSS
    s(0) = sCabeca & NumeroPDA.ToString("0000") & sRodape
    s(1) = sCabeca & DeviceID & sRodape
    s(2) = sCabeca & DeviceSS & sRodape
    s(3) = sCabeca & Empresa & sRodape
    s(4) = sCabeca & Hasp.ToString & sRodape
    s(5) = sCabeca & NumeroSerie & sRodape
    s(6) = sCabeca & NIF & sRodape
    Dim Linha As Integer = 0
    Do
      ' Encryption key is "L0" to "L6" per line; crypto.Crypta holds the result of the latest
      ' call.
      crypto.EncryptarNumber(s(Linha), "L" & Linha.ToString("0"))
      AddKey(xml, config, "C" & Linha.ToString, crypto.Crypta)
      Linha += 1
    Loop Until Linha > 6

    ' An IOException sets 1 and any other failure 110; Write then stays False, its default.
    Try
      xml.Save(FicheiroXML)
      Write = True
      m_Erro = 0
    Catch ex As System.IO.IOException
      m_Erro = 1
    Catch ex As Exception
      m_Erro = 110

    End Try
    Return Write
  End Function
  ''' <summary>
  ''' Returns the n-th field, counted from 1, of a string split by "[]". With fewer separators it
  ''' returns what follows the last one; with none, the whole string.
  ''' </summary>
  Private Function GetCampo(ByVal s As String, ByVal n As Integer) As String
    Dim i As Integer
    GetCampo = s
    i = 1
    Dim pos As Integer = s.IndexOf("[]")
    Do While pos >= 0 And s.Length > 0
      GetCampo = s.Substring(0, pos)
      s = s.Substring(pos + 2)
      If n = i Then
        pos = -1
      Else
        i += 1
        GetCampo = s
        pos = s.IndexOf("[]")
      End If
    Loop
    Return GetCampo
  End Function
  ''' <summary>
  ''' Reverses CodigoPDA's format: the last character is the digit count n, the n characters before
  ''' it are the digits, and everything before those must equal digits plus their reversal, e.g.
  ''' "4441233" → 444 = 123+321. Non-numeric parts throw to the caller.
  ''' </summary>
  Public Function ValidarDeviceSS(ByVal sDevice As String) As Boolean
    Dim nSoma As Integer
    Dim nLen As Integer
    Dim sNumInv As String = ""
    Dim nNum As String = ""
    Dim nCheck As String = ""
    Dim nLenD As Integer = 0
    Dim N As Integer = 0
    Dim validNum As Boolean
    Dim pdaSSNum As Long
    Dim pdaINumBv As Long
    Dim pdaCheckNumbv As Long

    nNum = sDevice
    ' The one-character string is implicitly converted to Integer here.
    nLenD = nNum.Substring(nNum.Length - 1, 1)
    nCheck = nNum.Substring(0, nNum.Length - nLenD - 1)
    nNum = nNum.Substring(nNum.Length - nLenD - 1, nLenD)
    sNumInv = ""

    For N = 0 To nLenD - 1
      sNumInv = nNum.Substring(N, 1) & sNumInv
    Next N
    pdaCheckNumbv = CLng(nCheck)
    pdaINumBv = CLng(nNum)
    pdaSSNum = pdaINumBv + CLng(sNumInv)
    If pdaCheckNumbv = pdaSSNum Then
      validNum = True
    Else
      m_Mensagem = "Device Cyraren inválido."
      validNum = False
    End If
    Return validNum
  End Function

End Class
End Namespace
