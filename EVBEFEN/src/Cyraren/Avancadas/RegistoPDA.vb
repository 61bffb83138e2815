Imports System.IO
Imports System.Xml

Namespace Cyraren.Avancadas

''' <summary>
''' Keeps a plain-text registration file RegPdaSS.xml with five named keys; the parameterless Read
''' and Write use the path from the constructor or the last Read.
''' </summary>
Public Class RegistoPDA
  Private m_Empresa As String
  Private m_PDA As String
  Private m_Codigo As String
  Private m_ID As String
  Private m_Notas As String
  Private m_PathFicheiro As String
  Private m_Mensagem As String

  Private Sub Iniciar()
    m_Codigo = ""
    ' The numeric 0 is stored as the string "0" by implicit conversion.
    m_ID = 0
    m_Notas = "Ficheiro criado automáticamente"
    m_Empresa = "Não Indicada"
    m_PDA = "0000"
  End Sub


  Public Sub New(ByVal DirectoryPath As String)
    ' Path is joined with a backslash, so DirectoryPath should not already end with one.
    m_PathFicheiro = DirectoryPath & "\RegPdaSS.xml"
    m_Mensagem = ""
    Iniciar()
  End Sub

  Public Property Mensagem() As String
    Get
      Return m_Mensagem
    End Get
    Set(ByVal value As String)
      m_Mensagem = value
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


    Public Property PDA() As String
        Get
            PDA = m_PDA
        End Get
        Set(ByVal Value As String)
            m_PDA = Value
        End Set
    End Property


    Public Property Codigo() As String
        Get
            Codigo = m_Codigo
        End Get
        Set(ByVal Value As String)
            m_Codigo = Value
        End Set
    End Property
    Public Property ID() As String
        Get
            ID = m_ID
        End Get
        Set(ByVal Value As String)
            m_ID = Value
        End Set
    End Property
    Public Property Notas() As String
        Get
            Notas = m_Notas
        End Get
        Set(ByVal Value As String)
            m_Notas = Value
        End Set
    End Property

    Public Function Read() As Boolean
        Return Read(m_PathFicheiro)
    End Function
  ''' <summary>
  ''' The given path is remembered even when the file is missing, so a later parameterless Write
  ''' creates it there.
  ''' </summary>
  Public Function Read(ByVal FicheiroXML As String) As Boolean
    Dim returnValue As Boolean = False
    m_PathFicheiro = FicheiroXML
    Dim xml As XmlDocument
    Dim config As XmlElement
    Dim nodeValue As String

        xml = New XmlDocument()
        If System.IO.File.Exists(FicheiroXML) = False Then
            'Só define propriedades se o ficheiro não existir
            Iniciar()
      m_Mensagem = "Ficheiro de registo não existe."
      Return False
        End If


    'Inicia as variávies com valores default 
    Iniciar()
    ' Not wrapped in Try: malformed XML or a missing REGISTO root raises an exception instead of
    ' returning False.
    xml.XmlResolver = Nothing
    xml.Load(FicheiroXML)
    config = xml("REGISTO")

        'Load settings
        Dim nodeName As String

    ' Names match case-insensitively through UCase; unknown names are ignored and a repeated name
    ' keeps the last value.
    For Each node As XmlNode In config.ChildNodes
      nodeValue = Nothing
      nodeName = Nothing

      If node.Attributes("VALOR") IsNot Nothing Then nodeValue = node.Attributes("VALOR").Value
      If node.Attributes("NOME") IsNot Nothing Then nodeName = node.Attributes("NOME").Value

      If node("VALOR") IsNot Nothing Then nodeValue = node("VALOR").InnerText
      If node("NOME") IsNot Nothing Then nodeName = node("NOME").InnerText

      If Not nodeName Is Nothing Then

        If nodeValue Is Nothing Then nodeValue = ""
        Select Case UCase(nodeName)
          Case "CODIGO"
            Codigo = nodeValue
          Case "ID"
            ID = nodeValue
          Case "NOTAS"
            Notas = nodeValue
          Case "EMPRESA"
            Empresa = nodeValue
          Case "PDA"
            PDA = nodeValue
        End Select
      End If
    Next

        ' True once the file has been parsed, even if no key matched and the defaults from Iniciar
        ' remain.
        returnValue = True


    Return returnValue
  End Function
  ''' <summary>
  ''' Same layout as LicencaPDA's keys, so both files share the NOME/VALOR form.
  ''' </summary>
  Private Shared Sub AddKey(ByVal xml As XmlDocument, ByVal config As XmlElement, ByVal name As String, ByVal val As String)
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

  Public Function Write() As Boolean
    Return Write(m_PathFicheiro)
  End Function

    ''' <summary>
    ''' Rebuilds the whole document from the current properties and overwrites the file; ID is
    ''' trimmed, so an ID of Nothing throws here.
    ''' </summary>
    Public Function Write(ByVal FicheiroXML As String) As Boolean
        Dim returnValue As Boolean = False
        Dim xml As XmlDocument
        Dim config As XmlElement

        xml = New XmlDocument()
        'add a root element
        config = xml.CreateElement("REGISTO")
        xml.AppendChild(config)

        AddKey(xml, config, "EMPRESA", Empresa)
        AddKey(xml, config, "PDA", PDA)
        AddKey(xml, config, "CODIGO", Codigo)
        AddKey(xml, config, "ID", ID.Trim)
        AddKey(xml, config, "NOTAS", Notas)
        ' Save failures are not thrown; they return False and leave the reason in Mensagem.
        Try
            xml.Save(FicheiroXML)
            Write = True
        Catch ex As System.IO.IOException
            Write = False
            Mensagem = "Erro ao Gravar: " & ex.Message
        Catch ex As Exception
            Write = False
            Mensagem = "Erro[Geral]: " & ex.Message
        End Try
        Return Write
    End Function
End Class
End Namespace
