Imports System.IO
Namespace Cyraren.Avancadas
''' <summary>
''' Ties the licence file to this device: the constructor reads the hardware id and device code
''' once, and LicencaValida compares them with what Read decoded.
''' </summary>
Public Class ValidarLicencaPDA
  Inherits LicencaPDA
  Private m_FicheiroXML As String
  Private m_DevID As String
  Private m_Codigo As String
  Public Sub New(ByVal Path As String, ByVal File As String)
    m_FicheiroXML = Path + "\" + File
    Dim dev As New DeviceID
    m_DevID = dev.GetDeviceID
    m_Codigo = dev.CodigoDevice
  End Sub
  ''' <summary>
  ''' Shadows, so these texts apply only when the object is typed as ValidarLicencaPDA; codes 10 and
  ''' 11 get their own messages.
  ''' </summary>
  Public Shadows ReadOnly Property Mensagem() As String
    Get
      If ((m_Erro >= 10) And (m_Erro <= 20)) Then
        If m_Erro = 10 Then
          Return "Código Cyraren inválido..."
        ElseIf m_Erro = 11 Then
          Return "Código PDA inválido..."
        Else
          Return "(Ref nº" & m_Erro.ToString("00") & ") " & MyBase.Mensagem
        End If
      Else
        Return MyBase.Mensagem
      End If
    End Get
  End Property
  ''' <summary>
  ''' Read must succeed first; then DeviceSS must equal this device's code (else 10) and DeviceID
  ''' this hardware id (else 11), both trimmed because GetDeviceID pads with spaces.
  ''' </summary>
  Public Function LicencaValida() As Boolean
    Dim returnValue As Boolean
    returnValue = Read(m_FicheiroXML)
    If returnValue Then
      If m_Codigo <> DeviceSS Then
        returnValue = False
        m_Erro = 10
      ElseIf m_DevID.Trim <> DeviceID.Trim Then
        m_Erro = 11
        returnValue = False
      Else : returnValue = True
      End If
    End If
    Return returnValue
  End Function
End Class
End Namespace
