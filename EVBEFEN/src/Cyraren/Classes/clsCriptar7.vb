' Turns a text into a scrambled printable string with a key and back, and computes a nine-digit
' checksum code for the text. DoEncryptar runs Initializa (seed Rd from the key, derive two swap
' strides), Encrypta (wrap the text in its checksum, two strided swap passes, XOR with generated
' values) and FazTexto (6-bit recoding, then reversal). DoDescryptar runs Initializa, DesFazTexto
' and Descrypta, undoing the stages in reverse order. Decryption only matches when the same key
' reseeds Rd and Rand is drawn equally often in the same order. Results and status stay in fields,
' so each instance reflects only its last operation.
Namespace Cyraren.Classes
Public Class clsCriptar7
    ' ************** ************************************************************************ *******************************
    ' ************** Codificacao de Texto com base em Chave                          ********************************
    ' ************** Beta version 3.0                                                ********************************
    ' ************** ************************************************************************ *******************************

    ' ************** Variaveis necessarias ************* *******************************
    Private m_Chave As String ' Chave
    Private m_dIni As Integer ' delta inicial
    Private m_dFim As Integer ' delta final
    Private m_Texto As String ' palavra a encriptar
    Private m_Crypta As String 'texto encriptada

    'controlo de mensgens
    Private m_Mensagem As String
    ''' <summary>
    ''' Status code: 0 success, 1 empty input, 2 checksum mismatch, 3 nothing run yet, 4 decoded
    ''' text too short; DoEncryptar sets -1 and DoDescryptar 1 while they run.
    ''' </summary>
    Private m_Valido As Short

    'Codigo Unico para validar senhas (Identificador Unico de Alterações ...)
    Private m_CodigoSeguranca As String
    ''' <summary>
    ''' Working buffer that each stage reads and rewrites in place.
    ''' </summary>
    Private m_Palavra As String

    '*************propriedades para efectivacoes de rotinas de criptografia

    'Numero Interno associado ao CodigoSeguranca.
    Public ReadOnly Property CodigoInterno() As Integer
        Get
            Dim Resultado As Integer
            ' Concatenating with an empty string makes an unset code read as 0 rather than fail.
            Resultado = Val("" & m_CodigoSeguranca)
            Return Resultado
        End Get
    End Property

    Public ReadOnly Property CodigoSeguranca() As String
        Get
            Dim a As Integer
            Try
                ' Example: code 000000197 gives 197 times 97 = 19109, Mod 100000 keeps 19109, so
                ' the result is 197-019109; the fallback halves the first factor.
                a = Int(Val(m_CodigoSeguranca) * Val(Microsoft.VisualBasic.Right(m_CodigoSeguranca, 2))) Mod 100000
                CodigoSeguranca = Microsoft.VisualBasic.Right(m_CodigoSeguranca, 3) & "-" & a.ToString("000000")
            Catch exc As Exception
                a = Int(Val(m_CodigoSeguranca) / 2 * Val(Microsoft.VisualBasic.Right(m_CodigoSeguranca, 2))) Mod 100000
                CodigoSeguranca = Microsoft.VisualBasic.Right(m_CodigoSeguranca, 3) & "-" & a.ToString("000000")
            End Try
        End Get
    End Property

    'texto descriptado
    Public ReadOnly Property Texto() As String
        Get
            Texto = m_Texto
        End Get
    End Property

    'Texto encriptado
    Public ReadOnly Property Crypta() As String
        Get
            Crypta = m_Crypta
        End Get
    End Property

    'Mensagem de erro
    Public ReadOnly Property MensagemErro() As String
        Get
            ' Codes without a case, such as -1, leave m_Mensagem as the last operation set it.
            Select Case m_Valido
                Case 0
                    m_Mensagem = ""
                Case 1
                    m_Mensagem = "Texto a encriptar vazio"
                Case 2
                    m_Mensagem = "Código de Segurãnça inválido"
                Case 3
                    m_Mensagem = "Inicialização(vazio)"
                Case 5
                    m_Mensagem = "Texto de encriptação curto < 6"
                Case 4
                    m_Mensagem = "Encriptação inválida"
            End Select
            MensagemErro = m_Mensagem
        End Get
    End Property

    'Numero que identifica o tipo de erro
    Public ReadOnly Property NumErro() As Short
        Get
            NumErro = m_Valido
        End Get
    End Property

    'Indica se a ultima operacao efectuada foi OK
    Public ReadOnly Property OperacaoOK() As Boolean
        Get
            OperacaoOK = m_Valido = 0
        End Get
    End Property

#Region " Inicializacao "
    Sub New()
        m_Texto = ""
        m_Crypta = ""
        m_Valido = 3 'inicializacao
        m_Mensagem = ""
    End Sub
#End Region

#Region "funcoes privadas"

    ''' <summary>
    ''' Seeds Rd with the sum of character codes and derives the strides from the sum of code times
    ''' position. Example key AB: seed 65+66=131 and weighted sum 66, so m_dIni = 66 Mod 3 + 1 = 1
    ''' and m_dFim = 66 Mod 5 + 1 = 2. An empty key gives seed 0 and both strides 1.
    ''' </summary>
    Private Sub Initializa(ByVal Key As String)
        '--Calculo da chave 
        Dim Chave As Integer
        Dim i As Short
        Dim randomPass As Integer
        randomPass = 0
        m_dFim = 0
        m_dIni = 0
        For i = 0 To Key.Length - 1
            randomPass = randomPass + Asc(Key.Substring(i, 1))
            m_dFim = m_dFim + (Asc(Key.Substring(i, 1)) * i)
        Next
        m_dIni = (m_dFim Mod 3) + 1
        m_dFim = (m_dFim Mod 5) + 1

        Rd = New Random(randomPass)
        ' The drawn value is not used further here, but the draw advances Rd, and both encryption
        ' and decryption depend on it happening once after seeding.
        Chave = Int(Rand() * 100)

    End Sub

