Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports EVBEFEN.Cyraren.Rotinas.ModBase


''' <summary>
''' Keeps one supplier receiving session: the document found, the warehouse, the current product,
''' the open order ID and running counts. Calls depend on earlier ones: CriarTabelaEncomendas needs
''' m_Ficha.DocID from PesquisaDocumento, RegistarPedido needs the supplier and warehouse IDs from
''' PesquisaDocumento and PesquisaArmazem, and each product is checked with ValidaQtEncProduto
''' against the EncPDA table before InserirLinhaPedido writes it under m_PedidoID. FecharPedido or
''' AnularPedido ends the order. Every method opens and closes its own connection and reports
''' failure through its Boolean result and Message.
''' </summary>
Public Class clsCompra
    Dim sConnection As String
    ''' <summary>
    ''' Terminal code, written as CodPdaOP and appended to the EncPDA table name so each terminal
    ''' works on its own summary table.
    ''' </summary>
    Dim m_PDACod As String
    Dim m_Message As String
    Dim m_Status As Boolean
    ''' <summary>
    ''' Held by value as a Structure, so the Ficha getter hands out a copy; changes made on that
    ''' copy only stick once assigned back through the setter.
    ''' </summary>
    Dim m_Ficha As ssGuia
    ''' <summary>
    ''' Picks the entity table in CriarTabelaEncomendas and ValidaQtEncProduto and is written to
    ''' TipoEntOp; only the constructor assigns it.
    ''' </summary>
    Dim m_EntidadeTipo As Integer
    Dim m_Produto As ssProduto
    ''' <summary>
    ''' Copy of m_Produto taken after each successful line write, so LastInfoQt keeps showing the
    ''' last saved product while m_Produto is reused for the next lookup.
    ''' </summary>
    Dim m_LastProduto As ssProduto
    ''' <summary>
    ''' Number of distinct products written in this order; it also supplies the next NumLinOp, so it
    ''' grows only on inserts, not on updates of an existing line.
    ''' </summary>
    Dim m_Linhas As Integer
    Dim m_ArmazemID As Integer
    ''' <summary>
    ''' IdOp of the PdaOPMaster row opened by RegistarPedido; 0 means no order is open. Every
    ''' detail, info and delete statement is keyed by it.
    ''' </summary>
    Dim m_PedidoID As Integer
    ''' <summary>
    ''' Written as UserOp, ControloUser and Registo on the rows this class inserts.
    ''' </summary>
    Dim m_User As String
    ''' <summary>
    ''' Sum of the QtIndicada amounts of every saved line, repeat scans of the same product
    ''' included, rather than a sum of QtLinOP values.
    ''' </summary>
    Dim m_QtTotal As Decimal

    Public Sub New(ByVal sConnIni As String, ByVal PDA As String, ByVal CodigoUsr As String)
        sConnection = sConnIni
        m_Status = False
        m_PDACod = PDA
        m_EntidadeTipo = 2      'Fornecedor
        m_User = CodigoUsr
        ' Limpar puts the document in its cleared state, with Estado and Processado at -1, so
        ' Fechado and PodeProcessar are false until a document is found.
        Limpar()
    End Sub

    ''' <summary>
    ''' Resets the session in memory only; an order already opened by RegistarPedido stays in
    ''' PdaOPMaster unless FecharPedido or AnularPedido ran first.
    ''' </summary>
    Public Sub Limpar()
        m_Ficha.Clear()
        m_Produto.Limpar()
        m_LastProduto.Limpar()
        m_Linhas = 0
        m_QtTotal = 0
        m_ArmazemID = 0
        m_PedidoID = 0
    End Sub

    Public ReadOnly Property PedidoID() As Integer
        Get
            Return m_PedidoID
        End Get
    End Property

    Public ReadOnly Property Status() As Boolean
        Get
            Return m_Status
        End Get
    End Property

    Public ReadOnly Property Message() As String
        Get
            Return m_Message
        End Get
    End Property

    Public Property Ficha() As ssGuia
        Get
            Return m_Ficha
        End Get
        Set(ByVal value As ssGuia)
            m_Ficha = value
        End Set
    End Property

    ''' <summary>
    ''' Reads and writes the field inside m_Produto directly; setting it on the value returned by
    ''' Produto would change only a copy of the Structure.
    ''' </summary>
    Public Property QtIndicada() As Decimal
        Get
            Return m_Produto.QtIndicada
        End Get
        Set(ByVal value As Decimal)
            m_Produto.QtIndicada = value
        End Set
    End Property

    ''' <summary>
    ''' Returns a copy of the Structure, so to change the current product a caller assigns the whole
    ''' value back or uses QtIndicada.
    ''' </summary>
    Public Property Produto() As ssProduto
        Get
            Return m_Produto
        End Get
        Set(ByVal value As ssProduto)
            m_Produto = value
        End Set
    End Property

    Public Property LastProduto() As ssProduto
        Get
            Return m_LastProduto
        End Get
        Set(ByVal value As ssProduto)
            m_LastProduto = value
        End Set
    End Property

    ''' <summary>
    ''' Status text for the last saved product: line count, cumulative quantity and name. For
    ''' example, 3 lines and a last product with QtCarga 5 and QtIndicada 2.5 give "03-&gt;7.50 - "
    ''' followed by the name, using the separators of the current culture.
    ''' </summary>
    Public ReadOnly Property LastInfoQt() As String
        Get
            Return m_Linhas.ToString("00") & "->" & m_LastProduto.QtTotal().ToString("#,##0.00") & " - " & m_LastProduto.Designacao
        End Get
    End Property

    Public ReadOnly Property Linhas() As Integer
        Get
            Return m_Linhas
        End Get
    End Property

    Public ReadOnly Property QtTotal() As Decimal
        Get
            Return m_QtTotal
        End Get
    End Property

    ''' <summary>
    ''' Loads the document with type code CodDocumento and number NumeroDoc into m_Ficha, together
    ''' with its supplier and reference warehouse. Only the first row is read. When no row matches
    ''' it returns False with "Documento não existe", and m_Ficha keeps its previous values.
    ''' </summary>
    Public Function PesquisaDocumento(ByVal CodDocumento As String, ByVal NumeroDoc As Integer) As Boolean
        Dim SqlConn As New SqlConnection(sConnection)
        Dim SQLcmd As SqlCommand
        Dim mSQLstr As String
        Dim status As Boolean = True

        Try
            SqlConn.Open()
        Catch ex As SqlException
            m_Message = "ABRIR LIGAÇAO:" & ex.Message
            Return False
        End Try

        mSQLstr = ""
        ' Operacao packs the stock flags into one number: MovStockDoc times (TipoMovDoc times 10
        ' plus TipoStockDoc). For example MovStockDoc 1, TipoMovDoc 1 and TipoStockDoc 2 give 12,
        ' the value ssGuia.Encomenda tests for. A document type with MovStockDoc 0 always yields
        ' 0.
        mSQLstr = "SELECT D.IdDocumento, E.IdEntidade, E.CodEntidade, E.NomeEntidade,  D.TxtNumDocumento, D.DataEmiDocumento, A.CodArmazem, " & _
                " D.TipoDestDocumento, D.Facturado, D.JaProcDoc, " & _
                " ( T.MovStockDoc * (T.TipoMovDoc * 10 + T.TipoStockDoc ) ) AS Operacao  " & _
                " FROM TipoDocumento As T " & _
                " INNER JOIN Documento AS D ON T.IdTipoDoc = D.IdTipoDoc " & _
                " INNER JOIN Fornecedor AS E ON D.IdEntidade = E.IdEntidade " & _
                " LEFT JOIN Armazem AS A ON D.IdArmazemRef = A.IdArmazem " & _
                " WHERE T.CodTipoDoc = " & CVTextoSQL(CodDocumento) & " AND NumDocumento = " & NumeroDoc

        SQLcmd = New SqlCommand(mSQLstr, SqlConn)
        Dim Edr As SqlDataReader = Nothing

        Try
            Edr = SQLcmd.ExecuteReader()
        Catch ex As SqlException
            status = False
            m_Message = "Pesquisa de Entidade:" & ex.Message
        End Try

        If status Then
            Try
                If Edr.Read Then
                    m_Ficha.DocID = CInt(Edr.GetValue(Edr.GetOrdinal("IdDocumento")))
                    m_Ficha.EntidadeID = CInt(Edr.GetValue(Edr.GetOrdinal("IdEntidade")))
                    m_Ficha.Nome = CStr(Edr.GetValue(Edr.GetOrdinal("NomeEntidade")))
                    m_Ficha.Codigo = CStr(Edr.GetValue(Edr.GetOrdinal("CodEntidade")))
                    ' Estado holds Facturado and Processado holds JaProcDoc. CriarTabelaEncomendas
                    ' only summarises lines when Facturado is 1 and JaProcDoc is below 2, and
                    ' Fechado and PodeProcessar test these same two fields.
                    m_Ficha.Estado = CInt(Edr.GetValue(Edr.GetOrdinal("Facturado")))
                    m_Ficha.Processado = CInt(Edr.GetValue(Edr.GetOrdinal("JaProcDoc")))
                    m_Ficha.TipoDoc = CInt(Edr.GetValue(Edr.GetOrdinal("Operacao")))
                    m_Ficha.Armazem = Edr.GetValue(Edr.GetOrdinal("CodArmazem")).ToString
                    m_Ficha.Data = CStr(Edr.GetValue(Edr.GetOrdinal("DataEmiDocumento")))
                    m_Ficha.DocTexto = CStr(Edr.GetValue(Edr.GetOrdinal("TxtNumDocumento")))
                    ' Numero comes from the argument, not the row. The address fields are blanked
                    ' because the query does not read them.
                    m_Ficha.Numero = NumeroDoc.ToString
                    m_Ficha.Localidade = ""
                    m_Ficha.Morada = ""
                    m_Ficha.NIF = ""
                Else
                    status = False
                    m_Message = "Documento não existe"
                End If
                Edr.Close()
            Catch ex As DataException
                status = False
                m_Message = ex.Message
            End Try
        End If

        SqlConn.Close()
        Return status
    End Function

    ''' <summary>
    ''' Finds the warehouse by code and keeps only its IdArmazem, which RegistarPedido uses. When no
    ''' warehouse matches, m_ArmazemID keeps its earlier value and the result is False.
    ''' </summary>
    Public Function PesquisaArmazem(ByVal Codigo As String) As Boolean
        Dim SqlConn As New SqlConnection(sConnection)
        Dim SQLcmd As SqlCommand
        Dim mSQLstr As String
        Dim status As Boolean = True

        Try
            SqlConn.Open()
        Catch ex As SqlException
            m_Message = ex.Message
            Return False
        End Try

        mSQLstr = "SELECT *  FROM  Armazem  WHERE CodArmazem  =  " & CVTextoSQL(Codigo)
        SQLcmd = New SqlCommand(mSQLstr, SqlConn)
        Dim Edr As SqlDataReader = Nothing

        Try
            Edr = SQLcmd.ExecuteReader()
        Catch ex As SqlException
            status = False
            m_Message = ex.Message
        End Try

        If status Then
            Try
                If Edr.Read Then
                    m_ArmazemID = CInt(Edr.GetValue(Edr.GetOrdinal("IdArmazem")))
                Else
                    status = False
                    m_Message = "Armazem não existe"
                End If
                Edr.Close()
            Catch ex As DataException
                status = False
                m_Message = ex.Message
            End Try
        End If

        SqlConn.Close()
        Return status
    End Function

    ''' <summary>
    ''' Loads a product into m_Produto by reference when bCodigo is True, or by barcode otherwise. A
    ''' barcode that matches nothing is retried once as a reference, so a scan of either kind works.
    ''' The retry opens its own connection while this one is still open, and its result and message
    ''' become this call's result.
    ''' </summary>
    Public Function PesquisaProduto(ByVal Codigo As String, ByVal bCodigo As Boolean) As Boolean
        Dim SqlConn As New SqlConnection(sConnection)
        Dim SQLcmd As SqlCommand
        Dim mSQLstr As String
        Dim status As Boolean = True

        Try
            SqlConn.Open()
        Catch ex As SqlException
            m_Message = ex.Message
            Return False
        End Try

        mSQLstr = ""
        If bCodigo Then
            mSQLstr = "SELECT IdProduto, RefProduto, DescProduto, CodBarraProduto " & _
                " FROM  Produto  WHERE RefProduto =  " & CVTextoSQL(Codigo)
        Else
            ' The length check stops products with an empty barcode from matching an empty scan;
            ' such input falls through to the reference lookup.
            mSQLstr = "SELECT IdProduto, RefProduto, DescProduto, CodBarraProduto " & _
                " FROM  Produto  WHERE CodBarraProduto =  " & CVTextoSQL(Codigo) & " AND Len(CodBarraProduto) > 0 "
        End If

        SQLcmd = New SqlCommand(mSQLstr, SqlConn)
        Dim Edr As SqlDataReader = Nothing

        Try
            Edr = SQLcmd.ExecuteReader()
        Catch ex As SqlException
            status = False
            m_Message = ex.Message
        End Try

        If status Then
            Try
                If Edr.Read Then
                    m_Produto.ID = CInt(Edr.GetValue(Edr.GetOrdinal("IdProduto")))
                    m_Produto.Codigo = CStr(Edr.GetValue(Edr.GetOrdinal("RefProduto")))
                    m_Produto.Designacao = CStr(Edr.GetValue(Edr.GetOrdinal("DescProduto")))
                    m_Produto.CodBarras = Edr.GetValue(Edr.GetOrdinal("CodBarraProduto")).ToString
                    ' Order quantities are zeroed so figures from the previous product never carry
                    ' over; ValidaQtEncProduto fills them in afterwards. QtIndicada and
                    ' QtEncClientes are left as they were.
                    m_Produto.QtEnc = 0
                    m_Produto.QtCarga = 0
                Else
                    If Not bCodigo Then
                        status = PesquisaProduto(Codigo, True)
                    Else
                        status = False
                        m_Message = "Produto não existe"
                    End If
                End If
                Edr.Close()
            Catch ex As DataException
                status = False
                m_Message = ex.Message
            End Try
        End If

        SqlConn.Close()
        Return status
    End Function

    ''' <summary>
    ''' Opens a new order header for the current supplier and warehouse and stores its IdOp in
    ''' m_PedidoID. The insert and the ID read share one transaction, which is committed only if
    ''' both succeed and rolled back otherwise.
    ''' </summary>
    Public Function RegistarPedido() As Boolean
        Dim status As Boolean = True
        Dim mSQLstr As String = ""

        Dim SqlConn As New SqlConnection(sConnection)

        Try
            SqlConn.Open()
        Catch ex As SqlException
            m_Message = ex.Message
            Return False
        End Try

        ' Cleared first so that a failed call leaves no ID from an earlier order.
        m_PedidoID = 0

        Dim trans As SqlTransaction = SqlConn.BeginTransaction          'Inicio Transaction

        ' StatusOp starts at -1, and FecharPedido later sets it to 0. The date columns get
        ' yyyy-mm-dd (style 120 cut to 10 characters), and HoraOp gets hh:mi (style 108 cut to 5).
        mSQLstr = "INSERT INTO PdaOPMaster ( CodPdaOP, StatusOp, TipoOp, TipoEntOp, IdEntidade, IdArmazem, " & _
            "UserOp, DataOp, HoraOp,  " & _
                "ControloUser, Registo, ControloData ) " & _
                " VALUES ( " & CVTextoSQL(m_PDACod) & ", -1, 1 , " & m_EntidadeTipo & ", " & m_Ficha.EntidadeID & ", " & m_ArmazemID & ", " & _
                CVTextoSQL(m_User) & ", CONVERT(nvarchar(10),GetDate(),120) , CONVERT(nvarchar(5),GetDate(),108) , " & _
                CVTextoSQL(m_User) & ", CONVERT(nvarchar(10),GetDate(),120) , CONVERT(nvarchar(10),GetDate(),120) ) "

        Dim cmd As SqlCommand = SqlConn.CreateCommand
        With cmd
            .Connection = SqlConn
            .Transaction = trans
            .CommandText = mSQLstr
        End With

        Try
            cmd.ExecuteNonQuery()
        Catch ex As SqlException
            status = False
            m_Message = ex.Message
        End Try

        If status Then
            'Obter Nº Pedido
            Dim Resp As SqlDataReader = Nothing
            Dim mMaximo As Integer
            ' The new ID is taken as the highest IdOp of this terminal, read on the same connection
            ' and transaction as the insert, so the uncommitted row is visible to the read.
            cmd.CommandText = "SELECT MAX(IdOp) As Maximo FROM PdaOPMaster WHERE CodPdaOP = " & CVTextoSQL(m_PDACod)
            Try
                Resp = cmd.ExecuteReader()
            Catch ex As SqlException
                status = False
                m_Message = ex.Message
            End Try

            If status Then
                Try
                    If Resp.Read Then
                        mMaximo = CInt(Resp.GetValue(Resp.GetOrdinal("Maximo")))
                        m_PedidoID = mMaximo
                    Else
                        status = False
                        m_Message = "Falha ao obter o Nº do Pedido"
                    End If
                    Resp.Close()
                Catch ex As Exception
                    status = False
                    m_Message = ex.Message
                End Try
            End If
        End If

        If status Then
            trans.Commit()
        Else
            Try
                trans.Rollback()
            Catch ex As SqlException
                status = False
                m_Message = ex.Message
            End Try
        End If

        SqlConn.Close()

        Return status
    End Function

    ''' <summary>
    ''' Writes the current product's cumulative quantity QtTotal (QtCarga plus QtIndicada) as an
    ''' order line, then stores the same figure in this terminal's EncPDA table. Example: with
    ''' QtCarga 5 and QtIndicada 3, both the line and EncPDA get 8, and m_QtTotal grows by 3.
    ''' m_Linhas stays the same because the product was already registered. Needs m_PedidoID from
    ''' RegistarPedido and QtCarga from ValidaQtEncProduto.
    ''' </summary>
    Public Function InserirLinhaPedido() As Boolean
        Dim SqlConn As New SqlConnection(sConnection)
        Dim mSQLstr As String
        Dim status As Boolean = True

        Try
            SqlConn.Open()
        Catch ex As SqlException
            m_Message = ex.Message
            Return False
        End Try

        mSQLstr = ""
        ' JaRegistado means QtCarga is above 0, which only happens after an earlier call here
        ' wrote to EncPDA. In that case the existing line is overwritten rather than duplicated; a
        ' first line is numbered m_Linhas + 1.
        If m_Produto.JaRegistado Then
            mSQLstr = "UPDATE PdaOpDetail SET QtLinOP = " & ConverteNumeroSQL(m_Produto.QtTotal.ToString) & " WHERE IdProduto = " & m_Produto.ID & " AND IdOp = " & m_PedidoID
        Else
            mSQLstr = "INSERT INTO PdaOpDetail ( IdOp, NumLinOp, IdProduto, QtLinOP, ControloUser, Registo, ControloData )" & _
                "VALUES ( " & m_PedidoID & ", " & m_Linhas + 1 & ", " & m_Produto.ID & ", " & _
                ConverteNumeroSQL(m_Produto.QtTotal.ToString) & ", " & _
                CVTextoSQL(m_User) & ", CONVERT(nvarchar(10),GetDate(),120) , CONVERT(nvarchar(10),GetDate(),120)  )"
        End If

        Try
            Dim cmd As SqlCommand = SqlConn.CreateCommand
            With cmd
                .Connection = SqlConn
                .CommandText = mSQLstr
                .ExecuteNonQuery()
            End With

            'Diminui encomenda no fornecedor
            mSQLstr = "UPDATE EncPDA" & m_PDACod & " SET QtCarga = " & ConverteNumeroSQL(m_Produto.QtTotal.ToString) & " WHERE Idproduto = " & m_Produto.ID
            ' Keeps QtCarga in EncPDA equal to the line's quantity, so the next ValidaQtEncProduto
            ' for this product reads the amount already received and JaRegistado becomes true.
            With cmd
                .CommandText = mSQLstr
                .ExecuteNonQuery()
            End With

            m_Message = "Operação realizada com sucesso."
            status = True
            ' Structure assignment copies the values, so later lookups into m_Produto leave
            ' LastProduto unchanged.
            m_LastProduto = m_Produto
            If Not m_Produto.JaRegistado Then m_Linhas += 1
            m_QtTotal += m_Produto.QtIndicada       'Montante Carga Indicada ate ao momento

        Catch ex As SqlException
            status = False
            m_Message = ex.Message
        End Try

        SqlConn.Close()
        Return status
    End Function

    ''' <summary>
    ''' Deletes the current order's lines and then its header in one transaction, so either both go
    ''' or neither does. m_PedidoID, m_Linhas and m_QtTotal are left as they were (Limpar resets
    ''' them), and QtCarga figures already written to EncPDA are not touched.
    ''' </summary>
    Public Function AnularPedido() As Boolean
        Dim SqlConn As New SqlConnection(sConnection)
        Dim mSQLstr As String
        Dim status As Boolean = True

        Try
            SqlConn.Open()
        Catch ex As SqlException
            m_Message = ex.Message
            Return False
        End Try

        mSQLstr = ""
        Dim cmd As SqlCommand = Nothing

        ' Lines are deleted before the header. Both commands share this transaction, so a failure
        ' in either rolls back both deletes.
        Dim trans As SqlTransaction = SqlConn.BeginTransaction      'Inicio Transaction

        Try
            mSQLstr = "DELETE FROM PdaOpDetail  WHERE IdOp = " & m_PedidoID
            cmd = SqlConn.CreateCommand
            With cmd
                .Connection = SqlConn
                .CommandText = mSQLstr
                .Transaction = trans
                .ExecuteNonQuery()
            End With
            status = True
        Catch ex As SqlException
            status = False
            m_Message = ex.Message
        End Try

        If status Then
            Try
                mSQLstr = "DELETE FROM PdaOpMaster  WHERE IdOp = " & m_PedidoID
                With cmd
                    .Connection = SqlConn
                    .CommandText = mSQLstr
                    .Transaction = trans
                    .ExecuteNonQuery()
                End With
                status = True
            Catch ex As SqlException
                status = False
                m_Message = "Anular Pedido:" & ex.Message
            End Try
        End If

        If status Then
            trans.Commit()
        Else
            trans.Rollback()
        End If

        SqlConn.Close()
        Return status
    End Function

    ''' <summary>
    ''' Closes the order. It writes four PdaOpInfo key/value rows: DOCID with the supplier document
    ''' ID, DOC with CodGuia, OBS with Notas and REF with RefExterna. It then updates the
    ''' PdaOPMaster row with StatusOp 0, the print options and blank load fields. All five
    ''' statements share one transaction, committed only if every one succeeds.
    ''' </summary>
    Public Function FecharPedido(ByVal RefExterna As String, ByVal Notas As String, _
        ByVal ImpDoc As Boolean, ByVal ImpGuia As Boolean, ByVal ImpEtiq As Boolean, ByVal CodGuia As String) As Boolean
        Dim status As Boolean = True
        Dim mSQLstr As String = ""
        Dim Dados As String = ""

        Dim SqlConn As New SqlConnection(sConnection)
        Try
            SqlConn.Open()
        Catch ex As SqlException
            m_Message = ex.Message
            Return False
        End Try

        'Opções de Impressão
        Dados += IIf(ImpDoc, "1", "0").ToString
        Dados += IIf(ImpGuia, "1", "0").ToString
        Dados += IIf(ImpEtiq, "1", "0").ToString
        ' The print options become a 20-character flag string: one digit each for document, guide
        ' and labels, in that order, padded with zeros. For example ImpDoc True, ImpGuia False and
        ' ImpEtiq True give "101" followed by seventeen zeros.
        Dados = Mid(Dados & "00000000000000000000000", 1, 20)

        Dim cmd As SqlCommand = SqlConn.CreateCommand
        Dim trans As SqlTransaction = SqlConn.BeginTransaction

        Try
            mSQLstr = "INSERT INTO PdaOpInfo ( IdOp, KeyOp, ValueOp )"
            mSQLstr += " VALUES ( " & m_PedidoID & ", " & "'DOCID', " & CVTextoSQL(Me.Ficha.DocID.ToString) & ")"
            With cmd
                .Connection = SqlConn
                .Transaction = trans
                .CommandText = mSQLstr
                .ExecuteNonQuery()
            End With
            status = True
        Catch ex As SqlException
            status = False
            m_Message = "Documento:" & ex.Message
            ' Any failed insert jumps to Fim with status False, skipping the remaining statements
            ' so the rollback undoes the rows already inserted.
            GoTo Fim
        End Try

        Try
            mSQLstr = "INSERT INTO PdaOpInfo ( IdOp, KeyOp, ValueOp )"
            mSQLstr += " VALUES ( " & m_PedidoID & ", " & "'DOC', " & CVTextoSQL(CodGuia) & ")"
            With cmd
                .Connection = SqlConn
                .Transaction = trans
                .CommandText = mSQLstr
                .ExecuteNonQuery()
            End With
            status = True
        Catch ex As SqlException
            status = False
            m_Message = "Guia:" & ex.Message
            GoTo Fim
        End Try

        Try
            mSQLstr = "INSERT INTO PdaOpInfo ( IdOp, KeyOp, ValueOp )"
            mSQLstr += " VALUES ( " & m_PedidoID & ", " & "'OBS', " & CVTextoSQL(Notas) & ")"
            With cmd
                .Connection = SqlConn
                .Transaction = trans
                .CommandText = mSQLstr
                .ExecuteNonQuery()
            End With
            status = True
        Catch ex As SqlException
            status = False
            m_Message = "Notas:" & ex.Message
            GoTo Fim
        End Try

        Try
            mSQLstr = "INSERT INTO PdaOpInfo ( IdOp, KeyOp, ValueOp )"
            mSQLstr += " VALUES ( " & m_PedidoID & ", " & "'REF', " & CVTextoSQL(RefExterna) & ")"
            With cmd
                .Connection = SqlConn
                .Transaction = trans
                .CommandText = mSQLstr
                .ExecuteNonQuery()
            End With
            status = True
        Catch ex As SqlException
            status = False
            m_Message = "Ref.Externa:" & ex.Message
            GoTo Fim
        End Try

        Try
            ' Reached only after all four info rows were inserted. It moves StatusOp from the -1
            ' set by RegistarPedido to 0 and stores the option string built above.
            mSQLstr = "UPDATE PdaOpMaster" & _
            " SET StatusOp = 0 " & _
            ", DtCargaOp = " & CVTextoSQL("") & _
            ", HrCargaOp = " & CVTextoLeftSQL("", 5) & _
            ", OpcoesOp = " & CVTextoLeftSQL(Dados, 20) & _
            ", NVolumesOp = 0 " & _
            ", ExpedicaoOp = " & CVTextoLeftSQL("", 50) & _
            ", TipoOp = 1 " & _
            " WHERE IdOp = " & m_PedidoID
            With cmd
                .Connection = SqlConn
                .Transaction = trans
                .CommandText = mSQLstr
                .ExecuteNonQuery()
            End With
            status = True
        Catch ex As SqlException
            status = False
            m_Message = "Actualizar Pedido:" & ex.Message
        End Try

' Single exit for success and every failure, so each path ends with a commit or a rollback before
' the connection closes.
Fim:
        If status Then
            trans.Commit()
        Else
            trans.Rollback()
        End If

        SqlConn.Close()
        Return status
    End Function

    ''' <summary>
    ''' Builds this terminal's EncPDA table, with one row per product of the current document
    ''' holding what is still to be received. It must run after PesquisaDocumento sets m_Ficha.DocID
    ''' and before ValidaQtEncProduto reads the table. The table is dropped first so each document
    ''' starts from a fresh summary; the drop's error is ignored because the table may not exist
    ''' yet.
    ''' </summary>
    Public Function CriarTabelaEncomendas() As Boolean
        Dim status As Boolean = True
        Dim mSQLstr As String = ""
        Dim mTabela As String

        Dim SqlConn As New SqlConnection(sConnection)
        Try
            SqlConn.Open()
        Catch ex As SqlException
            m_Message = ex.Message
            Return False
        End Try

        ' With m_EntidadeTipo set to 2 in the constructor, this picks Fornecedor; only a value of
        ' 1 would join against Cliente.
        mTabela = IIf(m_EntidadeTipo = 1, "Cliente", "Fornecedor").ToString
        mSQLstr = ""

        Dim cmd As SqlCommand = SqlConn.CreateCommand
        Try
            mSQLstr = "DROP TABLE EncPDA" & m_PDACod
            With cmd
                .Connection = SqlConn
                .CommandText = mSQLstr
                .ExecuteNonQuery()
            End With
        Catch ex As SqlException
            'Não existe
        End Try

        'Criar tabela resumo por produtos em encomenda
        mSQLstr = "SELECT  E.IdEntidade,  L.IdProduto," & _
                " SUM(ISNULL(L.QuantLinhaDoc,0) - ISNULL(L.QuantGastaLinhaDoc,0)) As QTEnc," & _
                " SUM(ISNULL(L.QuantLinhaDoc,0)-ISNULL(L.QuantLinhaDoc,0)) AS QtCarga,  " & _
                " MAX(P.AcQtEncCliProduto) as QtEncClientes " & _
                " INTO EncPDA" & m_PDACod & " FROM Documento AS D " & _
                " INNER JOIN " & mTabela & " AS E ON D.IdEntidade = E.IdEntidade " & _
                " INNER JOIN LinhaDocumento AS L ON D.IdDocumento = L.IdDocumento " & _
                " INNER JOIN Produto AS P ON L.IdProduto = P.IdProduto " & _
                " WHERE D.Facturado = 1 And D.JaProcDoc < 2 And L.ProcLinhaDoc < 2 " & _
                " AND D.IdDocumento = " & m_Ficha.DocID & " GROUP BY E.IdEntidade, L.IdProduto  "

        ' SELECT INTO creates the table from the query. QTEnc sums ordered minus used per product,
        ' and QtCarga starts at 0 because each quantity is subtracted from itself. Example: lines
        ' of 10 with 4 used and of 6 with none used give QTEnc 12 and QtCarga 0. Only lines of
        ' this document count, and only when Facturado is 1 and both JaProcDoc and ProcLinhaDoc
        ' are below 2. An empty result still creates an empty table.
        Try
            With cmd
                .Connection = SqlConn
                .CommandText = mSQLstr
                .ExecuteNonQuery()
            End With
        Catch ex As SqlException
            status = False
            m_Message = "Resumo:" & ex.Message
        End Try

        SqlConn.Close()
        Return status
    End Function

    ''' <summary>
    ''' Looks the product up by barcode or reference, then loads its ordered and received figures
    ''' from EncPDA into m_Produto. It returns False when the product does not exist or has no row
    ''' in this document's summary, so a product outside the order gives False.
    ''' </summary>
    Public Function ValidaQtEncProduto(ByVal Codigo As String) As Boolean
        Dim mSQLstr As String
        Dim status As Boolean
        Dim mTabela As String

        Dim SqlConn As New SqlConnection(sConnection)
        Try
            SqlConn.Open()
        Catch ex As SqlException
            m_Message = ex.Message
            Return False
        End Try


        mTabela = IIf(m_EntidadeTipo = 1, "Cliente", "Fornecedor").ToString
        mSQLstr = ""
        ' PesquisaProduto opens its own connection and refills m_Produto, zeroing QtEnc and
        ' QtCarga before the summary row is read.
        status = PesquisaProduto(Codigo, False)

        If status Then
            mSQLstr = "SELECT  QTEnc, QtCarga, QtEncClientes  FROM EncPDA" & m_PDACod & " WHERE IdProduto  = " & m_Produto.ID

            Dim SQLcmd As SqlCommand = New SqlCommand(mSQLstr, SqlConn)
            Dim Edr As SqlDataReader = Nothing

            Try
                Edr = SQLcmd.ExecuteReader()
            Catch ex As SqlException
                status = False
                m_Message = ex.Message
            End Try

            If status Then
                Try
                    If Edr.Read Then
                        ' If a value cannot be converted, QtEnc and QtCarga fall back to 0 and the
                        ' call still returns True. A NULL QtEncClientes reads as 0.
                        Try
                            m_Produto.QtEnc = CDec(Edr.GetValue(Edr.GetOrdinal("QtEnc")))
                            m_Produto.QtCarga = CDec(Edr.GetValue(Edr.GetOrdinal("QtCarga")))
                            If Edr.IsDBNull(Edr.GetOrdinal("QtEncClientes")) Then
                                m_Produto.QtEncClientes = 0
                            Else
                                m_Produto.QtEncClientes = CDec(Edr.GetValue(Edr.GetOrdinal("QtEncClientes")))
                            End If
                        Catch ex As Exception
                            m_Produto.QtEnc = 0
                            m_Produto.QtCarga = 0
                        End Try
                    Else
                        status = False
                        m_Message = "Produto Sem encomendas no fornecedor"
                    End If
                    Edr.Close()
                Catch ex As DataException
                    status = False
                    m_Message = "Validar Qt:" & ex.Message
                End Try
            End If
        End If

        SqlConn.Close()
        Return status
    End Function

    ''' <summary>
    ''' Header data of the supplier document loaded by PesquisaDocumento.
    ''' </summary>
    Public Structure ssGuia
        Dim DocID As Integer
        Dim DocTexto As String
        Dim Codigo As String
        Dim Nome As String
        Dim Morada As String
        Dim Localidade As String
        Dim Cpostal As String
        Dim NIF As String
        Dim Numero As String
        Dim Estado As Integer
        Dim EntidadeID As Integer
        Dim Processado As Integer
        Dim Data As String
        Dim TipoDoc As Integer
        Dim Armazem As String


        ''' <summary>
        ''' Estado and Processado are set to -1 rather than 0, so neither Fechado nor PodeProcessar
        ''' holds for a cleared document. DocTexto, Codigo and Armazem are left unchanged.
        ''' </summary>
        Public Sub Clear()
            DocID = 0
            Nome = ""
            Morada = ""
            Localidade = ""
            Cpostal = ""
            NIF = ""
            Numero = "0"
            Estado = -1
            EntidadeID = 0
            Data = ""
            TipoDoc = 0
            Processado = -1
        End Sub

        Public Function Fechado() As Boolean
            Return (Estado = 1)
        End Function

        ''' <summary>
        ''' Accepts JaProcDoc values 0 and 1, which the summary query's JaProcDoc below 2 condition
        ''' also keeps.
        ''' </summary>
        Public Function PodeProcessar() As Boolean
            Return (Processado = 1 Or Processado = 0)
        End Function

        Public Function Encomenda() As Boolean
            Return TipoDoc = 12
        End Function
    End Structure

    ''' <summary>
    ''' The product being received. QtEnc is the outstanding ordered quantity from EncPDA, QtCarga
    ''' is what this order has already recorded, and QtIndicada is the amount just entered.
    ''' </summary>
    Public Structure ssProduto
        Dim ID As Integer
        Dim Codigo As String
        Dim Designacao As String
        Dim CodBarras As String
        Dim QtEnc As Decimal
        Dim QtCarga As Decimal
        Dim QtIndicada As Decimal
        Dim QtEncClientes As Decimal

        Public Function JaRegistado() As Boolean
            Return QtCarga > 0
        End Function
        ''' <summary>
        ''' Quantity still open; for example QtEnc 12 and QtCarga 8 leave 4.
        ''' </summary>
        Public Function QtLivre() As Decimal
            Return QtEnc - QtCarga
        End Function
        ''' <summary>
        ''' Cumulative figure written to QtLinOP and EncPDA; with QtCarga 8 and QtIndicada 2 it is
        ''' 10.
        ''' </summary>
        Public Function QtTotal() As Decimal
            Return QtCarga + QtIndicada
        End Function

        Public Sub Limpar()
            ID = 0
            Codigo = ""
            Designacao = ""
            CodBarras = ""
            QtEnc = 0
            QtCarga = 0
            QtIndicada = 0
            QtEncClientes = 0
        End Sub
    End Structure


End Class
