' Part of the stand-in for Microsoft SQL Server, which has no host here: one client connection
' speaking TDS 7.4 (MS-TDS) as far as Mono's System.Data.SqlClient needs it. PRELOGIN (no
' encryption), LOGIN7 (any user and password), SQL batches, RPC sp_executesql, and the
' transaction-manager requests of BeginTransaction/Commit/Rollback; results as COLMETADATA/ROW/DONE,
' failures as ERROR.
Imports System.IO
Imports System.Net.Sockets
Imports System.Numerics
Imports System.Text
Imports SqlBridge

Namespace SqlServerStandIn
    ''' <summary>
    ''' Serves one client connection on its own thread: Correr reads each TDS message through
    ''' LerMensagem, picks a handler by packet type, and each handler builds its whole reply in a
    ''' MemoryStream that Enviar cuts into packets. Login opens the session's BaseSqlite in m_Base,
    ''' which batches, RPC calls and transaction requests then use, and which is disposed when the
    ''' connection ends. m_Transaccao holds the open transaction's descriptor (0 when none), taken
    ''' from the rising m_Contador and cleared by Terminar. Requests run to the end one at a time,
    ''' so each reply is sent before the next message is read.
    ''' </summary>
    Friend Class Sessao
        Private Const TamanhoPacote As Integer = 4096
        Private Shared ReadOnly Colacao As Byte() = {&H9, &H4, &HD0, &H0, &H34} ' Latin1_General, case-insensitive
        Private Shared ReadOnly Dia0 As New DateTime(1900, 1, 1)

        Private ReadOnly m_Servidor As Servidor
        Private ReadOnly m_Cliente As TcpClient
        Private m_Rede As NetworkStream
        Private m_Base As BaseSqlite
        Private m_Transaccao As Long
        Private m_Contador As Long

        Public Sub New(ByVal servidor As Servidor, ByVal cliente As TcpClient)
            m_Servidor = servidor
            m_Cliente = cliente
        End Sub

        Public Sub Correr()
            Try
                m_Rede = m_Cliente.GetStream()
                Do
                    Dim tipo As Byte, estado As Byte
                    Dim d As Byte() = LerMensagem(tipo, estado)
                    If d Is Nothing Then Exit Do
                    ' RESETCONNECTION: a pooled connection taken again ends what the last user left open.
                    If (estado And &H8) <> 0 AndAlso m_Transaccao <> 0 Then Terminar("ROLLBACK", New MemoryStream())
                    Select Case tipo
                        Case &H12 : Enviar(PreLogin())
                        Case &H10 : Login(d)
                        Case &H1 : Executar(Encoding.Unicode.GetString(d, Salto(d), d.Length - Salto(d)), Nothing, False)
                        Case &H3 : Rpc(d)
                        Case &HE : Transaccao(d)
                        ' An attention is acknowledged at once with nothing cancelled, since no
                        ' request is still running by then, whereas SQL Server cancels a batch in
                        ' progress.
                        Case &H6
                            Dim w As New MemoryStream()
                            Done(w, &HFD, &H20, 0, 0)
                            Enviar(w)
                    End Select
                Loop
            Catch ex As IOException
            Catch ex As ObjectDisposedException
            Finally
                If m_Base IsNot Nothing Then m_Base.Dispose()
                m_Cliente.Close()
                m_Servidor.Fechou(m_Cliente)
            End Try
        End Sub

        ' ---- packets ----

        Private Function LerMensagem(ByRef tipo As Byte, ByRef estado As Byte) As Byte()
            Dim ms As New MemoryStream()
            Dim cab(7) As Byte
            Do
                If Not LerBytes(cab) Then Return Nothing
                If ms.Length = 0 Then tipo = cab(0) : estado = cab(1)
                Dim corpo(((CInt(cab(2)) << 8) Or cab(3)) - 9) As Byte
                If Not LerBytes(corpo) Then Return Nothing
                ms.Write(corpo, 0, corpo.Length)
                If (cab(1) And 1) <> 0 Then Return ms.ToArray()
            Loop
        End Function

        Private Function LerBytes(ByVal b As Byte()) As Boolean
            Dim n As Integer = 0
            While n < b.Length
                Dim k As Integer = m_Rede.Read(b, n, b.Length - n)
                If k <= 0 Then Return False
                n += k
            End While
            Return True
        End Function

        Private Sub Enviar(ByVal w As MemoryStream)
            Dim d As Byte() = w.ToArray()
            Dim pos As Integer = 0, id As Byte = 1
            Do
                Dim n As Integer = Math.Min(TamanhoPacote - 8, d.Length - pos)
                Dim fim As Boolean = pos + n >= d.Length
                Dim cab As Byte() = {4, CByte(If(fim, 1, 0)), CByte((n + 8) >> 8), CByte((n + 8) And &HFF), 0, 0, id, 0}
                m_Rede.Write(cab, 0, 8)
                m_Rede.Write(d, pos, n)
                pos += n
                id = CByte((id + 1) And &HFF)
                If fim Then Exit Do
            Loop
        End Sub

        ''' <summary>Where the request proper starts, after ALL_HEADERS.</summary>
        Private Shared Function Salto(ByVal d As Byte()) As Integer
            Return BitConverter.ToInt32(d, 0)
        End Function

        ' ---- writing ----

        Private Shared Sub B(ByVal w As MemoryStream, ByVal ParamArray v As Byte())
            w.Write(v, 0, v.Length)
        End Sub

        Private Shared Sub U16(ByVal w As MemoryStream, ByVal v As Integer)
            B(w, BitConverter.GetBytes(CUShort(v)))
        End Sub

        ''' <summary>B_VARCHAR (usVarchar False) or US_VARCHAR.</summary>
        Private Shared Sub Texto(ByVal w As MemoryStream, ByVal s As String, Optional ByVal usVarchar As Boolean = False)
            If usVarchar Then U16(w, s.Length) Else B(w, CByte(s.Length))
            B(w, Encoding.Unicode.GetBytes(s))
        End Sub

        ''' <summary>A token whose body starts with a USHORT length.</summary>
        Private Shared Sub Token(ByVal w As MemoryStream, ByVal tipo As Byte, ByVal corpo As MemoryStream)
            B(w, tipo)
            U16(w, CInt(corpo.Length))
            corpo.WriteTo(w)
        End Sub

        Private Shared Sub EnvChange(ByVal w As MemoryStream, ByVal tipo As Byte, ByVal novo As Byte(), ByVal antigo As Byte())
            Dim c As New MemoryStream()
            B(c, tipo)
            B(c, CByte(novo.Length))
            B(c, novo)
            B(c, CByte(antigo.Length))
            B(c, antigo)
            Token(w, &HE3, c)
        End Sub

        Private Shared Sub EnvChange(ByVal w As MemoryStream, ByVal tipo As Byte, ByVal novo As String, ByVal antigo As String)
            Dim c As New MemoryStream()
            B(c, tipo)
            Texto(c, novo)
            Texto(c, antigo)
            Token(w, &HE3, c)
        End Sub

        Private Shared Sub Done(ByVal w As MemoryStream, ByVal token As Byte, ByVal estado As Integer, ByVal comando As Integer, ByVal linhas As Long)
            B(w, token)
            U16(w, estado)
            U16(w, comando)
            B(w, BitConverter.GetBytes(linhas))
        End Sub

        Private Shared Sub Erro(ByVal w As MemoryStream, ByVal mensagem As String)
            Dim c As New MemoryStream()
            ' Every error carries number 50000, state 1 and class 16 whatever went wrong, whereas
            ' SQL Server sends the number and severity of the actual error, so code that checks
            ' SqlException.Number always sees 50000 here.
            B(c, BitConverter.GetBytes(50000))
            B(c, 1, 16) ' state 1, class 16: the client raises SqlException
            Texto(c, mensagem, True)
            Texto(c, "SqlServerStandIn")
            Texto(c, "")
            B(c, BitConverter.GetBytes(1))
            Token(w, &HAA, c)
        End Sub

        ' ---- login ----

        Private Shared Function PreLogin() As MemoryStream
            ' VERSION, ENCRYPTION = 2 (not supported: the client then logs in in clear), INSTOPT, MARS
            Dim w As New MemoryStream()
            B(w, 0, 0, 21, 0, 6, 1, 0, 27, 0, 1, 2, 0, 28, 0, 1, 4, 0, 29, 0, 1, &HFF)
            B(w, 12, 0, 0, 0, 0, 0, 2, 0, 0)
            Return w
        End Function

        Private Sub Login(ByVal d As Byte())
            Dim nome As String = Encoding.Unicode.GetString(d, BitConverter.ToUInt16(d, 68), 2 * BitConverter.ToUInt16(d, 70))
            If nome = "" Then nome = "master"
            Dim w As New MemoryStream()
            Try
                ' A database name with no file yet is made from the schema, whereas SQL Server
                ' refuses a login to a database that does not exist.
                m_Base = m_Servidor.Abrir(nome)
            Catch ex As Exception
                Erro(w, "Cannot open database """ & nome & """: " & ex.Message)
                Done(w, &HFD, 2, 0, 0)
                Enviar(w)
                Return
            End Try
            EnvChange(w, 1, nome, "master")
            EnvChange(w, 7, Colacao, New Byte() {})
            ' The packet size is fixed at 4096 and sent as both the new and the old value,
            ' ignoring the size the client asked for in LOGIN7, whereas SQL Server takes up the
            ' client's requested size.
            EnvChange(w, 4, TamanhoPacote.ToString(), TamanhoPacote.ToString())
            Dim c As New MemoryStream()
            B(c, 1, &H74, 0, 0, 4) ' SQL_TSQL, TDS 7.4
            Texto(c, "SqlServerStandIn")
            B(c, 12, 0, 0, 0)
            Token(w, &HAD, c)
            Done(w, &HFD, 0, 0, 0)
            Enviar(w)
        End Sub

        ' ---- requests ----

        Private Sub Transaccao(ByVal d As Byte())
            Dim w As New MemoryStream()
            Select Case BitConverter.ToUInt16(d, Salto(d))
                Case 5 ' TM_BEGIN_XACT
                    Try
                        m_Base.Executar("BEGIN IMMEDIATE")
                        m_Contador += 1
                        m_Transaccao = m_Contador
                        EnvChange(w, 8, BitConverter.GetBytes(m_Transaccao), New Byte() {})
                        Done(w, &HFD, 0, 0, 0)
                    Catch ex As Exception
                        Erro(w, ex.Message)
                        Done(w, &HFD, 2, 0, 0)
                    End Try
                Case 7 : Terminar("COMMIT", w)
                Case 8 : Terminar("ROLLBACK", w)
                ' Any other transaction-manager request, such as a save point, gets a plain DONE
                ' and does nothing, whereas SQL Server carries it out.
                Case Else : Done(w, &HFD, 0, 0, 0)
            End Select
            Enviar(w)
        End Sub

        ''' <summary>COMMIT or ROLLBACK; either way the client's transaction has ended.</summary>
        Private Sub Terminar(ByVal sql As String, ByVal w As MemoryStream)
            Dim falha As String = Nothing
            Try
                m_Base.Executar(sql)
            Catch ex As Exception
                falha = ex.Message
            End Try
            EnvChange(w, CByte(If(sql = "COMMIT", 9, 10)), New Byte() {}, BitConverter.GetBytes(m_Transaccao))
            m_Transaccao = 0
            If falha IsNot Nothing AndAlso sql = "COMMIT" Then Erro(w, falha)
            Done(w, &HFD, If(falha IsNot Nothing AndAlso sql = "COMMIT", 2, 0), 0, 0)
        End Sub

        Private Sub Rpc(ByVal d As Byte())
            Dim p As Integer = Salto(d)
            Dim tam As Integer = BitConverter.ToUInt16(d, p)
            Dim proc As Integer = If(tam = &HFFFF, BitConverter.ToUInt16(d, p + 2), -1)
            Dim nomeProc As String = If(tam = &HFFFF, "", Encoding.Unicode.GetString(d, p + 2, 2 * tam))
            p += If(tam = &HFFFF, 4, 2 + 2 * tam) + 2
            Dim valores As New List(Of KeyValuePair(Of String, Object))
            Try
                If proc <> 10 AndAlso Not nomeProc.Equals("sp_executesql", StringComparison.OrdinalIgnoreCase) Then
                    Throw New NotSupportedException("Only sp_executesql is supported.")
                End If
                While p < d.Length AndAlso d(p) < &H80
                    Dim nome As String = Encoding.Unicode.GetString(d, p + 1, 2 * d(p))
                    p += 2 + 2 * d(p)
                    valores.Add(New KeyValuePair(Of String, Object)(nome, LerValor(d, p)))
                End While
            Catch ex As Exception
                Dim w As New MemoryStream()
                Erro(w, ex.Message)
                Done(w, &HFE, 2, 0, 0)
                Enviar(w)
                Return
            End Try
            Executar(CStr(valores(0).Value), valores.GetRange(2, valores.Count - 2), True)
        End Sub

        ''' <summary>One RPC parameter value (TYPE_INFO then the value) of the types the client sends.</summary>
        Private Shared Function LerValor(ByVal d As Byte(), ByRef p As Integer) As Object
            Dim t As Byte = d(p)
            Select Case t
                Case &H26, &H68, &H6D, &H6F ' INTN, BITN, FLTN, DATETIMEN
                    Dim n As Integer = d(p + 2)
                    p += 3 + n
                    Dim i As Integer = p - n
                    If n = 0 Then Return DBNull.Value
                    If t = &H68 Then Return d(i) <> 0
                    If t = &H6D Then Return If(n = 4, CDbl(BitConverter.ToSingle(d, i)), BitConverter.ToDouble(d, i))
                    If t = &H6F Then Return Dia0.AddDays(BitConverter.ToInt32(d, i)).AddMilliseconds(BitConverter.ToUInt32(d, i + 4) / 0.3)
                    Select Case n
                        Case 1 : Return CInt(d(i))
                        Case 2 : Return CInt(BitConverter.ToInt16(d, i))
                        Case 4 : Return BitConverter.ToInt32(d, i)
                        Case Else : Return BitConverter.ToInt64(d, i)
                    End Select
                Case &H6A, &H6C ' DECIMALN, NUMERICN
                    Dim escala As Byte = d(p + 3), n As Integer = d(p + 4)
                    p += 5 + n
                    If n = 0 Then Return DBNull.Value
                    Dim m(15) As Byte
                    Array.Copy(d, p - n + 1, m, 0, n - 1)
                    Return New Decimal(BitConverter.ToInt32(m, 0), BitConverter.ToInt32(m, 4), BitConverter.ToInt32(m, 8), d(p - n) = 0, escala)
                Case &HE7, &HEF ' NVARCHAR, NCHAR
                    Dim max As Integer = BitConverter.ToUInt16(d, p + 1)
                    p += 8
                    If max <> &HFFFF Then
                        Dim n As Integer = BitConverter.ToUInt16(d, p)
                        p += 2
                        If n = &HFFFF Then Return DBNull.Value
                        p += n
                        Return Encoding.Unicode.GetString(d, p - n, n)
                    End If
                    ' nvarchar(max): PLP chunks
                    Dim total As Long = BitConverter.ToInt64(d, p)
                    p += 8
                    If total = -1 Then Return DBNull.Value
                    Dim ms As New MemoryStream()
                    Do
                        Dim n As Integer = BitConverter.ToInt32(d, p)
                        p += 4
                        If n = 0 Then Exit Do
                        ms.Write(d, p, n)
                        p += n
                    Loop
                    Return Encoding.Unicode.GetString(ms.ToArray())
                Case &H63 ' NTEXT
                    Dim n As Integer = BitConverter.ToInt32(d, p + 10)
                    p += 14
                    If n = -1 Then Return DBNull.Value
                    p += n
                    Return Encoding.Unicode.GetString(d, p - n, n)
            End Select
            Throw New NotSupportedException("Parameter type 0x" & Hex(t) & " is not supported.")
        End Function

        ''' <summary>Runs a batch or an sp_executesql call and sends all it gave, or the error.</summary>
        Private Sub Executar(ByVal sql As String, ByVal parametros As List(Of KeyValuePair(Of String, Object)), ByVal rpc As Boolean)
            Dim w As New MemoryStream()
            Dim meio As Byte = If(rpc, CByte(&HFF), CByte(&HFD)), fim As Byte = If(rpc, CByte(&HFE), CByte(&HFD))
            Try
                Dim lote As Lote = m_Base.Executar(sql, parametros)
                For Each r As Resultado In lote.Resultados
                    Resultado(w, r)
                    Done(w, meio, &H11, &HC1, r.Linhas.Count) ' MORE | COUNT, SELECT
                Next
                If lote.Afectadas >= 0 Then Done(w, meio, &H11, &HC3, lote.Afectadas)
                If rpc Then B(w, &H79, 0, 0, 0, 0) ' RETURNSTATUS 0
                Done(w, fim, 0, 0, 0)
            Catch ex As Exception
                w = New MemoryStream()
                Erro(w, ex.Message)
                Done(w, fim, 2, 0, 0)
            End Try
            Enviar(w)
        End Sub

        ' ---- results ----

        ''' <summary>Column kind: S text, B bit, h smallint, i int, l bigint, d decimal, f float, t datetime.</summary>
        Private Shared Function Genero(ByVal declarado As String, ByVal r As Resultado, ByVal c As Integer, ByRef escala As Integer) As Char
            Dim t As String = declarado.ToLowerInvariant()
            escala = 0
            If t.Contains("char") OrElse t.Contains("text") Then Return "S"c
            If t.Contains("bit") Then Return "B"c
            If t.Contains("money") Then escala = 4 : Return "d"c
            If t.Contains("decimal") OrElse t.Contains("numeric") Then
                Dim m As Text.RegularExpressions.Match = Text.RegularExpressions.Regex.Match(t, ",\s*(\d+)")
                If m.Success Then escala = CInt(m.Groups(1).Value)
                Return "d"c
            End If
            If t.Contains("float") OrElse t.Contains("real") OrElse t.Contains("double") Then Return "f"c
            If t.Contains("date") OrElse t.Contains("time") Then Return "t"c
            If t.Contains("smallint") OrElse t.Contains("tinyint") Then Return "h"c
            Dim g As Char = If(t.Contains("int"), "i"c, "S"c)
            ' No declared type (an expression): the kind of its values.
            For Each linha As Object() In r.Linhas
                Dim v As Object = linha(c)
                If v Is Nothing OrElse IsDBNull(v) Then Continue For
                Select Case Type.GetTypeCode(v.GetType())
                    Case TypeCode.Boolean : Return "B"c
                    Case TypeCode.Int16 : Return "h"c
                    Case TypeCode.Byte, TypeCode.Int32, TypeCode.Int64
                        If Not t.Contains("int") Then g = "i"c
                        If CLng(v) > Integer.MaxValue OrElse CLng(v) < Integer.MinValue Then Return "l"c
                    Case TypeCode.Double, TypeCode.Single : Return "f"c
                    Case TypeCode.Decimal : escala = Math.Max(escala, (Decimal.GetBits(CDec(v))(3) >> 16) And &HFF) : g = "d"c
                    Case TypeCode.DateTime : Return "t"c
                    Case Else : Return "S"c
                End Select
            Next
            Return g
        End Function

        Private Shared Sub Resultado(ByVal w As MemoryStream, ByVal r As Resultado)
            Dim n As Integer = r.Nomes.Count
            Dim generos(n - 1) As Char, escalas(n - 1) As Integer
            B(w, &H81)
            U16(w, n)
            For c As Integer = 0 To n - 1
                generos(c) = Genero(r.Tipos(c), r, c, escalas(c))
                ' Every column is flagged nullable, whereas SQL Server reports each column's own
                ' nullability.
                B(w, 0, 0, 0, 0, 1, 0) ' user type, flags: nullable
                Select Case generos(c)
                    ' Text columns are always described as nvarchar(4000), and decimals as
                    ' precision 38, whatever was declared, whereas SQL Server describes each
                    ' column by its declared type, length and precision.
                    Case "S"c : B(w, &HE7, &H40, &H1F) : B(w, Colacao) ' nvarchar(4000)
                    Case "B"c : B(w, &H68, 1)
                    Case "h"c : B(w, &H26, 2)
                    Case "i"c : B(w, &H26, 4)
                    Case "l"c : B(w, &H26, 8)
                    Case "d"c : B(w, &H6A, 17, 38, CByte(escalas(c)))
                    Case "f"c : B(w, &H6D, 8)
                    Case "t"c : B(w, &H6F, 8)
                End Select
                Texto(w, r.Nomes(c))
            Next
            For Each linha As Object() In r.Linhas
                B(w, &HD1)
                For c As Integer = 0 To n - 1
                    Valor(w, generos(c), escalas(c), linha(c))
                Next
            Next
        End Sub

        Private Shared Sub Valor(ByVal w As MemoryStream, ByVal g As Char, ByVal escala As Integer, ByVal v As Object)
            If v Is Nothing OrElse IsDBNull(v) Then
                If g = "S"c Then U16(w, &HFFFF) Else B(w, 0)
                Return
            End If
            Dim inv As Globalization.CultureInfo = Globalization.CultureInfo.InvariantCulture
            Select Case g
                Case "S"c
                    Dim s As Byte() = Encoding.Unicode.GetBytes(If(TypeOf v Is DateTime, CDate(v).ToString("yyyy-MM-dd HH:mm:ss"), Convert.ToString(v, inv)))
                    U16(w, s.Length)
                    B(w, s)
                Case "B"c : B(w, 1, CByte(If(Convert.ToBoolean(v, inv), 1, 0)))
                Case "h"c : B(w, 2) : B(w, BitConverter.GetBytes(Convert.ToInt16(v, inv)))
                Case "i"c : B(w, 4) : B(w, BitConverter.GetBytes(Convert.ToInt32(v, inv)))
                Case "l"c : B(w, 8) : B(w, BitConverter.GetBytes(Convert.ToInt64(v, inv)))
                Case "f"c : B(w, 8) : B(w, BitConverter.GetBytes(Convert.ToDouble(v, inv)))
                Case "t"c
                    Dim dt As DateTime = Convert.ToDateTime(v, inv)
                    B(w, 8)
                    B(w, BitConverter.GetBytes(CInt((dt.Date - Dia0).TotalDays)))
                    B(w, BitConverter.GetBytes(CUInt(Math.Round(dt.TimeOfDay.TotalMilliseconds * 0.3))))
                Case "d"c
                    Dim x As Decimal = Math.Round(Convert.ToDecimal(v, inv), escala)
                    Dim bits As Integer() = Decimal.GetBits(x)
                    Dim m As BigInteger = (New BigInteger(bits(2) And &HFFFFFFFFL) << 64) + (New BigInteger(bits(1) And &HFFFFFFFFL) << 32) + New BigInteger(bits(0) And &HFFFFFFFFL)
                    m *= BigInteger.Pow(10, escala - ((bits(3) >> 16) And &HFF))
                    Dim mb(15) As Byte
                    Dim bm As Byte() = m.ToByteArray()
                    Array.Copy(bm, mb, Math.Min(bm.Length, 16))
                    B(w, 17, CByte(If(x < 0, 0, 1)))
                    B(w, mb)
            End Select
        End Sub
    End Class
End Namespace
