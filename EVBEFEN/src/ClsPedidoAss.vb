Imports EVBEFEN.Cyraren.Rotinas

''' <summary>
''' Keeps a 1-based list of service request numbers, each with a state. It then checks or closes
''' each request in PedidoAssistencia with an UPDATE chosen by TipoDocAss, and the number of rows
''' that UPDATE affects decides success.
''' </summary>
Public Class ClsPedidoAss

    '6.0.0.17777

    Dim m_Conn As SqlClient.SqlConnection
    ''' <summary>
    ''' Optional transaction that every command joins when it is not Nothing; this class never
    ''' commits or rolls it back.
    ''' </summary>
    Dim m_Trans As SqlClient.SqlTransaction
    Dim m_Message As String
    Dim m_User As String
    ''' <summary>
    ''' Parallel with m_ArrayEstado and used at indexes 1 to m_Linhas. InserirPedido never fills
    ''' slot 0, so it stays 0, and Pedido and Estado return that 0 in single mode when no request
    ''' was stored.
    ''' </summary>
    Dim m_ArrayPedido() As Integer
    Dim m_ArrayEstado() As Integer
    ''' <summary>
    ''' Count of stored requests, which is also the highest used index.
    ''' </summary>
    Dim m_Linhas As Integer
    Public Sub New(ByVal oConn As SqlClient.SqlConnection, ByVal User As String)
        m_Conn = oConn
        m_Trans = Nothing
        m_User = User
        Iniciar()
    End Sub
    ''' <summary>
    ''' Leaves the connection Nothing, so SetConn must be called before ValidarPedido or
    ''' FecharPedido.
    ''' </summary>
    Public Sub New(ByVal User As String)
        m_Conn = Nothing
        m_User = User
        Iniciar()
    End Sub
    Public Function SetConn(ByVal oConn As SqlClient.SqlConnection) As Boolean
        m_Conn = oConn
        m_Trans = Nothing
        Return True
    End Function
    Public Function SetConn(ByVal oConn As SqlClient.SqlConnection, ByVal oTrans As SqlClient.SqlTransaction) As Boolean
        m_Conn = oConn
        m_Trans = oTrans
        Return True
    End Function
    ''' <summary>
    ''' "S" only for the credit and transport document types, "N" for every other TipoDocAss value.
    ''' </summary>
    Public ReadOnly Property Sugestao() As String
        Get
            Select Case mvarTipoDocAss
                Case enumDocAssistencias.DocAssCredito, enumDocAssistencias.DocAssTransporte
                    Return ("S")
                Case Else
                    Return ("N")
            End Select
        End Get
    End Property
#Region " Propriedades "


    ''' <summary>
    ''' When True the list is locked to one request: InserirPedido ignores new entries, and Pedido
    ''' and Estado return the slot at m_Linhas.
    ''' </summary>
    Private m_Unico As Boolean
    ''' <summary>
    ''' Set only when a statement ran but did not affect exactly one row. An SqlException leaves it
    ''' False, so callers can tell an invalid request from a database failure.
    ''' </summary>
    Private m_Erro As Boolean

    Public Property Mensagem() As String
        Get
            Return (m_Message)
        End Get
        Set(ByVal Valor As String)
            m_Message = Valor
        End Set
    End Property
    Public Property Erro() As Boolean
        Get
            Return (m_Erro)
        End Get
        Set(ByVal Value As Boolean)
            m_Erro = Value
        End Set
    End Property
    Public Property Unico() As Boolean
        Get
            Return (m_Unico)
        End Get
        Set(ByVal Value As Boolean)
            m_Unico = Value
        End Set
    End Property
    Private mvarTipoDocAss As enumDocAssistencias
    Public Property TipoDocAss() As enumDocAssistencias
        Get
            TipoDocAss = mvarTipoDocAss
        End Get
        Set(ByVal Value As enumDocAssistencias)
            mvarTipoDocAss = Value
        End Set
    End Property