#End Region

#Region "Funcoes publicas"

    Public Function DoEncryptar(ByVal Palavra As String, ByVal Key As String) As Boolean

        'inicializacao
        m_Valido = -1
        m_Mensagem = "Arranque de codificação"
        ' Initializa below receives Key as passed, not this trimmed upper-case copy, so decryption
        ' needs the identical key string.
        m_Chave = Key.Trim.ToUpper
        m_Texto = Palavra
        m_Crypta = ""
        m_Palavra = Palavra

        If Palavra.Length > 0 Then
            Initializa(Key)
            If Encrypta() = True AndAlso FazTexto() = True Then
                m_Valido = 0
            End If
        Else
            ' Empty input skips Initializa, so Rd keeps whatever state the previous operation
            ' left.
            m_Valido = 1
        End If

        Return OperacaoOK

    End Function

    ' ******************** GERACAO DE CODIGO DE SEGURANCA ************************************************

    Public Function DoSeguranca(ByVal Palavra As String, ByVal Key As String) As Boolean

        'inicializacao
        m_Valido = -1
        m_Mensagem = "Gerar Código de segurança"
        m_Chave = Key.Trim.ToUpper
        m_Texto = Palavra
        m_Crypta = ""
        m_Palavra = Palavra

        If Palavra.Length > 0 Then
            Initializa(Key)
            ' Only the checksum is computed; m_Crypta stays empty.
            If FazCodigoSeguranca() = True Then
                m_Valido = 0
            End If
        Else
            m_Valido = 1
        End If

        Return OperacaoOK

    End Function

    Private Function FazCodigoSeguranca() As Boolean
        Dim Retorno As Boolean = True
        Dim Somador As Integer
        Dim i As Integer
        '--novo procedimento
        Somador = 0

        ' Weights repeat every 13 positions, from 1 to 13. Example AB: 65*1 + 66*2 = 197, so the
        ' code is 000000197 and the buffer becomes 000000197AB000000197.
        For i = 0 To m_Palavra.Length - 1
            Somador = Somador + (Asc(m_Palavra.Substring(i, 1)) * (i Mod 13 + 1))
        Next
        If m_Palavra.Length > 0 Then
            'Codigo alterado para reflectir alteracoes internas aos dados ...
            m_CodigoSeguranca = Somador.ToString("000000000")
            ' The two copies wrap the text so Descrypta can strip nine characters from each end
            ' and compare them with a recomputed sum.
            m_Palavra = Somador.ToString("000000000") & m_Palavra & Somador.ToString("000000000")
            Retorno = True
        Else
            m_CodigoSeguranca = "000000000"
            m_Valido = 1
            Retorno = False
        End If
        FazCodigoSeguranca = Retorno
    End Function

    Private Function Encrypta() As Boolean
        Dim Car As Integer
        Dim Car2, Delta As Short
        Dim Lim1 As Integer
        Dim Lim2 As Integer
        Dim temp As Char

        If FazCodigoSeguranca() = False Then Return False

        '--efectua o intercambio inicial 
        Lim1 = 0  'Limite de apoio para o intercambio
        Lim2 = m_Palavra.Length - 1
        ' Swaps characters at mirrored positions, stepping both ends inward by the stride. A
        ' stride of 1 reverses the buffer; a stride of 2 swaps positions 0/19, 2/17 and so on for
        ' length 20. Each pass undoes itself, which Descrypta relies on when it repeats the passes
        ' in reverse order.
        While Lim1 < Lim2
            temp = m_Palavra.Substring(Lim1, 1)
            Mid(m_Palavra, Lim1 + 1, 1) = m_Palavra.Substring(Lim2, 1)
            Mid(m_Palavra, Lim2 + 1, 1) = temp
            Lim1 = Lim1 + m_dIni
            Lim2 = Lim2 - m_dIni
        End While

        '--Efectua o intercambio final
        Lim1 = 0  'Limite de apoio para o intercambio
        Lim2 = m_Palavra.Length - 1

        While Lim1 < Lim2
            temp = m_Palavra.Substring(Lim1, 1)
            Mid(m_Palavra, Lim1 + 1, 1) = m_Palavra.Substring(Lim2, 1)
            Mid(m_Palavra, Lim2 + 1, 1) = temp
            Lim1 = Lim1 + m_dFim
            Lim2 = Lim2 - m_dFim
        End While

        '--Efectua xor's
        For Car = 0 To m_Palavra.Length - 1
            ' Per character the XOR value is 40, plus up to six draws of 0-6, plus 0-177, so it
            ' lies between 40 and 253. Each character consumes two draws plus the first draw's
            ' count, and Descrypta must consume them identically.
            Car2 = Asc(m_Palavra.Substring(Car, 1))
            Delta = CShort(Int(Rand() * 7))
            Lim1 = 40
            While Delta > 0
                Lim1 = Lim1 + Int(Rand() * 7)
                Delta = Delta - 1
            End While
            Delta = CShort(Int(Lim1 + Rand() * 178))
            Mid(m_Palavra, Car + 1, 1) = Chr(Car2 Xor Delta)
        Next
        Return True
    End Function

    Private Function FazTexto() As Boolean
        Dim tamanho As Integer    '--Comprimento da palavra a encriptar
        Dim Letra As Integer  '-- procedimento para cada letra
        Dim nc As Integer     '-- contador de chars no novo texto encriptado
        Dim i As Integer      '-- variaveis auxiliares para controlos de ciclos
        Dim s As Short      '-- variaveis auxiliares para controlos

        Dim Texto As String
        Dim cf As Short

        nc = 0   '--Nenhuma letra encriptada 
        ' Each group of three characters becomes four: three carry the low six bits plus 59, and a
        ' fourth packs their top two bits at 16, 4 and 1. Example length 4: the buffer is 4 + 6 \
        ' 3 = 6, filled by three chars, a packed char, the fourth char and a final packed char.
        ' All output lies between 59 and 122.
        tamanho = Len(m_Palavra)
        '-- Efectua a transposicao 
        Texto = Space(tamanho + (tamanho + 2) \ 3)
        For Letra = 1 To tamanho
            cf = Asc(Mid(m_Palavra, Letra, 1))
            nc = nc + 1 : Mid(Texto, nc, 1) = Chr((cf And &H3F) + 59)
            Select Case Letra Mod 3
                Case 1 : s = s Or ((cf \ &H40) * 16)
                Case 2 : s = s Or ((cf \ &H40) * 4)
                Case 0
                    s = s Or (cf \ &H40)
                    nc = nc + 1 : Mid(Texto, nc, 1) = Chr(s + 59)
                    s = 0
            End Select

        Next
        ' A trailing partial group still emits its packed character; the single-line If makes both
        ' statements conditional.
        If tamanho Mod 3 Then nc = nc + 1 : Mid(Texto, nc, 1) = Chr(s + 59)
        m_Palavra = Texto

        '--Grafa o texto ao envez (ao contrario)  - MIRROR
        Texto = ""
        ' Reversing the string is the last step; DesFazTexto reverses first.
        For i = m_Palavra.Length - 1 To 0 Step -1
            Texto = Texto + m_Palavra.Substring(i, 1)
        Next
        m_Crypta = Texto
        Return True
    End Function

    ''' <summary>
    ''' Decrypts into Texto; success also restores CodigoSeguranca from the stripped checksum.
    ''' </summary>
    Public Function DoDescryptar(ByVal Encryptada As String, ByVal Key As String) As Boolean

        'inicializacao
        m_Valido = 1
        m_Crypta = Encryptada
        m_Chave = LCase(Trim$(Key))
        m_Texto = ""
        m_Palavra = Encryptada

        If m_Crypta.Length > 0 Then

            Initializa(Key)
            If DesFazTexto() AndAlso Descrypta() Then
                m_Valido = 0
            End If
        Else
            m_Valido = 1
            m_Mensagem = "Texto a encriptar vazio"
        End If

        Return OperacaoOK

    End Function

    Private Function DesFazTexto() As Boolean
        Dim posOrg, pos2, pos3, old3, i As Integer
        Dim cf, cf1, cf2 As Short
        Dim Texto As String

        Dim l As Integer
        '--Grafa o texto ao envez (ao contrario)  - MIRROR
        Texto = ""
        For l = m_Palavra.Length - 1 To 0 Step -1
            Texto = Texto + m_Palavra.Substring(l, 1)
        Next
        m_Palavra = Texto

        Try
            posOrg = 0
            '-- Computes the shortest length

            pos2 = Len(m_Palavra)
            ' Recovers the original length from the encoded one. Example: 6 encoded characters
            ' give 5 - 5 \ 4 = 4, and 4 give 3 - 0 = 3.
            old3 = (pos2 - 1) - ((pos2 - 1) \ 4)

            '-- Assumes the length is truncated

            Texto = Space(old3)

            '-- Processes the string

            For i = 1 To old3
                posOrg = posOrg + 1 : cf1 = Asc(Mid(m_Palavra, posOrg, 1)) - 59
                Select Case (i Mod 3)
                    Case 1
                        ' pos3 jumps to the next packed character every three outputs, clamped to
                        ' the last character for a trailing partial group.
                        pos3 = pos3 + 4
                        If pos3 > pos2 Then
                            pos3 = pos2
                        End If
                        cf2 = Asc(Mid(m_Palavra, pos3, 1)) - 59
                        cf = ((cf2 \ 16) And 3) * 64
                    ' cf2 keeps the packed character read in case 1; case 0 also steps posOrg past
                    ' it.
                    Case 2 : cf = ((cf2 \ 4) And 3) * 64
                    Case 0 : cf = (cf2 And 3) * 64 : posOrg = posOrg + 1
                End Select
                Mid(Texto, i, 1) = Chr(cf1 Or cf)
            Next
        Catch exc As Exception
            ' Failures show a message box and the method still returns True, leaving Descrypta's
            ' checks to reject the result.
            MsgBox(exc.Message)

        End Try
        m_Palavra = Texto

        Return True
    End Function

    '-- (Re)Build original matrix 

    '-- processa a descriptacao
    Private Function Descrypta() As Boolean
        Dim i, Z, Lim1, Lim2 As Integer
        Dim Car, Car2 As Short
        Dim Ch As Char
        Dim Codigo As String = ""
        Dim Codigo2 As String = ""
        Dim Temp As String = ""

        '--efectua os xor's 
        For i = 0 To m_Palavra.Length - 1
            ' XOR with the same generated sequence restores each character, given identical
            ' seeding and draw counts.
            Car2 = Asc(m_Palavra.Substring(i, 1))
            Car = CShort(Int(Rand() * 7))
            Lim1 = 40
            While Car > 0
                Lim1 = Lim1 + Int(Rand() * 7)
                Car = Car - 1
            End While
            Car = CShort(Int(Lim1 + Rand() * 178))
            Mid(m_Palavra, i + 1, 1) = Chr(Car2 Xor Car)
        Next

        '--efectua a primeira fase de (re)troca de carases
        Lim1 = 0  'Limite de apoio para o intercambio
        ' The passes run with m_dFim first and m_dIni second, the reverse of Encrypta.
        Lim2 = m_Palavra.Length - 1
        While Lim1 < Lim2
            Ch = m_Palavra.Substring(Lim1, 1)
            Mid(m_Palavra, Lim1 + 1, 1) = m_Palavra.Substring(Lim2, 1)
            Mid(m_Palavra, Lim2 + 1, 1) = Ch
            Lim1 = Lim1 + m_dFim
            Lim2 = Lim2 - m_dFim
        End While

        '--efectua a segunda fase de retroca de caracters
        Lim1 = 0  'Limite de apoio para o intercambio
        Lim2 = m_Palavra.Length - 1
        While Lim1 < Lim2
            Ch = m_Palavra.Substring(Lim1, 1)
            Mid(m_Palavra, Lim1 + 1, 1) = m_Palavra.Substring(Lim2, 1)
            Mid(m_Palavra, Lim2 + 1, 1) = Ch
            Lim1 = Lim1 + m_dIni
            Lim2 = Lim2 - m_dIni
        End While

        ' The 18 characters are the two nine-digit copies; a length from 1 to 18 is rejected with
        ' code 4.
        If m_Palavra.Length > 18 Then
            Codigo2 = Microsoft.VisualBasic.Right(m_Palavra, 9)
            Codigo = Microsoft.VisualBasic.Left(m_Palavra, 9)
            m_Palavra = m_Palavra.Substring(9, m_Palavra.Length - 18)
            Z = 0
            For i = 0 To m_Palavra.Length - 1
                Z = Z + (Asc(m_Palavra.Substring(i, 1)) * (i Mod 13 + 1))
            Next
            ' Accepted when the recomputed sum equals the trailing copy and both copies match.
            If Val(Codigo2) = Z And Codigo2 = Codigo Then
                m_Valido = 0
                m_Mensagem = ""
                m_Texto = m_Palavra
            Else  'erro de palavra
                ' Otherwise the text is still accepted if the leading copy equals the start of Z's
                ' unpadded decimal text, which for nine characters needs a Z of nine or more
                ' digits.
                Temp = Z
                If Codigo = Microsoft.VisualBasic.Mid(Temp, 1, Len(Codigo)) Then
                    m_Valido = 0
                    m_Mensagem = ""
                    m_Texto = m_Palavra
                Else
                    m_Valido = 2
                    m_Texto = ""
                End If
            End If
        Else
            ' An empty buffer counts as success, with empty text and an empty code.
            If m_Palavra.Length = 0 Then
                Codigo = ""
                m_Valido = 0
                m_Texto = ""
            Else
                Codigo = ""
                m_Valido = 4
                m_Texto = ""
            End If
        End If

        ' Any failure clears Texto and resets the code to nine zeros.
        If m_Valido > 0 Then
            m_Texto = ""
            m_CodigoSeguranca = "000000000"
            Return False
        Else
            m_CodigoSeguranca = Codigo2
            Return True
        End If
    End Function

#End Region

#Region "Funcao publica para encryptar e desencryptar com numeros"

    ''' <summary>
    ''' Same as DoEncryptar, after which Crypta is rewritten as three-digit character codes.
    ''' </summary>
    Public Function EncryptarNumber(ByVal Palavra As String, ByVal Key As String) As Boolean
        If DoEncryptar(Palavra, Key) Then
            Return ColocarNumerosCrypta()
        Else
            Return False
        End If
    End Function

    Private Function ColocarNumerosCrypta() As Boolean
        Dim Texto As String
        Dim l As Integer

        Texto = ""
        For l = 0 To Me.Crypta.Length - 1
            ' Prepending reverses the order. Example: Crypta AB becomes 066065.
            Texto = Asc(Me.Crypta.Substring(l, 1)).ToString("000") & Texto
        Next
        m_Crypta = Texto
        Return True
    End Function

    Public Function DecryptNumber(ByVal Palavra As String, ByVal Key As String) As Boolean
        If RetirarNumerosCrypta(Palavra) Then
            Return DoDescryptar(Palavra, Key)
        Else
            Return False
        End If
    End Function

    Private Function RetirarNumerosCrypta(ByRef Palavra As String) As Boolean
        Dim Texto As String = ""
        Dim l As Integer

        ' Reads three-digit groups back into characters, prepending to undo the reversal; the
        ' input length must be a multiple of 3, or Substring fails on the last group.
        For l = 0 To Palavra.Length - 1 Step 3
            Texto = Chr(Palavra.Substring(l, 3)) & Texto
        Next
        Palavra = Texto

        Return True
    End Function

#End Region


    ''' <summary>
    ''' Converts the stored nine-digit code; after a failed decryption this is 0.
    ''' </summary>
    Public Function CodigoValidacao() As Long
        ' Codigo Unico de Validacao 
        '   serve para identificar de forma univoca as
        '   passwords oferecidas
        Return CLng(m_CodigoSeguranca)
    End Function

#Region "Gerador Random"

    Private Rd As Random = Nothing
    ''' <summary>
    ''' Before any Initializa call, Rd is Nothing and every draw returns 0.
    ''' </summary>
    Private Function Rand() As Double
        If Rd Is Nothing Then
            Return 0
        Else
            Return Rd.NextDouble
        End If
    End Function

#End Region

End Class
End Namespace
