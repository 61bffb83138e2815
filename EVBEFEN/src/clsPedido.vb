Imports EVBEFEN.Cyraren.Rotinas.ModBase
Imports System.Data.SqlClient

''' <summary>
''' Holds one repair request being built on the handheld: customer, product, consumer and request
''' data kept in value-type structures, plus the outcome of the last database call. PesquisaEntidade
''' and PesquisaProduto fill the customer and product from SQL Server, and the property wrappers let
''' the screen fill the remaining fields. RegistarPedido then writes the request and a print-job row
''' in one transaction and numbers the request. Each database method opens and closes its own
''' connection and reports through Sucesso and Message. Limpar resets the data between requests, but
''' LastPedido is kept.
''' </summary>
Public Class clsPedido


    ''' <summary>
    ''' Connection string given to the constructor; every database method opens a fresh
    ''' SqlConnection from it and closes it before returning.
    ''' </summary>
    Private sConnection As String

    ''' <summary>
    ''' Error text from the most recent failing call; the lookups and RegistarPedido only write it
    ''' on failure, so a successful call leaves the previous message in place.
    ''' </summary>
    Private m_Message As String
    Private m_User As String
    ''' <summary>
    ''' Device code, written as CodPdaOP in the print-job row so the job is tied to this handheld.
    ''' </summary>
    Private m_CodPda As String
    Private m_Cliente As ssCliente
    Private m_Produto As ssProduto
    Private m_Dados As ssPedido
    ''' <summary>
    ''' Number of the last committed request; only RegistarPedido sets it, after Commit, and Limpar
    ''' leaves it untouched.
    ''' </summary>
    Private m_UltimoPedido As Integer
    ''' <summary>
    ''' Outcome of the last lookup or registration; GetReparador does not update it.
    ''' </summary>
    Private m_Sucesso As Boolean
    Private m_Consumidor As ssConsumidor


    ''' <summary>
    ''' Limpar is called so every string field in the structures starts as "" rather than Nothing
    ''' before any lookup or insert reads it.
    ''' </summary>
    Public Sub New(ByVal sConnIni As String, ByVal CodigoPDA As String, ByVal CodigoUsr As String)
        sConnection = sConnIni
        m_User = CodigoUsr
        m_CodPda = CodigoPDA
        m_UltimoPedido = 0
        Limpar()
    End Sub

    ''' <summary>
    ''' Always returns True; only the product part is reset, leaving customer, consumer and request
    ''' data in place.
    ''' </summary>
    Public Function ClearProduto() As Boolean

        m_Produto.Clear()
        Return True

    End Function

    ''' <summary>
    ''' Resets message, product, customer, request and consumer data but not LastPedido or Sucesso;
    ''' it has no Return statement, so callers receive the Boolean default False.
    ''' </summary>
    Public Function Limpar() As Boolean

        m_Message = ""
        m_Produto.Clear()
        m_Cliente.Clear()
        m_Dados.Clear()
        m_Consumidor.Clear()

    End Function

    Public ReadOnly Property Sucesso() As Boolean
        Get
            Return m_Sucesso
        End Get
    End Property

    Public ReadOnly Property Message() As String
        Get
            Return m_Message
        End Get
    End Property

    Public ReadOnly Property LastPedido() As Integer
        Get
            Return m_UltimoPedido
        End Get
    End Property


    ''' <summary>
    ''' Pads the number to eight digits, e.g. 42 becomes "Últ.Pedido: 00000042"; "..." is shown
    ''' until a request has been committed.
    ''' </summary>
    Public ReadOnly Property InfoLastPedido() As String
        Get
            If m_UltimoPedido <= 0 Then
                Return "..."
            Else
                Return "Últ.Pedido: " & m_UltimoPedido.ToString("00000000")
            End If
        End Get
    End Property

#Region "Propriedades"

    ''' <summary>
    ''' ssCliente is a Structure, so Get hands back a copy; to change a field, change a copy and
    ''' assign the whole structure back.
    ''' </summary>
    Public Property Cliente() As ssCliente
        Get
            Return m_Cliente
        End Get
        Set(ByVal value As ssCliente)
            m_Cliente = value
        End Set
    End Property

    Public Property Produto() As ssProduto
        Get
            Return m_Produto
        End Get
        Set(ByVal value As ssProduto)
            m_Produto = value
        End Set
    End Property

    ''' <summary>
    ''' Read-only; the consumer block is replaced as a whole through InserirConsumidor, and its
    ''' fields feed the consumer columns of the insert.
    ''' </summary>
    Public ReadOnly Property Consumidor() As ssConsumidor
        Get
            Return m_Consumidor
        End Get
    End Property

    Public Sub InserirConsumidor(ByVal Dados As ssConsumidor)
        m_Consumidor = Dados
    End Sub


    Public Property Dados() As ssPedido
        Get
            Return m_Dados
        End Get
        Set(ByVal value As ssPedido)
            m_Dados = value
        End Set
    End Property


    ''' <summary>
    ''' Writes into the product structure, and RegistarPedido stores this text as DescProdutoPedido,
    ''' so an edited description overrides the one loaded by PesquisaProduto.
    ''' </summary>
    Public Property DesignacaoProduto() As String
        Get
            Return m_Produto.Designacao
        End Get
        Set(ByVal value As String)
            m_Produto.Designacao = value
        End Set
    End Property

    Public Property InfoAvaria() As String
        Get
            Return m_Dados.InfoAvaria
        End Get
        Set(ByVal value As String)
            m_Dados.InfoAvaria = value
        End Set
    End Property

    Public Property RefExterna() As String
        Get
            Return m_Dados.RefExterna
        End Get
        Set(ByVal value As String)
            m_Dados.RefExterna = value
        End Set
    End Property

    Public Property RefInterna() As String
        Get
            Return m_Dados.RefInterna
        End Get
        Set(ByVal value As String)
            m_Dados.RefInterna = value
        End Set
    End Property

    Public Property ReparadorNome() As String
        Get
            Return m_Dados.ReparadorNome
        End Get
        Set(ByVal value As String)
            m_Dados.ReparadorNome = value
        End Set
    End Property

    ''' <summary>
    ''' A zero or negative ID also blanks the name, so a name fetched by GetReparador for an earlier
    ''' repairer does not remain; the ID itself is inserted as IdFornecedor.
    ''' </summary>
    Public Property ReparadorID() As Integer
        Get
            Return m_Dados.ReparadorID
        End Get
        Set(ByVal value As Integer)
            m_Dados.ReparadorID = value
            If value <= 0 Then
                m_Dados.ReparadorNome = ""
            End If
        End Set
    End Property

    Public Property Estado() As Integer
        Get
            Return m_Dados.Estado
        End Get
        Set(ByVal value As Integer)
            m_Dados.Estado = value
        End Set
    End Property

    Public Property Solucao() As Integer
        Get
            Return m_Dados.Solucao
        End Get
        Set(ByVal value As Integer)
            m_Dados.Solucao = value
        End Set
    End Property

    Public Property DocCompra() As Boolean
        Get
            Return m_Dados.DocCompra
        End Get
        Set(ByVal value As Boolean)
            m_Dados.DocCompra = value
        End Set
    End Property

    ''' <summary>
    ''' Clear sets this to the current time; only the date part reaches the database, formatted
    ''' yyyy-MM-dd.
    ''' </summary>
    Public Property DocCompraDt() As Date
        Get
            Return m_Dados.DocCompraDt
        End Get
        Set(ByVal value As Date)
            m_Dados.DocCompraDt = value
        End Set
    End Property

    Public Property DocCompraTxt() As String
        Get
            Return m_Dados.DocCompraTxt
        End Get
        Set(ByVal value As String)
            m_Dados.DocCompraTxt = value
        End Set
    End Property

    Public Property DocCompraAgente() As Boolean
        Get
            Return m_Dados.DocCompraAgente
        End Get
        Set(ByVal value As Boolean)
            m_Dados.DocCompraAgente = value
        End Set
    End Property

    Public Property DocCompraAgenteDt() As Date
        Get
            Return m_Dados.DocCompraAgenteDt
        End Get
        Set(ByVal value As Date)
            m_Dados.DocCompraAgenteDt = value
        End Set
    End Property

    Public Property DocCompraAgenteTxt() As String
        Get
            Return m_Dados.DocCompraAgenteTxt
        End Get
        Set(ByVal value As String)
            m_Dados.DocCompraAgenteTxt = value
        End Set
    End Property

    Public Property Garantia() As Boolean
        Get
            Return m_Dados.Garantia
        End Get
        Set(ByVal value As Boolean)
            m_Dados.Garantia = value
        End Set
    End Property

    Public Property Modelo() As String
        Get
            Return m_Produto.Modelo
        End Get
        Set(ByVal value As String)
            m_Produto.Modelo = value
        End Set
    End Property

    Public Property NSerie() As String
        Get
            Return m_Produto.NSerie
        End Get
        Set(ByVal value As String)
            m_Produto.NSerie = value
        End Set
    End Property

    ''' <summary>
    ''' Exposed under a different name from its field ImpPedido; it becomes the fourth character of
    ''' OpcoesOp in the print-job row.
    ''' </summary>
    Public Property ImpDocumento() As Boolean
        Get
            Return m_Dados.ImpPedido
        End Get
        Set(ByVal value As Boolean)
            m_Dados.ImpPedido = value
        End Set
    End Property


    Public Property ImpEtiqueta() As Boolean
        Get
            Return m_Dados.ImpEtiqueta
        End Get
        Set(ByVal value As Boolean)
            m_Dados.ImpEtiqueta = value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Filled by PesquisaEntidade; ID is written as IdEntidade in both the request and the
    ''' print-job rows.
    ''' </summary>
    Public Structure ssCliente
        Public ID As Integer
        Public Codigo As String
        Public Designacao As String
        Public SatID As Integer
        Public ZonaID As Integer
        Public Activa As Boolean
        Public Sub Clear()
            ID = 0
            Codigo = ""
            Designacao = ""
            Activa = False
            SatID = 0
            ZonaID = 0
        End Sub

        ''' <summary>
        ''' Joins code and name with a separator, e.g. Codigo "C001" and Designacao "Loja" give
        ''' "C001 - Loja".
        ''' </summary>
        Public Function InfoCliente() As String
            Return Codigo & " - " & Designacao
        End Function

    End Structure

    ''' <summary>
    ''' ID, code, description, barcode, brand and assistance type come from the Produto table;
    ''' NSerie and Modelo are per-request values set through the class properties after the lookup.
    ''' </summary>
    Public Structure ssProduto
        Public ID As Integer
        Public Codigo As String
        Public BarCode As String
        Public NSerie As String
        Public Designacao As String
        Public Modelo As String
        Public Activo As Boolean
        Public MarcaID As Integer
        Public AssistID As Integer

        Public Sub Clear()
            ID = 0
            Codigo = ""
            Designacao = ""
            NSerie = ""
            BarCode = ""
            Modelo = ""
            Activo = False
            AssistID = 0
            MarcaID = 0
        End Sub

        Public Function InfoProduto() As String
            Return Codigo & " - " & Designacao
        End Function

        ''' <summary>
        ''' True once a lookup has stored a positive product ID; Clear sets ID to 0, so it is False
        ''' after Limpar or ClearProduto.
        ''' </summary>
        Public Function Indicado() As Boolean
            Return ID > 0
        End Function

    End Structure

    ''' <summary>
    ''' Request data sent to the insert; ID is only ever reset to 0 and never receives the new
    ''' request number.
    ''' </summary>
    Public Structure ssPedido
        Public ID As Integer
        Public InfoAvaria As String
        Public RefExterna As String
        Public RefInterna As String
        Public Solucao As Integer
        Public Estado As Integer
        Public ImpPedido As Boolean
        Public ImpEtiqueta As Boolean
        Public ReparadorID As Integer
        Public DocCompraAgente As Boolean
        Public DocCompraAgenteTxt As String
        Public DocCompraAgenteDt As Date
        Public DocCompra As Boolean
        Public DocCompraTxt As String
        Public DocCompraDt As Date
        Public Garantia As Boolean

        Public ReparadorNome As String

        ''' <summary>
        ''' ImpPedido and ImpEtiqueta are not reset here, so the print choices survive Limpar from
        ''' one request to the next.
        ''' </summary>
        Public Sub Clear()
            ID = 0
            InfoAvaria = ""
            RefExterna = ""
            RefInterna = ""
            Solucao = 0
            Estado = 0
            ReparadorID = 0
            DocCompra = False
            DocCompraAgente = False
            DocCompraAgenteTxt = ""
            DocCompraTxt = ""
            ' Purchase-document dates default to the current time, so an unset date is inserted as
            ' today's date.
            DocCompraAgenteDt = Now
            DocCompraDt = Now
            Garantia = False
            ReparadorNome = ""
        End Sub

        ''' <summary>
        ''' Returns InfoAvaria unchanged; RegistarPedido uses it as MotivoPedido.
        ''' </summary>
        Public Function Avaria() As String
            Return Me.InfoAvaria

        End Function
    End Structure


    ''' <summary>
    ''' Looks up a customer by code and copies the first matching row into m_Cliente; when nothing
    ''' matches, m_Cliente keeps its previous values and Message says the customer does not exist.
    ''' </summary>
    Public Function PesquisaEntidade(ByVal Codigo As String) As Boolean
        Dim SqlConnect As SqlConnection
        Dim cmd As SqlCommand
        Dim Query As String
        Dim rs As SqlDataReader
        Dim Retorno As Boolean

        SqlConnect = New SqlConnection(sConnection)
        ' Cleared before the connection attempt so an early return on a failed Open reports
        ' failure.
        m_Sucesso = False
        Try
            SqlConnect.Open()
        Catch exp As System.Data.SqlClient.SqlException
            m_Message = "Abrir Ligação:" & exp.Message
            Return False
        End Try

        Retorno = True
        ' The LEFT JOIN keeps customers that have no ClienteInfo row, and ISNULL turns their
        ' missing IdFornA into SatID 0.
        Query = "SELECT E.*, ISNULL(I.IdFornA,0) AS SatID  FROM  Cliente AS E  LEFT JOIN ClienteInfo AS I ON E.IdEntidade = I.IdEnt  WHERE CodEntidade  =  " & CVTextoSQL(Codigo)
        cmd = New SqlCommand(Query, SqlConnect)

        rs = Nothing
        Try
            rs = cmd.ExecuteReader()
        Catch exp As System.Data.SqlClient.SqlException
            Retorno = False
            m_Message = "Pesq. do Cliente:" & exp.Message
        End Try

        If Retorno Then
            Try
                ' Only the first row is read; any further matches for the same code are ignored.
                If rs.Read() Then
                    m_Cliente.Codigo = Codigo
                    m_Cliente.ID = rs.GetValue(rs.GetOrdinal("IdEntidade"))
                    m_Cliente.Designacao = rs.GetValue(rs.GetOrdinal("NomeEntidade"))
                    m_Cliente.SatID = rs.GetValue(rs.GetOrdinal("SatID"))
                    m_Cliente.ZonaID = rs.GetValue(rs.GetOrdinal("IdZonaEntidade"))
                    ' Activa is True only when ActivaEntidade equals 1; any other number gives
                    ' False.
                    m_Cliente.Activa = CInt(rs.GetValue(rs.GetOrdinal("ActivaEntidade"))) = 1
                Else
                    Retorno = False
                    m_Message = "Cliente não existe"
                End If
                rs.Close()
            Catch exp As DataException
                Retorno = False
                m_Message = "Ler Dados:" & exp.Message
            End Try
        End If
        SqlConnect.Close()

        m_Sucesso = Retorno
        Return Retorno

    End Function

    ''' <summary>
    ''' With bCodigo True the code is matched against RefProduto; with False it is matched against
    ''' CodBarraProduto first and, if no barcode matches, the search is repeated by reference.
    ''' </summary>
    Public Function PesquisaProduto(ByVal Codigo As String, ByVal bCodigo As Boolean) As Boolean
        Dim SqlConnect As SqlConnection
        Dim cmd As SqlCommand
        Dim Query As String
        Dim rs As SqlDataReader
        Dim Retorno As Boolean

        SqlConnect = New SqlConnection(sConnection)
        Retorno = True

        Query = ""
        m_Sucesso = False

        Try
            SqlConnect.Open()
        Catch exp As System.Data.SqlClient.SqlException
            m_Message = "Abrir Ligação:" & exp.Message
            Return False
        End Try

        If bCodigo Then
            Query = "SELECT IdProduto, RefProduto, DescProduto, CodBarraProduto, IdTPAssist, IdMarca " & _
                " FROM  Produto  WHERE RefProduto =  " & CVTextoSQL(Codigo)
        Else
            ' The Len condition keeps products with an empty barcode from ever matching a barcode
            ' search.
            Query = "SELECT IdProduto, RefProduto, DescProduto, CodBarraProduto, IdTPAssist, IdMarca " & _
                " FROM  Produto  WHERE CodBarraProduto =  " & CVTextoSQL(Codigo) & " AND Len(CodBarraProduto) > 0 "
        End If
        cmd = New SqlCommand(Query, SqlConnect)

        rs = Nothing
        Try
            rs = cmd.ExecuteReader()
        Catch exp As System.Data.SqlClient.SqlException
            Retorno = False
            m_Message = "Pesquisa:" & exp.Message
        End Try

        If Retorno Then
            Try
                If rs.Read() Then
                    m_Produto.ID = rs.GetValue(rs.GetOrdinal("IdProduto"))
                    m_Produto.Codigo = rs.GetValue(rs.GetOrdinal("RefProduto"))
                    m_Produto.Designacao = rs.GetValue(rs.GetOrdinal("DescProduto"))
                    m_Produto.BarCode = rs.GetValue(rs.GetOrdinal("CodBarraProduto")).ToString()
                    ' Serial number and model are cleared because they belong to the request, not
                    ' the catalogue row, and must be entered again for each product found.
                    m_Produto.NSerie = ""
                    m_Produto.Modelo = ""

                    m_Produto.MarcaID = rs.GetValue(rs.GetOrdinal("IdMarca"))
                    m_Produto.AssistID = rs.GetValue(rs.GetOrdinal("IdTPAssist"))

                Else
                    If Not bCodigo Then
                        ' Example: scanning "5601234" with no barcode match calls this method
                        ' again with bCodigo True on a new connection, so "5601234" is then tried
                        ' as a reference, and that call's result and message are kept.
                        Retorno = PesquisaProduto(Codigo, True)
                    Else
                        Retorno = False
                        m_Message = "Produto não existe"
                    End If
                End If
                rs.Close()
            Catch exp As DataException
                Retorno = False
                m_Message = "Ler Dados:" & exp.Message
            End Try
        End If
        SqlConnect.Close()

        m_Sucesso = Retorno
        Return Retorno

    End Function

    ''' <summary>
    ''' Reads MAX(NumPedido), adds one, inserts the request and then a print-job row, all on one
    ''' transaction; any failing step leads to a rollback, so either both rows exist or neither
    ''' does.
    ''' </summary>
    Public Function RegistarPedido() As Boolean
        Dim SqlConnect As SqlConnection
        Dim cmd As SqlCommand
        Dim Query As String
        Dim QueryMSG As String
        Dim rs As SqlDataReader
        Dim Retorno As Boolean
        Dim numPedido As Integer
        Dim transaction As SqlTransaction


        Retorno = True
        Query = ""
        SqlConnect = New SqlConnection(sConnection)

        Try
            SqlConnect.Open()
        Catch exp As SqlException
            m_Message = exp.Message
            Return False
        End Try

        ' The request ID and success flag are reset only after the connection opens, so a failed
        ' Open leaves both as they were.
        m_Dados.ID = 0
        m_Sucesso = False

        ' Every command on this connection must carry this transaction while it is pending, which
        ' is why the single command is created here and reused for the read and both inserts.
        transaction = SqlConnect.BeginTransaction

        cmd = SqlConnect.CreateCommand
        With cmd
            .Connection = SqlConnect
            .Transaction = transaction
            .CommandText = Query
        End With

        rs = Nothing
        ' Example: if the highest stored number is 1041, the new request becomes 1042.
        cmd.CommandText = "SELECT MAX(Numpedido) As Maximo " & " FROM PedidoAssistencia "
        Try
            rs = cmd.ExecuteReader()
        Catch exp As System.Data.SqlClient.SqlException
            Retorno = False
            m_Message = "NºPedido:" & exp.Message
        End Try

        If Retorno Then
            Try
                If rs.Read() Then
                    numPedido = Val("" & rs.GetValue(rs.GetOrdinal("Maximo")))
                Else
                    Retorno = False
                    m_Message = "Falha ao obter o Nº do Pedido"
                End If
                ' The reader is closed before the same connection runs the inserts, since
                ' SqlClient allows only one open reader per connection here.
                rs.Close()
            Catch exp As DataException
                Retorno = False
                m_Message = "Ler Nºpedido:" & exp.Message
            End Try
        End If

        If Retorno Then
            numPedido += 1
            Query = "INSERT INTO PedidoAssistencia ( " & _
                "NumPedido, OrigemPedido, NumInterno, DataPedido , " & _
                "IdEntidade, IdProduto , ModeloProduto, NSerie, " & _
                "MotivoPedido, AbertoUser , AbertoData, Registo, ControloUser, ControloData , " & _
                "RefExtPedido, RefIntPedido, SituacaoPedido, EstadoPedido , " & _
                "TemDocPedido, NossaFactura, DtNossaFactura , " & _
                "TemDocAgente, FacturaAgente, DtFacturaAgente , " & _
                "DescProdutoPedido, IdFornecedor, GarantiaPedido , " & _
                "NomeConsumidor, MoraConsumidor, LocaConsumidor , " & _
                "CPostalConsumidor, NCtrConsumidor, TelefConsumidor , " & _
                "TelemConsumidor, ObsConsumidor  " & _
                ") "

            ' OrigemPedido is fixed at 1 and NumInterno at 0; dates use CONVERT style 120 cut to
            ' ten characters (yyyy-mm-dd); booleans go in as 1 or 0; NCtrConsumidor and
            ' TelemConsumidor are always empty strings.
            Query &= " VALUES ( " & _
                    numPedido & ", 1, 0 , " & _
                    "CONVERT(nvarchar(10),GetDate(),120) , " & _
                    Me.Cliente.ID & ", " & Me.Produto.ID & ", " & CVTextoSQL(Me.Produto.Modelo) & ", " & CVTextoSQL(Me.Produto.NSerie) & ", " & _
                    CVTextoSQL(m_Dados.Avaria) & ", " & _
                    CVTextoSQL(m_User) & ", " & _
                    "CONVERT(nvarChar(10), Getdate(), 120) , " & _
                    "CONVERT(nvarChar(10), Getdate(), 120) , " & _
                    CVTextoSQL(m_User) & ", " & _
                    "CONVERT(nvarChar(10), Getdate(), 120) , " & _
                    CVTextoSQL(m_Dados.RefExterna) & ", " & _
                    CVTextoSQL(m_Dados.RefInterna) & ", " & _
                    Solucao & ", " & Estado & ", " & _
                    CInt(IIf(DocCompra, 1, 0)) & ", " & _
                    CVTextoSQL(m_Dados.DocCompraTxt) & ", " & _
                    CVTextoSQL(m_Dados.DocCompraDt.ToString("yyyy-MM-dd")) & ", " & _
                    CInt(IIf(DocCompraAgente, 1, 0)) & ", " & _
                    CVTextoSQL(m_Dados.DocCompraAgenteTxt) & ", " & _
                    CVTextoSQL(m_Dados.DocCompraAgenteDt.ToString("yyyy-MM-dd")) & ", " & _
                    CVTextoSQL(Me.DesignacaoProduto) & ", " & _
                    Me.ReparadorID & ", " & _
                    CInt(IIf(Garantia, 1, 0)) & ", " & _
                    CVTextoSQL(m_Consumidor.Nome) & ", " & _
                    CVTextoSQL(m_Consumidor.Morada) & ", " & _
                    CVTextoSQL(m_Consumidor.Localidade) & ", " & _
                    CVTextoSQL(m_Consumidor.CPostal) & ", " & _
                    CVTextoSQL("") & ", " & _
                    CVTextoSQL(m_Consumidor.Telefone) & ", " & _
                    CVTextoSQL("") & ", " & _
                    CVTextoSQL(m_Consumidor.Notas) & _
                    " ) "


            cmd.CommandText = Query

            Try
                cmd.ExecuteNonQuery()
            Catch exp As SqlException
                Retorno = False
                m_Message = "Registo Pedido:" & exp.Message

            End Try

        End If
        ' Builds a 20-character options string: three zeros, the document flag, the label flag,
        ' then zeros; e.g. print document yes and label no gives "00010" followed by fifteen
        ' zeros.
        If Retorno Then
            QueryMSG = "000"
            QueryMSG &= IIf(Me.ImpDocumento, "1", "0").ToString
            QueryMSG &= IIf(Me.ImpEtiqueta, "1", "0").ToString
            QueryMSG = Left(QueryMSG & "00000000000000000000", 20)

            ' StatusOp 0, TipoOp 3 and TipoEntOp 1 are fixed; IdDocumento carries the new request
            ' number so the print job points at the row just inserted.
            Query = "INSERT INTO PdaOPMaster (CodPdaOP, StatusOp, TipoOp, TipoEntOp, " & _
                    "IdEntidade, IdDocumento, OpcoesOp,  " & _
                    "UserOp, DataOp, HoraOp,  " & _
                    "ControloUser, Registo, ControloData )  " & _
                    "VALUES ( " & _
                    CVTextoSQL(m_CodPda) & ", 0, 3 , 1, " & _
                    Me.m_Cliente.ID & "," & _
                    numPedido & ", " & _
                    CVTextoSQL(QueryMSG) & ", " & CVTextoSQL(m_User) & ", " & _
                    "CONVERT(nvarchar(10),GetDate(),120) , " & _
                    "CONVERT(nvarchar(5),GetDate(),108) , " & _
                    CVTextoSQL(m_User) & ", " & _
                    "CONVERT(nvarchar(10),GetDate(),120) , " & _
                    "CONVERT(nvarchar(10),GetDate(),120) " & _
                ") "

            cmd.CommandText = Query

            Try
                cmd.ExecuteNonQuery()
            Catch exp As SqlException
                Retorno = False
                m_Message = "Registo Mensagem:" & exp.Message

            End Try

        End If
        ' LastPedido changes only after a successful commit, so the screen never shows a number
        ' that was rolled back.
        If Retorno Then
            transaction.Commit()
            m_UltimoPedido = numPedido
            m_Sucesso = True
        Else
            m_Sucesso = False
            ' If the rollback itself fails, its message replaces the message of the step that
            ' failed.
            Try

                transaction.Rollback()

            Catch exp As SqlException
                Retorno = False
                m_Message = "Rollback:" & exp.Message
            End Try
        End If

        ' Closing the connection also ends the transaction on the server if neither Commit nor
        ' Rollback completed.
        SqlConnect.Close()
        Return Retorno

    End Function

    ''' <summary>
    ''' Loads the repairer's name from Fornecedor for the current ReparadorID into ReparadorNome;
    ''' with no matching row the name is left unchanged, and with several rows the last one read
    ''' wins.
    ''' </summary>
    Public Function GetReparador() As Boolean
        Dim Retorno As Boolean = True
        Dim command As SqlCommand
        Dim sqlString As String = ""
        Dim reader As SqlDataReader = Nothing
        Dim Reparador_ID As Integer
        Dim conn As SqlConnection
        Reparador_ID = m_Dados.ReparadorID

        conn = New SqlConnection(Me.sConnection)

        Try
            conn.Open()
        Catch exp As SqlException
            m_Message = exp.Message
            Return False
        End Try


        Try
            sqlString = "SELECT NomeEntidade FROM Fornecedor " & _
                " WHERE IdEntidade = " & Reparador_ID.ToString()
            command = conn.CreateCommand()
            With command
                ' The 120-second timeout applies only to this lookup; the other commands use the
                ' SqlCommand default.
                .CommandTimeout = 120
                .CommandText = sqlString
                .CommandType = CommandType.Text
                reader = .ExecuteReader()
            End With
            While reader.Read()
                ' GetString raises an exception on a NULL name, which the general handler below
                ' turns into a False result with its message.
                m_Dados.ReparadorNome = Trim("" & reader.GetString(reader.GetOrdinal("NomeEntidade")))
            End While
            reader.Close()


        Catch exp As Exception
            ' Every exception type is caught here, unlike the lookups above; Sucesso is not
            ' changed either way.
            m_Message = exp.Message
            Return False
        Finally
            ' Runs even on the early Return in the handler, so the connection is always closed
            ' once it has been opened.
            conn.Close()
        End Try
        Return True

    End Function


End Class