#End Region
    ''' <summary>
    ''' Resets to an empty list with the single unused slot 0 and clears Unico, Erro and Mensagem.
    ''' The connection, transaction and TipoDocAss are kept.
    ''' </summary>
    Public Sub Iniciar()
        m_Linhas = 0
        ReDim m_ArrayEstado(m_Linhas)
        ReDim m_ArrayPedido(m_Linhas)
        Unico = False
        Erro = False
        Mensagem = ""
    End Sub
    ''' <summary>
    ''' Returns 0 outside single mode. In single mode it returns the slot at m_Linhas, which is 1
    ''' after a PedidoUnico with a positive number and 0 when the number given was not positive.
    ''' </summary>
    Public Function Pedido() As Integer
        If Unico Then
            Return (m_ArrayPedido(m_Linhas))
        End If
        Return (0)
    End Function
    Public Function Estado() As Integer
        If Unico Then
            Return (m_ArrayEstado(m_Linhas))
        End If
        Return (0)
    End Function
    ''' <summary>
    ''' Changes the state of a request already in the list and returns False when it is not listed.
    ''' Unlike InserirPedido, it also works in single mode.
    ''' </summary>
    Public Function EstadoPedido(ByVal Pedido As Integer, ByVal Estado As Integer) As Boolean
        Dim bRes As Boolean = False
        For I As Integer = 1 To m_Linhas
            If m_ArrayPedido(I) = Pedido Then
                m_ArrayEstado(I) = Estado
                bRes = True
                Exit For
            End If
        Next
        Return (bRes)
    End Function
    ''' <summary>
    ''' Non-positive numbers are ignored, and in single mode so is every request. A number already
    ''' listed only has its state replaced, so the list never holds duplicates.
    ''' </summary>
    Public Sub InserirPedido(ByVal Pedido As Integer, ByVal Estado As Integer)
        If Pedido <= 0 Or Unico Then Exit Sub

        Dim I As Integer

        For I = 1 To m_Linhas
            If m_ArrayPedido(I) = Pedido Then
                m_ArrayEstado(I) = Estado
                Exit For
            End If
        Next
        If I > m_Linhas Then
            m_Linhas = m_Linhas + 1
            ReDim Preserve m_ArrayEstado(m_Linhas)
            ReDim Preserve m_ArrayPedido(m_Linhas)
            m_ArrayEstado(m_Linhas) = Estado
            m_ArrayPedido(m_Linhas) = Pedido
        End If
    End Sub
    ''' <summary>
    ''' Removes the first entry with that number by shifting later entries down one place and
    ''' shrinking both arrays. An unknown number leaves the list unchanged, and Unico is not
    ''' checked.
    ''' </summary>
    Public Sub RemoverPedido(ByVal Pedido As Integer)

        For I As Integer = 1 To m_Linhas
            If m_ArrayPedido(I) = Pedido Then
                ' For example, removing the first of three requests copies entries 2 and 3 into
                ' slots 1 and 2 before the count drops to 2.
                For J As Integer = I To m_Linhas - 1
                    m_ArrayPedido(J) = m_ArrayPedido(J + 1)
                    m_ArrayEstado(J) = m_ArrayEstado(J + 1)
                Next
                m_Linhas = m_Linhas - 1
                ReDim Preserve m_ArrayEstado(m_Linhas)
                ReDim Preserve m_ArrayPedido(m_Linhas)
                Exit For
            End If
        Next
    End Sub
    ''' <summary>
    ''' Iniciar must run first because it clears Unico, which would otherwise make InserirPedido
    ''' ignore the request. Unico is set only afterwards, to lock the list.
    ''' </summary>
    Public Sub PedidoUnico(ByVal Pedido As Integer, ByVal Estado As Integer)
        Iniciar()
        InserirPedido(Pedido, Estado)
        Unico = True
    End Sub

    ''' <summary>
    ''' Each statement sets NumPedido to itself, so no data changes; the affected-row count shows
    ''' whether the request meets the rules for the current TipoDocAss. A type not listed here
    ''' yields an empty string.
    ''' </summary>
    Private Function ComandoSQLValidar(ByVal Pedido As Integer, ByVal EntidadeID As Integer) As String
        Dim SQLCmd As String = ""
        Select Case TipoDocAss
            ' Invoice: either a non-warranty request in situation 1, state 1 or 2, owned by the
            ' entity; or a situation 2 request in state 1 or 2 whose supplier's client (linked
            ' through CodOutraEntidade) is the entity. ISNULL turns a missing link into 0.
            Case enumDocAssistencias.DocAssFactura
                SQLCmd = "UPDATE PedidoAssistencia" & _
                            " SET NumPedido = NumPedido " & _
                            " FROM PedidoAssistencia AS PA " & _
                            " LEFT JOIN Fornecedor As F ON PA.IdFornecedor = F.IdEntidade " & _
                            " LEFT JOIN Cliente AS E ON F.CodOutraEntidade = E.CodEntidade " & _
                            " WHERE NumPedido = " & Pedido & " AND (" & _
                            " ( SituacaoPedido = 1 AND GarantiaPedido = 0 " & _
                            " AND EstadoPedido IN (1,2) AND PA.IdEntidade = " & EntidadeID & " ) " & _
                            " OR ( SituacaoPedido = 2 AND EstadoPedido IN (1,2) " & _
                            " AND ISNULL(E.IdEntidade,0) = " & EntidadeID & " ) " & _
                            " )"
            ' Credit: a warranty request in situation 4 and state 1 or 2, owned by the entity
            ' either directly or through its supplier's linked client.
            Case enumDocAssistencias.DocAssCredito
                SQLCmd = "UPDATE PedidoAssistencia" & _
                            " SET NumPedido = NumPedido " & _
                            " FROM PedidoAssistencia AS PA " & _
                            " LEFT JOIN Fornecedor As F ON PA.IdFornecedor = F.IdEntidade " & _
                            " LEFT JOIN Cliente AS E ON F.CodOutraEntidade = E.CodEntidade " & _
                            " WHERE NumPedido = " & Pedido & _
                            " AND SituacaoPedido = 4 AND GarantiaPedido = 1 " & _
                            " AND EstadoPedido IN (1,2) AND " & _
                            " ( PA.IdEntidade = " & EntidadeID & _
                            " OR    ISNULL(E.IdEntidade,0) = " & EntidadeID & " )"
            ' Debit: a warranty request in situation 1 that is already in state 3, matched on
            ' supplier rather than on entity.
            Case enumDocAssistencias.DocAssDebito
                SQLCmd = "UPDATE PedidoAssistencia" & _
                            " SET NumPedido = NumPedido " & _
                            " WHERE NumPedido = " & Pedido & _
                            " AND SituacaoPedido = 1 AND GarantiaPedido = 1 " & _
                            " AND EstadoPedido = 3 AND IdFornecedor = " & EntidadeID & ""
            ' Entry and exit documents ignore EntidadeID and match any warranty request in
            ' situation 1 or 3 with state 1 or 2.
            Case enumDocAssistencias.DocAssEntrada, enumDocAssistencias.DocAssSaida
                SQLCmd = "UPDATE PedidoAssistencia" & _
                            " SET NumPedido = NumPedido " & _
                            " WHERE NumPedido = " & Pedido & _
                            " AND SituacaoPedido IN (1, 3) " & _
                            " AND GarantiaPedido = 1 " & _
                            " AND EstadoPedido IN ( 1,2) "
            ' Transport: state must be 2, with situation 1 under any warranty flag or situation 3
            ' with warranty, owned by the entity.
            Case enumDocAssistencias.DocAssTransporte
                SQLCmd = "UPDATE PedidoAssistencia" & _
                            " SET NumPedido = NumPedido " & _
                            " WHERE NumPedido = " & Pedido & _
                            " AND ( SituacaoPedido = 1 OR ( SituacaoPedido = 3 AND GarantiaPedido = 1) ) " & _
                            " AND EstadoPedido IN (2) AND " & _
                            " IdEntidade = " & EntidadeID & ""
        End Select
        Return (SQLCmd)
    End Function
    Private Function ComandoSQLFechar(ByVal Pedido As Integer, ByVal EntidadeID As Integer, ByVal DtOp As Date) As String
        Dim SQLCmd As String = ""
        Select Case TipoDocAss
            Case enumDocAssistencias.DocAssFactura
                SQLCmd = "UPDATE PedidoAssistencia" & _
                            " SET EstadoPedido = 3 , EncerradoUser = @User, EncerradoData = " & CVDataTextoSQL(DtOp) & _
                            " FROM PedidoAssistencia AS PA " & _
                            " LEFT JOIN Fornecedor As F ON PA.IdFornecedor = F.IdEntidade " & _
                            " LEFT JOIN Cliente AS E ON F.CodOutraEntidade = E.CodEntidade " & _
                            " WHERE NumPedido = " & Pedido & " AND (" & _
                            " ( SituacaoPedido = 1 AND GarantiaPedido = 0 " & _
                            " AND EstadoPedido IN (1,2,3) AND PA.IdEntidade = " & EntidadeID & " ) " & _
                            " OR ( SituacaoPedido = 2 AND EstadoPedido IN (1,2,3) " & _
                            " AND ISNULL(E.IdEntidade,0) = " & EntidadeID & " ) " & _
                            " )"
            ' Unlike credit validation, credit closing matches only the request's own IdEntidade,
            ' without the supplier-to-client join.
            Case enumDocAssistencias.DocAssCredito
                SQLCmd = "UPDATE PedidoAssistencia" & _
                            " SET EstadoPedido = 3 , EncerradoUser = @User, EncerradoData = " & CVDataTextoSQL(DtOp) & _
                            " WHERE NumPedido = " & Pedido & _
                            " AND SituacaoPedido = 4 AND GarantiaPedido = 1 " & _
                            " AND EstadoPedido IN (1,2,3) AND " & _
                            " IdEntidade = " & EntidadeID & ""
            Case enumDocAssistencias.DocAssTransporte
                SQLCmd = "UPDATE PedidoAssistencia" & _
                            " SET EstadoPedido = 3 , EncerradoUser = @User, EncerradoData = " & CVDataTextoSQL(DtOp) & _
                            " WHERE NumPedido = " & Pedido & _
                            " AND ( SituacaoPedido = 1 OR ( SituacaoPedido = 3 AND GarantiaPedido = 1) ) " & _
                            " AND EstadoPedido IN (2,3) AND " & _
                            " IdEntidade = " & EntidadeID & ""
            ' Debit closing accepts state 2 or 3, while debit validation requires state 3.
            Case enumDocAssistencias.DocAssDebito
                SQLCmd = "UPDATE PedidoAssistencia" & _
                            " SET EstadoPedido = 3 , EncerradoUser = @User, EncerradoData = " & CVDataTextoSQL(DtOp) & _
                            " WHERE NumPedido = " & Pedido & _
                            " AND SituacaoPedido = 1 AND GarantiaPedido = 1 " & _
                            " AND EstadoPedido IN (2,3) AND IdFornecedor = " & EntidadeID
            ' Entry and exit closing, like their validation, do not filter by entity.
            Case enumDocAssistencias.DocAssEntrada, enumDocAssistencias.DocAssSaida
                SQLCmd = "UPDATE PedidoAssistencia" & _
                            " SET EstadoPedido = 3 , EncerradoUser = @User, EncerradoData = " & CVDataTextoSQL(DtOp) & _
                            " WHERE NumPedido = " & Pedido & _
                            " AND SituacaoPedido IN (1, 3) " & _
                            " AND GarantiaPedido = 1 " & _
                            " AND EstadoPedido IN ( 1,2,3) "
        End Select
        Return (SQLCmd)
    End Function
    ''' <summary>
    ''' Returns True only when the check statement affected exactly one row. For example, an invoice
    ''' request already in state 3 matches no row, so Erro becomes True and the "does not exist or
    ''' invalid state" message is set. An SqlException returns False with its own message and leaves
    ''' Erro False; any other exception reaches the caller.
    ''' </summary>
    Public Function ValidarPedido(ByVal Pedido As Integer, ByVal EntidadeID As Integer) As Boolean
        Dim comm As SqlClient.SqlCommand
        Dim SQLCmd As String
        Dim RegAlt As Integer
        Dim bRes As Boolean = False

        Me.Erro = False
        Mensagem = ""
        SQLCmd = ComandoSQLValidar(Pedido, EntidadeID)

        ' The command joins m_Trans when SetConn supplied one, so the check runs inside the
        ' caller's transaction.
        comm = m_Conn.CreateCommand()
        With comm
            .Connection = m_Conn
            If (Not (m_Trans Is Nothing)) Then
                .Transaction = m_Trans
            End If
            .CommandText = SQLCmd
        End With
        Try
            RegAlt = comm.ExecuteNonQuery()
            bRes = True
        Catch SQLEx As SqlClient.SqlException
            RegAlt = -1
            bRes = False
            m_Message = SQLEx.Message
        End Try
        If bRes Then
            ' More than one affected row is treated the same as none.
            Me.Erro = (RegAlt <> 1)
            If Me.Erro Then
                m_Message = "PEDIDO Nº " & Pedido & " Não existe ou está num estado inválido para esta operação."
                bRes = False
            End If
        End If
        Return (bRes)
    End Function
    Public Function FecharPedido(ByVal Pedido As Integer, ByVal EntidadeID As Integer, ByVal DtOp As Date) As Boolean
        Dim comm As SqlClient.SqlCommand
        Dim SQLCmd As String
        Dim RegAlt As Integer
        Dim bRes As Boolean = False

        Me.Erro = False
        Mensagem = ""
        SQLCmd = ComandoSQLFechar(Pedido, EntidadeID, DtOp)

        comm = m_Conn.CreateCommand()
        With comm
            .Connection = m_Conn
            If (Not (m_Trans Is Nothing)) Then
                .Transaction = m_Trans
            End If
            .CommandText = SQLCmd
            .Parameters.Add(New SqlClient.SqlParameter("@User", m_User))
        End With
        Try
            RegAlt = comm.ExecuteNonQuery()
            bRes = True
        Catch SQLEx As SqlClient.SqlException
            RegAlt = -1
            bRes = False
            m_Message = SQLEx.Message
        End Try
        If bRes Then
            Me.Erro = (RegAlt <> 1)
            If Me.Erro Then
                m_Message = "PEDIDO Nº " & Pedido & " Não encerrado. Não existe ou estado inválido para esta operação."
                bRes = False
            End If
        End If
        Return (bRes)
    End Function

    ''' <summary>
    ''' Walks the list in insertion order. With bFechar, entries whose state is 1 are closed and all
    ''' others are only validated; without it, every entry is validated. The walk stops at the first
    ''' failure, leaving that request's Mensagem and Erro, and an empty list returns True. Requests
    ''' handled before a failure stay updated unless the caller rolls back the transaction given to
    ''' SetConn.
    ''' </summary>
    Public Function RegistarPedidos(ByVal bFechar As Boolean, ByVal EntidadeID As Integer, ByVal DtOp As Date) As Boolean
        Dim bRes As Boolean = True

        For I As Integer = 1 To m_Linhas
            If bFechar And m_ArrayEstado(I) = 1 Then
                bRes = FecharPedido(m_ArrayPedido(I), EntidadeID, DtOp)
            Else
                bRes = ValidarPedido(m_ArrayPedido(I), EntidadeID)
            End If
            If Not (bRes) Then Exit For
        Next
        Return (bRes)
    End Function

End Class
