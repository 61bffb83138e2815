Namespace Cyraren.Avancadas
''' <summary>
''' Turns the hardware identifier read through KernelIoControl into a numeric device code;
''' GetDeviceID feeds CodigoPDA through CodigoDevice.
''' </summary>
Public Class DeviceID


  ''' <summary>
  ''' The kernel writes its reply straight into the byte array passed as lpOutBuf, and
  ''' lpBytesReturned receives the number of bytes it filled.
  ''' </summary>
  Declare Function KernelIoControl Lib "CoreDll.dll" (ByVal dwIoControlCode As Integer, ByVal lpInBuf As IntPtr, ByVal nInBufSize As Integer, ByVal lpOutBuf() As Byte, ByVal nOutBufSize As Integer, ByRef lpBytesReturned As Integer) As Boolean

  Private Shared METHOD_BUFFERED As Integer = 0
  Private Shared FILE_ANY_ACCESS As Integer = 0
  Private Shared FILE_DEVICE_HAL As Integer = &H101
  ''' <summary>
  ''' Packs the HAL device type into the high word, the access bits at bit 14, function 21 shifted
  ''' left by 2 and the method in the low bits: 0x101*0x10000 + 21*4 gives 0x01010054.
  ''' </summary>
  Private Shared IOCTL_HAL_GET_DEVICEID As Integer = ((FILE_DEVICE_HAL * &H10000) Or (FILE_ANY_ACCESS * &H4000) Or (METHOD_BUFFERED) Or (21 * &H4))

  Private Const ERROR_NOT_SUPPORTED As Integer = 50
  Private Const ERROR_INSUFFICIENT_BUFFER As Integer = 122

  Public Function GetDeviceID() As String
    On Error GoTo ErrorHandler

    ' Twenty bytes, indexes 0 to 19; the first four bytes carry the buffer size the kernel reads
    ' before filling the reply.
    Dim outBuff(19) As Byte

    Dim outBuffSize As Integer = outBuff.Length ' Test value to send to API
    BitConverter.GetBytes(outBuffSize).CopyTo(outBuff, 0)

    Dim retBytes As Integer = 0        ' API-assigned value

    Dim retVal As Boolean = False
    ' Repeats the call until it succeeds; a buffer-too-small reply leaves the needed size in the
    ' first four bytes, so the buffer is reallocated (ReDim n gives n+1 bytes) and that size
    ' written back before retrying.
    While Not retVal
      If KernelIoControl(IOCTL_HAL_GET_DEVICEID, IntPtr.Zero, 0, outBuff, outBuffSize, retBytes) Then
        retVal = True

      Else
        Dim error_Renamed As Integer = System.Runtime.InteropServices.Marshal.GetLastWin32Error()
        Select Case error_Renamed
          Case ERROR_NOT_SUPPORTED
            Throw New NotSupportedException("IOCTL_HAL_GET_DEVICEID is not supported on this device (" & error_Renamed.ToString() & ")")
          Case ERROR_INSUFFICIENT_BUFFER
            outBuffSize = BitConverter.ToInt32(outBuff, 0)
            ReDim outBuff(outBuffSize)
            BitConverter.GetBytes(outBuffSize).CopyTo(outBuff, 0)
          Case Else
            Throw New System.ComponentModel.Win32Exception(error_Renamed, "Unexpected error")
        End Select
      End If
    End While

    ' After the size field the reply holds four Int32 values at byte offsets 4, 8, 12 and 16: the
    ' offset and length of the device id, then of the platform id.
    Dim deviceIdOffset As Integer = BitConverter.ToInt32(outBuff, 1 * 4)
    Dim deviceIdSize As Integer = BitConverter.ToInt32(outBuff, 2 * 4)
    Dim platformIdOffset As Integer = BitConverter.ToInt32(outBuff, 3 * 4)
    Dim platformIdSize As Integer = BitConverter.ToInt32(outBuff, 4 * 4)

    Dim sb As New System.Text.StringBuilder
    ' Each byte becomes two uppercase hex digits, so bytes 0x0A and 0xFF give "0AFF".
    For i As Integer = deviceIdOffset To deviceIdOffset + deviceIdSize - 1
      sb.Append(String.Format("{0:X2}", outBuff(i)))
    Next
    sb.Append("-")
    For i As Integer = platformIdOffset To platformIdOffset + platformIdSize - 1
      sb.Append(String.Format("{0:X2}", outBuff(i)))
    Next

    ' Result is device hex, a dash, platform hex, then 50 spaces from Space of the constant;
    ' callers that compare ids Trim first.
    Return sb.ToString() & Space(ERROR_NOT_SUPPORTED)

' On Error GoTo routes every failure here, including the exceptions thrown above, so the method
' never throws and returns this fixed text instead.
ErrorHandler:
    Return "1001-123454321-67890987-1001"
  End Function


  Public Sub New()
  End Sub

  Public Function CodigoDevice() As String
    Dim pda = GetDeviceID()
    Dim cod1 = CodigoPDA(pda)
    Return cod1
  End Function

  ''' <summary>
  ''' Builds "sum &amp; digits &amp; n": the clsCriptar7 validation code cut to at most 9
  ''' characters, added to its own reversal. Example "123" gives 123+321=444 and returns "4441233";
  ''' ValidarDeviceSS splits this shape back apart.
  ''' </summary>
  Public Function CodigoPDA(ByVal DeviceID As String) As String
    Dim module1 As New EVBEFEN.Cyraren.Classes.clsCriptar7
    Dim pda = DeviceID
    module1.DoSeguranca(pda, "RQK")
    CodigoPDA = module1.CodigoValidacao.ToString
    Dim n As Integer
    n = CodigoPDA.Length
    ' Capping at 9 keeps n a single digit, which ValidarDeviceSS reads as the last character, and
    ' keeps the sum below Integer's limit.
    If n > 9 Then
      n = 9
      CodigoPDA = CodigoPDA.Substring(0, 9)
    End If
    Dim pdaInverso = ""
    Dim i As Integer
    For i = n - 1 To 0 Step -1
      pdaInverso = pdaInverso & CodigoPDA.Substring(i, 1)
    Next
    ' Implicit String-to-Integer conversion throws if the validation code holds non-digits.
    Dim pdaNum As Integer = CodigoPDA
    Dim pdaINumv As Integer = pdaInverso
    pdaNum = pdaNum + pdaINumv
    CodigoPDA = pdaNum.ToString & CodigoPDA & n.ToString
    Return CodigoPDA
  End Function


End Class

End Namespace
