Imports System.Data.SqlClient
Imports EVBEFEN.Cyraren.Rotinas.ModBase

''' <summary>
''' Keeps the state of one shipment session on one device. This state is the destination entity, the
''' warehouse, the product being scanned and running counters, and the scanned lines themselves live
''' in a per-device working table named EncPDA plus the device code. The methods read and write that
''' shared state, so the code relies on this order: IniciarPesquisa, then PesquisaEntidade (which
''' recreates the working table), then PesquisaArmazem, then ValidaQtProduto, setting QtIndicada and
''' RegistarLinha for each scan, and finally FecharPedido or AnularPedido.
''' </summary>
Public Class clsGuia
    ' Guias de transporte

    Private sConnection As String
    ''' <summary>
    ''' Device code appended to table and machine names. For example, "07" gives the working table
    ''' EncPDA07 and an order reference starting with PC07.
    ''' </summary>
    Private m_PDACod As String
    ''' <summary>
    ''' Text of the last error or success, overwritten by each method that fails and by
    ''' RegistarLinha on success.
    ''' </summary>
    Private m_Message As String
    Private m_Status As Boolean
    ''' <summary>
    ''' Filled by PesquisaEntidade and read when the header and info rows are written. Because it is
    ''' a structure, the Ficha property hands out copies, and only a whole-value assignment through
    ''' the setter changes it.
    ''' </summary>
    Private m_Ficha As ssEntidadeGuia ' Armazem Destino ou Fornecedor de TG
    ''' <summary>
    ''' Set by IniciarPesquisa and read by PesquisaEntidade to choose the source table. The value -1
    ''' left by Limpar matches no query case.
    ''' </summary>
    Private m_EntidadeTipo As Integer

    Private m_Operacao As Integer
    ''' <summary>
    ''' Current scanned product. PesquisaProduto fills its identity, ValidaQtProduto sets Novo,
    ''' QtCarga and Pedido, the QtIndicada property sets the entered amount, and RegistarLinha
    ''' writes it to the working table.
    ''' </summary>
    Private m_Produto As ssProduto
    ''' <summary>
    ''' Copy of the last successfully registered product, shown through LastInfoQt.
    ''' </summary>
    Private m_LastProduto As ssProduto
    ''' <summary>
    ''' Number of distinct product rows added this session. It grows only when a new row is
    ''' inserted, not when an existing row is updated.
    ''' </summary>
    Private m_Linhas As Integer
    ''' <summary>
    ''' The warehouse ID goes into PdaOPMaster rows, while the code in m_ArmazemCod goes into
    ''' PedidoMaster.
    ''' </summary>
    Private m_ArmazemID As Integer
    Private m_ArmazemCod As String
    ''' <summary>
    ''' Holds different things depending on the path: the IdOp read back after inserting a
    ''' PdaOPMaster header, or the IdPedido read back in EnviarPedido after the generated number was
    ''' used.
    ''' </summary>
    Private m_PedidoID As Integer
    Private m_User As String
    ''' <summary>
    ''' Running sum of the quantities entered in this session, not of the stored row totals.
    ''' </summary>
    Private m_QtTotal As Decimal
    Private m_Documento As String
    ''' <summary>
    ''' Order reference shown to the user, built only after EnviarPedido commits.
    ''' </summary>
    Private m_RefPedido As String

    ''' <summary>
    ''' Must be assigned before FecharPedido is called with an operation other than 0, because
    ''' EnviarPedido asks it for a sequence number.
    ''' </summary>
    Private m_Parametros As Aplicacao.clsDadosApp
    ''' <summary>
    ''' Collects the customer order numbers attached to scanned lines, so they can be validated and
    ''' registered together with the document.
    ''' </summary>
    Private m_ListaPedidos As ClsPedidoAss
#Region " Construtores "
    ''' <summary>
    ''' The order list is created before Limpar runs, because Limpar calls Iniciar on it.
    ''' </summary>
    Public Sub New(ByVal sConnIni As String, ByVal PDA As String, ByVal CodigoUsr As String)
        sConnection = sConnIni
        m_Status = False
        m_PDACod = PDA
        m_User = CodigoUsr
        m_ListaPedidos = New ClsPedidoAss(CodigoUsr)
        Limpar()
    End Sub
#End Region

#Region " Limpar "
    ''' <summary>
    ''' Resets in-memory session state only. The working table is not touched here, and the device
    ''' code, user and warehouse code keep their values.
    ''' </summary>
    Public Sub Limpar()
        m_Ficha.Clear()
        m_Produto.Limpar()
        m_LastProduto.Limpar()
        m_Linhas = 0
        m_QtTotal = 0
        m_ArmazemID = 0
        m_PedidoID = 0
        ' With -1, PesquisaEntidade finds no matching case until IniciarPesquisa sets a real type.
        m_EntidadeTipo = -1
        m_Operacao = -1
        m_Documento = ""
        m_RefPedido = ""
        m_ListaPedidos.Iniciar()

    End Sub
#End Region

#Region " Propriedades "
    ''' <summary>
    ''' FecharPedido clears it first, so after a document-only close (operation 0) it stays empty.
    ''' </summary>
    ReadOnly Property RefPedido() As String
        Get
            Return m_RefPedido
        End Get
    End Property
    Public Property Parametros() As Aplicacao.clsDadosApp
        Get
            Return m_Parametros
        End Get
        Set(ByVal Value As Aplicacao.clsDadosApp)
            m_Parametros = Value
        End Set
    End Property

    ReadOnly Property PedidoID() As Integer
        Get
            Return m_PedidoID
        End Get
    End Property

    ReadOnly Property Status() As Boolean
        Get
            Return m_Status
        End Get
    End Property
    ReadOnly Property Message() As String
        Get
            Return m_Message
        End Get
    End Property

    ''' <summary>
    ''' Address block of the destination party. PesquisaEntidade fills every text field from the
    ''' same column aliases, whatever the source table is.
    ''' </summary>
    Public Structure ssEntidadeGuia
        Dim ID As Integer
        Dim Tipo As Integer
        Dim Codigo As String
        Dim Nome As String
        Dim Morada As String
        Dim Localidade As String
        Dim Cpostal As String

        Dim NIF As String

        ''' <summary>
        ''' Leaves Codigo and Tipo untouched, so a cleared record can still carry the previous code.
        ''' </summary>
        Public Sub Clear()
            ID = 0
            Nome = ""
            Morada = ""
            Localidade = ""
            Cpostal = ""
            NIF = ""

        End Sub
        ''' <summary>
        ''' Sets only the descriptive fields. ID and Codigo are left as they were.
        ''' </summary>
        Public Sub Preencher(ByVal n As String, ByVal m As String, ByVal l As String, _
                                ByVal c As String, ByVal ni As String)
            Nome = n
            Morada = m
            Localidade = l
            Cpostal = c
            NIF = ni
        End Sub
    End Structure
    ''' <summary>
    ''' QtCarga is the quantity already stored in the working table for this product, and QtIndicada
    ''' is the amount just entered. Novo tells RegistarLinha whether to insert a row or update one.
    ''' </summary>
    Public Structure ssProduto
        Dim ID As Integer
        Dim Codigo As String
        Dim Designacao As String
        Dim CodBarras As String
        Dim QtCarga As Decimal
        Dim QtIndicada As Decimal
        Dim Pedido As Integer
        Dim Novo As Boolean

        ''' <summary>
        ''' The value written back to the working table. With 5 already loaded and 3 entered, the
        ''' row becomes 8.
        ''' </summary>
        Public Function QtTotal() As Decimal
            Return QtCarga + QtIndicada
        End Function
        ''' <summary>
        ''' Novo is not reset here. ValidaQtProduto sets it on every lookup.
        ''' </summary>
        Public Sub Limpar()
            ID = 0
            Codigo = ""
            Designacao = ""
            CodBarras = ""
            QtCarga = 0.0
            QtIndicada = 0.0
            Pedido = 0
        End Sub

    End Structure

    Public Property Ficha() As ssEntidadeGuia
        Get
            Return m_Ficha
        End Get
        Set(ByVal Value As ssEntidadeGuia)
            m_Ficha = Value
        End Set
    End Property
    ''' <summary>
    ''' Writes straight into the current product. It is meant to be set between ValidaQtProduto and
    ''' RegistarLinha so the total includes the new amount.
    ''' </summary>
    Public Property QtIndicada() As Decimal
        Get
            Return m_Produto.QtIndicada
        End Get
        Set(ByVal Value As Decimal)
            m_Produto.QtIndicada = Value
        End Set
    End Property

    Public Property Produto() As ssProduto
        Get
            Return m_Produto
        End Get

        Set(ByVal Value As ssProduto)
            m_Produto = Value
        End Set
    End Property

    Public Property LastProduto() As ssProduto
        Get
            Return m_LastProduto
        End Get

        Set(ByVal Value As ssProduto)
            m_LastProduto = Value
        End Set
    End Property

    ''' <summary>
    ''' Line counter, stored total and description in one string. For example, 3 lines and a total
    ''' of 1250.5 give "03-&gt;1,250.50 - " followed by the description, with separators depending
    ''' on the device culture.
    ''' </summary>
    Public ReadOnly Property LastInfoQt() As String
        Get
            Return m_Linhas.ToString("00") & "->" & m_LastProduto.QtTotal().ToString("#,##0.00") & _
                " - " & m_LastProduto.Designacao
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
#End Region

#Region " Iniciar Pesquisa "
    ''' <summary>
    ''' Maps the operation to the entity type used for lookup. Only operation 0 keeps the document
    ''' code. Values outside 0–6 return False but still overwrite m_Operacao, and m_EntidadeTipo
    ''' keeps its previous value.
    ''' </summary>
    Public Function IniciarPesquisa(ByVal Operacao As Integer, ByVal Documento As String) As Boolean
        Dim i As Boolean = True
        m_Operacao = Operacao

        Select Case Operacao
            Case 0
                ' Preparar Produtos para envio para Lojas
                m_EntidadeTipo = 1 ' Cliente
                m_Documento = Documento
            Case 1
                ' Carregar Viaturas
                m_EntidadeTipo = 1 ' Cliente
                m_Documento = ""
            Case 2
                ' Cargas com Devolução ao CD
                m_EntidadeTipo = 1 ' Cliente
                m_Documento = ""
            Case 3
                ' Cargas com Devolução a fornecedores
                m_EntidadeTipo = 2 ' Fornecedor
                m_Documento = ""
            Case 4
                ' Transferencia de Lojas
                m_EntidadeTipo = 3 ' Armazem
                m_Documento = ""
            Case 5
                ' Recepção de Cargas
                m_EntidadeTipo = 0
                m_Documento = ""
            Case 6
                ' Contagem de Imobilizado
                m_EntidadeTipo = 0
                m_Documento = ""
            Case Else
                i = False
        End Select

        Return i
    End Function
#End Region


#Region " Pesquisa Entidade "
    ''' <summary>
    ''' Looks up the entity code in the table chosen by m_EntidadeTipo and fills m_Ficha. On success
    ''' it recreates the working table, so a new entity lookup discards any lines already scanned on
    ''' this device.
    ''' </summary>
    Public Function PesquisaEntidade(ByVal Codigo As String) As Boolean
        Dim Conn As New System.Data.SqlClient.SqlConnection(sConnection)
        Dim myCmd As SqlCommand
        Dim sSQL As String
        Dim st As Boolean
        Dim Reader As SqlDataReader

        Try
            Conn.Open()
        Catch SqlExcept As System.Data.SqlClient.SqlException
            m_Message = "ABRIR LIGAÇAO:" & SqlExcept.Message
            st = False
            ' Returns the Boolean default of False, with the message set.
            Exit Function

        End Try
        st = True
        Dim DataPedido As String = ""
        sSQL = ""
        Select Case m_EntidadeTipo
            Case 0
                sSQL = "SELECT IdEntidade, CodEntidade, NomeEntidade,  LocaEntidade, MoraEntidade, NCTREntidade, CpostalEntidade " & " FROM Entidade " & _
                                " WHERE CodEntidade = " & CVTextoSQL(Codigo)
            Case 1
                sSQL = "SELECT IdEntidade, CodEntidade, NomeEntidade,  LocaEntidade, MoraEntidade, NCTREntidade, CpostalEntidade " & " FROM Cliente " & _
                                " WHERE CodEntidade = " & CVTextoSQL(Codigo)
            Case 2
                sSQL = "SELECT IdEntidade, CodEntidade, NomeEntidade,  LocaEntidade, MoraEntidade, NCTREntidade, CpostalEntidade " & " FROM Fornecedor " & _
                                " WHERE CodEntidade = " & CVTextoSQL(Codigo)
            Case 3
                ' Warehouse columns are aliased to the entity column names, and NIF is an empty
                ' literal, so the reader code below serves all four cases.
                sSQL = "SELECT IdArmazem as IdEntidade, CodArmazem as CodEntidade, " & _
                        " DescArmazem as NomeEntidade,  LocaArmazem as LocaEntidade, MoraArmazem AS MoraEntidade, " & _
                        " CpostalArmazem as CpostalEntidade, '' AS  NCTREntidade " & _
                        " FROM Armazem " & _
                        " WHERE CodArmazem = " & CVTextoSQL(Codigo)

        End Select
        myCmd = New SqlCommand(sSQL, Conn)
        Reader = Nothing
        Try
            Reader = myCmd.ExecuteReader()
        Catch SqlExcept As System.Data.SqlClient.SqlException
            st = False
            m_Message = "Pesquisa de Entidade:" & SqlExcept.Message
        End Try

        If st Then
            Try

                If Reader.Read Then
                    ' The code stored is the one typed, not the value read from the row.
                    m_Ficha.Codigo = Codigo
                    m_Ficha.ID = Reader.GetValue(Reader.GetOrdinal("IdEntidade"))
                    m_Ficha.Nome = Reader.GetValue(Reader.GetOrdinal("NomeEntidade"))
                    m_Ficha.Morada = Reader.GetValue(Reader.GetOrdinal("MoraEntidade")).ToString()
                    m_Ficha.Localidade = Reader.GetValue(Reader.GetOrdinal("LocaEntidade")).ToString()
                    m_Ficha.Cpostal = Reader.GetValue(Reader.GetOrdinal("CpostalEntidade"))
                    m_Ficha.NIF = Reader.GetValue(Reader.GetOrdinal("NCTREntidade"))
                Else
                    st = False
                    m_Message = "Entidade Indicada não existe"
                End If
                Reader.Close()

            Catch DataExcept As DataException
                st = False
                m_Message = DataExcept.Message
            End Try
        End If

        ' This connection is closed before CriarTabelaArquivo opens its own.
        Conn.Close()
        If st = True Then
            st = CriarTabelaArquivo()
        End If

        Return st
    End Function
#End Region

#Region " Pesquisa Armazem "
    ''' <summary>
    ''' Resolves a warehouse code to its ID. The code is stored before the lookup, so m_ArmazemCod
    ''' keeps the typed value even when the warehouse does not exist.
    ''' </summary>
    Public Function PesquisaArmazem(ByVal Codigo As String) As Boolean
        Dim Conn As New System.Data.SqlClient.SqlConnection(sConnection)
        Dim myCmd As SqlCommand
        Dim sSQL As String
        Dim st As Boolean
        Dim Reader As SqlDataReader

        Try
            Conn.Open()
        Catch SqlExcept As System.Data.SqlClient.SqlException
            m_Message = SqlExcept.Message
            st = False
            Exit Function


        End Try
        m_ArmazemCod = Codigo
        st = True
        ' Only IdArmazem is read from the row.
        sSQL = "SELECT *  FROM  Armazem  WHERE CodArmazem  =  " & CVTextoSQL(Codigo)
        myCmd = New SqlCommand(sSQL, Conn)
        Reader = Nothing
        Try
            Reader = myCmd.ExecuteReader()
        Catch SqlExcept As System.Data.SqlClient.SqlException
            st = False
            m_Message = SqlExcept.Message
        End Try

        If st Then
            Try

                If Reader.Read Then
                    m_ArmazemID = Reader.GetValue(Reader.GetOrdinal("IdArmazem"))
                Else
                    st = False
                    m_Message = "Armazem não existe"
                End If
                Reader.Close()

            Catch DataExcept As DataException
                st = False
                m_Message = DataExcept.Message
            End Try
        End If

        Conn.Close()
        Return st
    End Function
#End Region

#Region " Pesquisa Produto "
    ''' <summary>
    ''' With bCodigo True it searches by product reference, and with False by barcode. An unmatched
    ''' barcode is retried once as a reference, and that retry cannot recurse further because it
    ''' passes True. For example, scanning "12345" with no barcode match looks for RefProduto
    ''' '12345'.
    ''' </summary>
    Public Function PesquisaProduto(ByVal Codigo As String, ByVal bCodigo As Boolean) As Boolean
        Dim Conn As New System.Data.SqlClient.SqlConnection(sConnection)
        Dim myCmd As SqlCommand
        Dim sSQL As String
        Dim st As Boolean
        Dim Reader As SqlDataReader
        Try
            Conn.Open()
        Catch SqlExcept As System.Data.SqlClient.SqlException
            m_Message = SqlExcept.Message
            st = False
            Exit Function


        End Try
        st = True
        sSQL = ""
        If bCodigo Then
            sSQL = "SELECT IdProduto, RefProduto, DescProduto, " & _
                            "CodBarraProduto " & _
                        " FROM  Produto " & _
                        " WHERE RefProduto =  " & CVTextoSQL(Codigo)
        Else
            ' The length test stops an empty scan from matching products with a blank barcode.
            sSQL = "SELECT IdProduto, RefProduto, DescProduto, " & _
                        "CodBarraProduto " & _
                        " FROM  Produto " & _
                        " WHERE CodBarraProduto =  " & CVTextoSQL(Codigo) & _
                                        " AND Len(CodBarraProduto) > 0 "
        End If

        myCmd = New SqlCommand(sSQL, Conn)
        Reader = Nothing
        Try
            Reader = myCmd.ExecuteReader()
        Catch SqlExcept As System.Data.SqlClient.SqlException
            st = False
            m_Message = SqlExcept.Message
        End Try

        If st Then
            Try

                If Reader.Read Then
                    m_Produto.ID = Reader.GetValue(Reader.GetOrdinal("IdProduto"))
                    m_Produto.Codigo = Reader.GetValue(Reader.GetOrdinal("RefProduto"))
                    m_Produto.Designacao = Reader.GetValue(Reader.GetOrdinal("DescProduto"))
                    m_Produto.CodBarras = Reader.GetValue(Reader.GetOrdinal("CodBarraProduto")).ToString()
                    ' Stored quantity starts at zero here. ValidaQtProduto then reads the real
                    ' value from the working table.
                    m_Produto.QtCarga = 0
                Else
                    If Not bCodigo Then
                        ' The retry opens its own connection while this reader and connection are
                        ' still open, and its result and message replace this call's.
                        st = PesquisaProduto(Codigo, True)
                    Else
                        st = False
                        m_Message = "Produto não existe"
                    End If
                End If
                Reader.Close()

            Catch DataExcept As DataException
                st = False
                m_Message = DataExcept.Message
            End Try
        End If

        Conn.Close()
        Return st


    End Function
#End Region

    ''' <summary>
    ''' Tests whether a product already has a line in order m_PedidoID. The UPDATE sets the quantity
    ''' to itself, so it changes nothing, and its affected-row count is used only as an existence
    ''' check: nonzero gives True, zero gives False with a message.
    ''' </summary>
    Private Function ProdutoNoPedido(ByVal ProdutoID As Integer) As Boolean
        Dim Conn As New System.Data.SqlClient.SqlConnection(sConnection)
        Dim myCmd As SqlCommand
        Dim sSQL As String
        Dim st As Boolean

        Try
            Conn.Open()
        Catch SqlExcept As System.Data.SqlClient.SqlException
            m_Message = SqlExcept.Message
            st = False
            Exit Function
        End Try
        st = True
        sSQL = "UPDATE PDAOpDetail " & _
                    "SET QtLinOP = QtLinOp  WHERE IdOp = " & m_PedidoID & _
                                            " AND IdProduto = " & ProdutoID
        myCmd = New SqlCommand(sSQL, Conn)

        Try
            st = (myCmd.ExecuteNonQuery() <> 0)
            If Not st Then
                m_Message = "Produto já registado na carga."
            End If
        Catch SqlExcept As System.Data.SqlClient.SqlException
            st = True
            m_Message = SqlExcept.Message
        End Try
        Conn.Close()
        Return st
    End Function
#Region " Obter ID Pedido "
    ''' <summary>
    ''' Inserts a header into PdaOPMaster and reads back this device's highest IdOp inside the same
    ''' transaction. m_PedidoID is zeroed first, so it stays 0 when any step fails and the
    ''' transaction is rolled back.
    ''' </summary>
    Public Function ObterIDPedido() As Boolean
        Dim st As Boolean = True
        Dim Conn As New System.Data.SqlClient.SqlConnection(sConnection)
        Dim myCmd As SqlCommand
        Dim sSQL As String = ""
        Dim Transaction As System.Data.SqlClient.SqlTransaction
        Try
            Conn.Open()
        Catch SqlExcept As System.Data.SqlClient.SqlException
            m_Message = SqlExcept.Message
            st = False
            Exit Function
        End Try
        m_PedidoID = 0
        Transaction = Conn.BeginTransaction
        sSQL = "INSERT INTO PdaOPMaster " & _
                    "(CodPdaOP, StatusOp, TipoEntOp, IdEntidade, IdArmazem, " & _
                    "UserOp, DataOp, HoraOp,  ControloUser, Registo, ControloData )  " & _
                    "VALUES ( " & CVTextoSQL(m_PDACod) & ", -1 , 1, " & m_Ficha.ID & ", " & m_ArmazemID & ", " & _
                    CVTextoSQL(m_User) & ", CONVERT(nvarchar(10),GetDate(),120) , " & _
                    " CONVERT(nvarchar(5),GetDate(),108) , " & _
                    CVTextoSQL(m_User) & ", CONVERT(nvarchar(10),GetDate(),120) , " & _
                    "CONVERT(nvarchar(10),GetDate(),120) ) "
        ' The same command object is reused for the read-back, so both statements run in this
        ' transaction.
        myCmd = Conn.CreateCommand()
        With myCmd
            .Connection = Conn
            .Transaction = Transaction
            .CommandText = sSQL
        End With
        Try

            myCmd.ExecuteNonQuery()
        Catch SqlExcept As System.Data.SqlClient.SqlException
            st = False
            m_Message = SqlExcept.Message
        End Try
        Dim Reader As SqlDataReader
        Dim ID As Integer
        If st Then
            Reader = Nothing
            myCmd.CommandText = "SELECT MAX(IdOp) As Maximo FROM PdaOPMaster WHERE CodPdaOP = " & CVTextoSQL(m_PDACod)
            Try
                Reader = myCmd.ExecuteReader()
            Catch SqlExcept As System.Data.SqlClient.SqlException
                st = False
                m_Message = SqlExcept.Message
            End Try
            If st Then
                Try

                    If Reader.Read Then
                        ID = Reader.GetValue(Reader.GetOrdinal("Maximo"))
                        m_PedidoID = ID
                    Else
                        st = False
                        m_Message = "Falha ao obter o Nº do Pedido"
                    End If
                    Reader.Close()
                Catch ex As Exception
                    st = False
                    m_Message = ex.Message
                End Try
            End If
        End If

        ' Commit only when both the insert and the read-back succeed. Otherwise the header insert
        ' is undone.
        If st = True Then
            Transaction.Commit()
        Else
            Try
                Transaction.Rollback()
            Catch SqlExcept As System.Data.SqlClient.SqlException
                st = False
                m_Message = SqlExcept.Message
            End Try
        End If
        Conn.Close()

        Return st
    End Function
#End Region

#Region " Atualizar Linha "
    ''' <summary>
    ''' Writes the current product to the working table. It inserts a row when Novo is True and
    ''' otherwise updates the existing row to QtCarga plus QtIndicada. A positive order number is
    ''' first validated for this entity through m_ListaPedidos and added to it. ValidaQtProduto must
    ''' have run for this product so that Novo and QtCarga are correct.
    ''' </summary>
    Public Function RegistarLinha(ByVal NumPedido As Integer) As Boolean
        Dim Conn As New System.Data.SqlClient.SqlConnection(sConnection)
        Dim myCmd As SqlCommand
        Dim sSQL As String
        Dim st As Boolean

        Try
            Conn.Open()
        Catch SqlExcept As System.Data.SqlClient.SqlException
            m_Message = SqlExcept.Message
            st = False
            Exit Function

        End Try
        st = True
        sSQL = ""
        Try
            st = True
            If NumPedido > 0 Then
                ' Primeiro Verificar se já existe em outra carga 
                With m_ListaPedidos
                    ' No transaction is passed here, so the validation runs directly on this
                    ' connection.
                    .SetConn(Conn)
                    .TipoDocAss = enumDocAssistencias.DocAssTransporte
                    st = .ValidarPedido(NumPedido, m_Ficha.ID)
                    If Not st Then
                        m_Message = .Mensagem
                    Else
                        .InserirPedido(NumPedido, 1)

                    End If
                End With
            End If
            If st Then
                If m_Produto.Novo Then
                    ' A new row gets the full total. IdLinha is assigned by the table identity,
                    ' which fixes the line order used later.
                    sSQL = "INSERT INTO EncPDA" & m_PDACod & _
                                    " ( IdProduto, QtCarga, NumPedido ) " & _
                                    "   VALUES ( " & m_Produto.ID & _
                                    "        , " & ConverteNumeroSQL(m_Produto.QtTotal().ToString) & _
                                    "        , " & NumPedido.ToString & ") "
                Else
                    sSQL = "UPDATE EncPDA" & m_PDACod & " SET QtCarga = " & ConverteNumeroSQL(m_Produto.QtTotal().ToString)
                    ' With order number 0, an update keeps the order number already stored on the
                    ' row.
                    If NumPedido > 0 Then
                        sSQL &= " , NumPedido = " & NumPedido
                    End If
                    sSQL &= " WHERE Idproduto = " & m_Produto.ID
                End If
                myCmd = Conn.CreateCommand()
                With myCmd
                    .Connection = Conn
                    .CommandText = sSQL
                    .ExecuteNonQuery()
                End With
                m_Message = "Operação realizada com sucesso."
                st = True
                ' Structure assignment copies the product, so later edits to m_Produto do not
                ' change what LastInfoQt shows.
                m_LastProduto = m_Produto
                If m_Produto.Novo Then
                    m_Linhas = m_Linhas + 1
                End If
                ' Adds only the entered amount. With 5 already loaded and 3 entered, the row
                ' stores 8 but the total grows by 3, and m_Linhas stays the same.
                m_QtTotal = m_QtTotal + m_Produto.QtIndicada
            End If
        Catch SqlExcept As System.Data.SqlClient.SqlException
            st = False
            m_Message = SqlExcept.Message
        End Try

        Conn.Close()
        Return st
    End Function
#End Region

#Region " ANULAR PEDIDO "
    ''' <summary>
    ''' Empties the working table of this device inside a transaction. The table itself remains, and
    ''' in-memory counters are not reset here; Limpar does that.
    ''' </summary>
    Public Function AnularPedido() As Boolean
        Dim st As Boolean
        Dim myCmd As SqlCommand
        Dim Conn As New System.Data.SqlClient.SqlConnection(sConnection)
        Dim sSQL As String
        Dim Transaction As System.Data.SqlClient.SqlTransaction
        Try
            Conn.Open()
        Catch SqlExcept As System.Data.SqlClient.SqlException
            m_Message = SqlExcept.Message
            Return False
        End Try

        st = True
        sSQL = ""
        Transaction = Conn.BeginTransaction
        Try

            sSQL = "DELETE FROM EncPDA" & m_PDACod

            myCmd = Conn.CreateCommand()
            With myCmd
                .Connection = Conn
                .CommandText = sSQL
                .Transaction = Transaction
                .ExecuteNonQuery()
            End With
            st = True
        Catch SqlExcept As System.Data.SqlClient.SqlException
            st = False
            m_Message = SqlExcept.Message
        End Try
        If st = True Then
            Transaction.Commit()
        Else
            Transaction.Rollback()
        End If
        Conn.Close()

        Return st
    End Function

    ''' <summary>
    ''' Deletes by product ID, so every row for that product goes. m_Linhas and m_QtTotal are not
    ''' adjusted.
    ''' </summary>
    Public Function EliminarLinha(ByVal ID As Integer) As Boolean
        Dim st As Boolean
        Dim myCmd As SqlCommand
        Dim Conn As New System.Data.SqlClient.SqlConnection(sConnection)
        Dim sSQL As String
        Dim Transaction As System.Data.SqlClient.SqlTransaction
        Try
            Conn.Open()
        Catch SqlExcept As System.Data.SqlClient.SqlException
            m_Message = SqlExcept.Message
            Return False
        End Try

        st = True
        sSQL = ""
        Transaction = Conn.BeginTransaction
        Try

            sSQL = "DELETE FROM EncPDA" & m_PDACod & _
                        " WHERE IdProduto = " & ID
            myCmd = Conn.CreateCommand()
            With myCmd
                .Connection = Conn
                .CommandText = sSQL
                .Transaction = Transaction
                .ExecuteNonQuery()
            End With
            st = True
        Catch SqlExcept As System.Data.SqlClient.SqlException
            st = False
            m_Message = SqlExcept.Message
        End Try
        If st = True Then
            Transaction.Commit()
        Else
            Transaction.Rollback()
        End If
        Conn.Close()

        Return st

    End Function
#End Region

#Region " REgistar Pedidos"
    ''' <summary>
    ''' Operation 0 saves a transport document, and the date, delivery, volume, note and print
    ''' arguments apply only to that path. Any other operation creates a numbered order, where only
    ''' the date, time and receipt flag are passed on.
    ''' </summary>
    Public Function FecharPedido(ByVal Operacao As Integer, ByVal CodDoc As String, ByVal Ano As Integer, _
                                ByVal Mes As Integer, ByVal Dia As Integer, _
                                ByVal hora As Integer, ByVal minutos As Integer, _
                                ByVal Volumes As Integer, ByVal Expedicao As String, _
                                ByVal RefExterna As String, ByVal Descarga As String, ByVal Obs1 As String, _
                                ByVal Obs2 As String, ByVal Obs3 As String, _
                                ByVal ImpDoc As Boolean, ByVal ImpGuia As Boolean, ByVal ImpEtiq As Boolean, _
                                ByVal bImpRecibo As Boolean) As Boolean

        m_RefPedido = ""
        If Operacao = 0 Then

            FecharPedido = GravarDocumento(CodDoc, Ano, Mes, Dia, hora, minutos, Volumes, Expedicao, RefExterna, Descarga, Obs1, Obs2, Obs3, ImpDoc, ImpGuia, ImpEtiq)
        Else

            FecharPedido = EnviarPedido(Operacao, Ano, Mes, Dia, hora, minutos, bImpRecibo)


        End If

        Return FecharPedido

    End Function

    ''' <summary>
    ''' Runs everything in one transaction. It inserts the header, reads back its IdOp, copies
    ''' working rows with a positive quantity as detail lines, writes eleven key/value info rows and
    ''' updates the header with the load date, options and volumes. It then registers the attached
    ''' customer orders, commits only if every step succeeded, and rolls back otherwise.
    ''' </summary>
    Private Function GravarDocumento(ByVal CodDoc As String, ByVal Ano As Integer, _
                                ByVal Mes As Integer, ByVal Dia As Integer, _
                                ByVal hora As Integer, ByVal minutos As Integer, _
                                 ByVal Volumes As Integer, ByVal Expedicao As String, _
                                ByVal RefExterna As String, ByVal Descarga As String, ByVal Obs1 As String, _
                                ByVal Obs2 As String, ByVal Obs3 As String, _
                                ByVal ImpDoc As Boolean, ByVal ImpGuia As Boolean, ByVal ImpEtiq As Boolean) As Boolean

        Dim Conn As New System.Data.SqlClient.SqlConnection(sConnection)
        Dim myCmd As SqlCommand
        Dim Dt As Date
        Dim Tm As String
        Dim st As Boolean
        Dim sSQL As String
        Dim st_op1 As String


        Try
            Conn.Open()
        Catch SqlExcept As System.Data.SqlClient.SqlException
            m_Message = SqlExcept.Message
            st = False
            Exit Function
        End Try

        st = True
        sSQL = ""
        ' DateSerial rolls out-of-range parts forward. For example, month 1 with day 32 becomes 1
        ' February.
        Dt = DateSerial(Ano, Mes, Dia)
        ' Hour 9 and minute 5 give "09:05", which is cut to 5 characters when stored.
        Tm = hora.ToString("00") & ":" & minutos.ToString("00")
        st_op1 = ""
        Dim Transaction As System.Data.SqlClient.SqlTransaction
        Transaction = Conn.BeginTransaction
        With m_ListaPedidos
            ' The order list joins this connection and transaction, so its registration is rolled
            ' back together with the document on failure.
            .SetConn(Conn, Transaction)
            .TipoDocAss = enumDocAssistencias.DocAssTransporte
        End With
        m_PedidoID = 0
        sSQL = "INSERT INTO PdaOPMaster " & _
                    "(CodPdaOP, StatusOp, TipoEntOp, IdEntidade, IdArmazem, " & _
                    "UserOp, DataOp, HoraOp,  ControloUser, Registo, ControloData )  " & _
                    "VALUES ( " & CVTextoSQL(m_PDACod) & ", -1 , 1, " & m_Ficha.ID & ", " & m_ArmazemID & ", " & _
                    CVTextoSQL(m_User) & ", CONVERT(nvarchar(10),GetDate(),120) , " & _
                    " CONVERT(nvarchar(5),GetDate(),108) , " & _
                    CVTextoSQL(m_User) & ", CONVERT(nvarchar(10),GetDate(),120) , " & _
                    "CONVERT(nvarchar(10),GetDate(),120) ) "
        myCmd = Conn.CreateCommand()
        With myCmd
            .Connection = Conn
            .Transaction = Transaction
            .CommandText = sSQL
        End With
        Try

            myCmd.ExecuteNonQuery()
        Catch SqlExcept As System.Data.SqlClient.SqlException
            st = False
            m_Message = SqlExcept.Message
        End Try
        Dim Reader As SqlDataReader
        Dim ID As Integer
        If st Then
            Reader = Nothing
            myCmd.CommandText = "SELECT MAX(IdOp) As Maximo FROM PdaOPMaster WHERE CodPdaOP = " & CVTextoSQL(m_PDACod)
            Try
                Reader = myCmd.ExecuteReader()
            Catch SqlExcept As System.Data.SqlClient.SqlException
                st = False
                m_Message = SqlExcept.Message
            End Try
            If st Then
                Try

                    If Reader.Read Then
                        ID = Reader.GetValue(Reader.GetOrdinal("Maximo"))
                        m_PedidoID = ID
                    Else
                        st = False
                        m_Message = "Falha ao obter o Nº do Pedido"
                    End If
                    Reader.Close()
                Catch ex As Exception
                    st = False
                    m_Message = ex.Message
                End Try
            End If

            ' Jaa posso associar as linhas.
            If st Then
                ' IdLinha becomes the line number and NumPedido is stored in DescLinOp. Rows with
                ' zero quantity are not copied.
                sSQL = "INSERT INTO PdaOpDetail " & _
                            "( IdOp, NumLinOp, IdProduto, QtLinOp, DescLinOp, " & _
                            " Registo, ControloData, COntroloUser ) " & _
                            " SELECT " & m_PedidoID & " AS ID, " & _
                            "IdLinha, IdProduto, QtCarga, NumPedido, " & _
                            " CONVERT( NVARCHAR(10), GETDATE(), 120) AS X, " & _
                            " CONVERT( NVARCHAR(10), GETDATE(), 120) AS Y, " & _
                            CVTextoSQL(m_User) & _
                            " FROM EncPDA" & m_PDACod & " WHERE QtCarga > 0 "

                myCmd = Conn.CreateCommand()
                With myCmd
                    .Connection = Conn
                    .Transaction = Transaction
                    .CommandText = sSQL
                End With
                Try
                    myCmd.ExecuteNonQuery()
                Catch SqlExcept As System.Data.SqlClient.SqlException
                    st = False
                    m_Message = SqlExcept.Message
                End Try
            End If
            ' JAa posso gravar as linhas de informação pedidas.
            If st Then

                ' Bounds of 10 give 11 slots, indexes 0 to 10. A row is written for every key,
                ' even when its value is empty.
                Dim KeyWord(10), KeyValue(10) As String
                Dim i As Integer
                KeyWord(0) = "DOC" : KeyValue(0) = CodDoc
                KeyWord(1) = "NOME" : KeyValue(1) = m_Ficha.Nome
                KeyWord(2) = "MORA" : KeyValue(2) = m_Ficha.Morada
                KeyWord(3) = "LOCA" : KeyValue(3) = m_Ficha.Localidade
                KeyWord(4) = "CPOSTAL" : KeyValue(4) = m_Ficha.Cpostal
                KeyWord(5) = "NIF" : KeyValue(5) = m_Ficha.NIF
                KeyWord(6) = "REXT" : KeyValue(6) = RefExterna
                KeyWord(7) = "DESC" : KeyValue(7) = Descarga
                KeyWord(8) = "OBS1" : KeyValue(8) = Obs1
                KeyWord(9) = "OBS2" : KeyValue(9) = Obs2
                KeyWord(10) = "OBS3" : KeyValue(10) = Obs3
                For i = 0 To 10
                    sSQL = "INSERT INTO PdaOpInfo( IdOp, KeyOp, ValueOP ) " & _
                            " VALUES ( " & m_PedidoID & ", " & CVTextoSQL(KeyWord(i)) & ", " & CVTextoSQL(KeyValue(i)) & " )"
                    myCmd = Conn.CreateCommand()
                    With myCmd
                        .Connection = Conn
                        .Transaction = Transaction
                        .CommandText = sSQL
                    End With
                    Try
                        myCmd.ExecuteNonQuery()
                    Catch SqlExcept As System.Data.SqlClient.SqlException
                        st = False
                        m_Message = SqlExcept.Message
                    End Try
                    ' The first failed insert stops the loop, and the whole transaction is rolled
                    ' back below.
                    If Not st Then
                        Exit For
                    End If
                Next
            End If
            If st Then
                ' One character per flag, in the order document, guide, labels. True, False, True
                ' gives "101".
                st_op1 = st_op1 & IIf(ImpDoc, "1", "0").ToString
                st_op1 = st_op1 & IIf(ImpGuia, "1", "0").ToString
                st_op1 = st_op1 & IIf(ImpEtiq, "1", "0").ToString
                ' Pads with zeros and keeps 20 characters, so "101" becomes
                ' "10100000000000000000".
                st_op1 = Mid(st_op1 & "00000000000000000000000", 1, 20)
                Try
                    sSQL = "UPDATE PdaOpMaster " & _
                            "SET StatusOp = 0 , " & _
                            "DtCargaOp = " & CVDataTextoSQL(Dt) & ", " & _
                            "HrCargaOp = " & CVTextoLeftSQL(Tm, 5) & ", " & _
                            "OpcoesOp = " & CVTextoLeftSQL((st_op1), 20) & ", " & _
                            "NVolumesOp = " & Volumes & ", " & _
                            "ExpedicaoOp = " & CVTextoLeftSQL(Expedicao, 50) & ", " & _
                            "TipoOP = 2 " & _
                            " WHERE IdOp = " & m_PedidoID

                    myCmd = Conn.CreateCommand()
                    With myCmd
                        .Connection = Conn
                        .Transaction = Transaction
                        .CommandText = sSQL
                        .ExecuteNonQuery()
                    End With
                    st = True
                Catch SqlExcept As System.Data.SqlClient.SqlException
                    st = False
                    m_Message = "Fechar Pedido:" & SqlExcept.Message
                End Try

            End If
            If st Then
                ' This is the last step inside the transaction, so a registration failure also
                ' undoes the header, lines and info rows.
                st = m_ListaPedidos.RegistarPedidos(True, m_Ficha.ID, Dt)
                If Not st Then m_Message = m_ListaPedidos.Mensagem
            End If
        End If
        If st = True Then
            Transaction.Commit()
        Else
            Try
                Transaction.Rollback()
            Catch SqlExcept As System.Data.SqlClient.SqlException
                st = False
                m_Message = SqlExcept.Message
            End Try
        End If
        Conn.Close()

        Return st


    End Function

    ' Nova Função para registar os pedidos

    Private Function EnviarPedido(ByVal Operacao As Integer, ByVal Ano As Integer, _
                                ByVal Mes As Integer, ByVal Dia As Integer, _
                                ByVal hora As Integer, ByVal minutos As Integer, ByVal ImpRecibo As Boolean) As Boolean

        ' Creates an order in PedidoMaster from the working table. It takes a sequence number from
        ' m_Parametros, inserts the header, reads back its IdPedido, copies lines with positive
        ' quantity, and optionally adds a PdaOPMaster row pointing at the order. All inserts share
        ' one transaction.
        Dim Conn As New System.Data.SqlClient.SqlConnection(sConnection)
        Dim myCmd As SqlCommand
        Dim Dt As Date
        Dim Tm As String
        Dim st As Boolean
        Dim sSQL As String
        Dim st_op1 As String


        Try
            Conn.Open()
        Catch SqlExcept As System.Data.SqlClient.SqlException
            m_Message = SqlExcept.Message
            st = False
            Exit Function
        End Try
        st = True
        sSQL = ""
        Dt = DateSerial(Ano, Mes, Dia)
        Tm = hora.ToString("00") & ":" & minutos.ToString("00")
        st_op1 = ""

        ' Pedir a geração de um numero
        If Not m_Parametros.GeraNumero() Then
            ' No transaction has begun yet, so closing the connection is the only cleanup needed.
            Conn.Close()
            m_Message = "GERAR NÚMERO:" & m_Parametros.Message
            Return False
        End If
        ' The generated number is kept in Num because m_PedidoID is replaced by the IdPedido read
        ' back below. It is stored as NumSeqPedido and used in the final reference.
        m_PedidoID = m_Parametros.Numero
        Dim Num As Integer = m_PedidoID
        Dim st_tp As Integer
        ' Turns the screen operation into the document type code for the order header.
        st_tp = ConverterOperacao(Operacao)

        ' Gerar o Cabeçalho do Pedido
        Dim Transaction As System.Data.SqlClient.SqlTransaction
        Transaction = Conn.BeginTransaction


        ' The machine code is "PC" plus the device code. The entity and warehouse are stored by
        ' code, not by ID.
        sSQL = "INSERT INTO PedidoMaster (CodMaqPedido, DataMaqPedido, HoraMaqPedido, " & _
                    " NumSeqPedido, TipoDocPedido, CodEntPedido, CodArm, DataRegPedido, HoraRegPedido ) " & _
                    " VALUES ( " & CVTextoSQL("PC" & m_PDACod) & _
                    ", CONVERT(NVARCHAR(10), GETDATE(),120) , CONVERT(NVARCHAR(5),GETDATE(),108) , " & _
                    m_PedidoID & ", " & st_tp & ", " & _
                    CVTextoSQL(m_Ficha.Codigo) & ", " & CVTextoSQL(m_ArmazemCod) & ", " & _
                    " CONVERT(nvarchar(10),GetDate(),120) , CONVERT(nvarchar(5),GetDate(),108) ) "

        myCmd = Conn.CreateCommand()
        With myCmd
            .Connection = Conn
            .Transaction = Transaction
            .CommandText = sSQL
        End With
        Try

            myCmd.ExecuteNonQuery()
        Catch SqlExcept As System.Data.SqlClient.SqlException
            st = False
            m_Message = SqlExcept.Message
        End Try
        Dim Reader As SqlDataReader
        Dim ID As Integer
        If st Then
            Reader = Nothing
            ' From here on, m_PedidoID is the IdPedido that the detail lines and the optional
            ' PdaOPMaster row refer to.
            myCmd.CommandText = "SELECT MAX(IdPedido) As Maximo FROM PedidoMaster " & _
                    " WHERE CodMaqPedido = " & CVTextoSQL("PC" & m_PDACod) & _
                    " AND NumSeqPedido = " & m_PedidoID
            Try
                Reader = myCmd.ExecuteReader()
            Catch SqlExcept As System.Data.SqlClient.SqlException
                st = False
                m_Message = SqlExcept.Message
            End Try
            If st Then
                Try

                    If Reader.Read Then
                        ID = Reader.GetValue(Reader.GetOrdinal("Maximo"))
                        m_PedidoID = ID

                    Else
                        st = False
                        m_Message = "Falha ao obter o Nº do Pedido"
                    End If
                    Reader.Close()
                Catch ex As Exception
                    st = False
                    m_Message = ex.Message
                End Try
            End If

            ' Jaa posso associar as linhas.
            If st Then
                ' The join with Produto swaps the product ID for its reference. Prices and price
                ' type are written as 0, and lines keep scan order through IdLinha.
                sSQL = "INSERT INTO PedidoDetail ( IdPedidoLin, CodArtLin, PrArtLin, " & _
                            " QtArtLin, TipoPreco ) " & _
                            " SELECT " & m_PedidoID & " AS ID, " & _
                            "RefProduto, 0 as Pr, QtCarga, " & _
                            " 0 AS Tpr " & _
                            " FROM EncPDA" & m_PDACod & " M " & _
                            " INNER JOIN Produto AS P ON M.IdProduto = P.IdProduto " & _
                            " WHERE QtCarga > 0 " & _
                            " ORDER BY IdLinha "

                myCmd = Conn.CreateCommand()
                With myCmd
                    .Connection = Conn
                    .Transaction = Transaction
                    .CommandText = sSQL
                End With
                Try
                    myCmd.ExecuteNonQuery()
                Catch SqlExcept As System.Data.SqlClient.SqlException
                    st = False
                    m_Message = SqlExcept.Message
                End Try
            End If
            ' This row stores the entity type chosen in IniciarPesquisa and the order's IdPedido
            ' as its document ID.
            If st And ImpRecibo Then
                sSQL = "INSERT INTO PdaOPMaster " & _
                            "(CodPdaOP, StatusOp, IdDocumento, " & _
                            " TipoOp, TipoEntOp, IdEntidade, IdArmazem, " & _
                            "UserOp, DataOp, HoraOp,  ControloUser, Registo, ControloData )  " & _
                            "VALUES ( " & CVTextoSQL(m_PDACod) & ", 0, " & m_PedidoID & ", " & _
                            "4, " & m_EntidadeTipo & ", " & m_Ficha.ID & ", " & m_ArmazemID & ", " & _
                            CVTextoSQL(m_User) & ", CONVERT(nvarchar(10),GetDate(),120) , " & _
                            " CONVERT(nvarchar(5),GetDate(),108) , " & _
                            CVTextoSQL(m_User) & ", CONVERT(nvarchar(10),GetDate(),120) , " & _
                            "CONVERT(nvarchar(10),GetDate(),120) ) "

                myCmd = Conn.CreateCommand()
                With myCmd
                    .Connection = Conn
                    .Transaction = Transaction
                    .CommandText = sSQL
                End With
                Try

                    myCmd.ExecuteNonQuery()
                Catch SqlExcept As System.Data.SqlClient.SqlException
                    st = False
                    m_Message = SqlExcept.Message
                End Try
            End If
        End If
        If st = True Then
            Transaction.Commit()
            ' Built from the generated number, not from IdPedido. For example, device "07" and
            ' number 42 give "PC07/000042". It is set only after a successful commit.
            m_RefPedido = "PC" & m_PDACod & "/" & Num.ToString("000000")
        Else
            Try
                Transaction.Rollback()
            Catch SqlExcept As System.Data.SqlClient.SqlException
                st = False
                m_Message = SqlExcept.Message
            End Try
        End If
        Conn.Close()

        Return st


    End Function


    ''' <summary>
    ''' Screen operations 1–6 map to document type codes; for example, 4 gives 8. Any value not
    ''' listed, including 0, gives -1.
    ''' </summary>
    Private Function ConverterOperacao(ByVal Op As Integer) As Integer
        Dim st As Integer = -1
        Select Case Op
            Case 1 ' Carregar Viaturas
                st = 1
            Case 2 ' Cargas com Devolução ao CD
                st = 3
            Case 3 ' Cargas com Devolução a fornecedores
                st = 0
            Case 4 ' Transferencia de Lojas
                st = 8
            Case 5 ' Recepção de Cargas
                st = 6
            Case 6 ' Contagem de Imobilizado
                st = 7
        End Select
        Return st
    End Function
#End Region

#Region " Criar Tabela Arquivos "

    ''' <summary>
    ''' Drops and recreates this device's working table, so each entity lookup starts with an empty
    ''' line list. The drop error raised when the table does not exist yet is ignored, while a
    ''' failed create returns False.
    ''' </summary>
    Public Function CriarTabelaArquivo() As Boolean
        Dim Conn As New System.Data.SqlClient.SqlConnection(sConnection)
        Dim myCmd As SqlCommand
        Dim sSQL As String
        Dim st As Boolean

        Try
            Conn.Open()
        Catch SqlExcept As System.Data.SqlClient.SqlException
            m_Message = SqlExcept.Message
            st = False
            Exit Function

        End Try
        st = True
        sSQL = ""
        ' One command object serves both statements.
        myCmd = Conn.CreateCommand()
        Try
            sSQL = "DROP TABLE EncPDA" & m_PDACod

            With myCmd
                .Connection = Conn
                .CommandText = sSQL
                .ExecuteNonQuery()

            End With
        Catch SqlExcept As System.Data.SqlClient.SqlException

        End Try
        ' IdLinha is an identity starting at 1, so rows are numbered in insertion order. QtCarga
        ' uses the money type, and NumPedido holds the attached customer order or 0.
        sSQL = "CREATE TABLE  EncPDA" & m_PDACod & _
                " ( " & _
                "IdLinha Integer Identity(1,1), " & _
                "IdProduto Integer, " & _
                " QtCarga Money, " & _
                "NumPedido Integer " & _
                ") "
        Try
            With myCmd
                .Connection = Conn
                .CommandText = sSQL
                .ExecuteNonQuery()

            End With
        Catch SqlExcept As System.Data.SqlClient.SqlException
            st = False
            m_Message = "Falha a Criar Tabela Resumo:" & SqlExcept.Message
        End Try
        Conn.Close()
        Return st


    End Function

#End Region

#Region " Validaç Produto "
    ''' <summary>
    ''' Identifies the scanned code (barcode first, then reference) and reads any existing working
    ''' row for it. This sets Novo, QtCarga and Pedido for the next RegistarLinha. A product already
    ''' loaded with 5 gives Novo False and QtCarga 5.
    ''' </summary>
    Public Function ValidaQtProduto(ByVal Codigo As String) As Boolean
        Dim Conn As New System.Data.SqlClient.SqlConnection(sConnection)
        Dim st As Boolean
        Dim sSQL, TxtOperacao As String
        Try
            Conn.Open()
        Catch SqlExcept As System.Data.SqlClient.SqlException
            m_Message = SqlExcept.Message
            st = False
            Exit Function
        End Try

        st = True

        TxtOperacao = IIf(m_EntidadeTipo = 1, "Cliente", "Fornecedor").ToString
        sSQL = ""
        ' Primeiro identificar o produto
        st = PesquisaProduto(Codigo, False)
        ' Novo and Pedido are reset before the result is checked, so a failed lookup still leaves
        ' the product marked as new with no order.
        m_Produto.Novo = True
        m_Produto.Pedido = 0
        If st Then
            ' Está registado no Deposito Central -> OK
            sSQL = "SELECT  QtCarga, NumPedido " & _
                        " FROM EncPDA" & m_PDACod & " WHERE IdProduto  = " & m_Produto.ID
            Dim myCmd As New SqlCommand(sSQL, Conn)
            Dim Reader As SqlDataReader = Nothing
            Try
                Reader = myCmd.ExecuteReader()
            Catch SqlExcept As System.Data.SqlClient.SqlException
                st = False
                m_Message = SqlExcept.Message
            End Try


            If st Then
            Try

                If Reader.Read Then
                    m_Produto.Novo = False
                    ' If either stored column cannot be converted, both fall back to zero while
                    ' Novo stays False, so RegistarLinha will still update rather than insert.
                    Try
                        m_Produto.QtCarga = Reader.GetValue(Reader.GetOrdinal("QtCarga"))
                        m_Produto.Pedido = Reader.GetValue(Reader.GetOrdinal("NumPedido"))
                    Catch ex As Exception
                        m_Produto.QtCarga = 0.0
                        m_Produto.Pedido = 0
                    End Try
                Else
                    m_Produto.QtCarga = 0.0
                    m_Produto.Novo = True
                    m_Produto.Pedido = 0
                End If
                Reader.Close()

            Catch DataExcept As DataException
                st = False
                m_Message = DataExcept.Message
            End Try
            End If
        End If

        ' The connection used for the working-table read is closed here. PesquisaProduto used and
        ' closed its own.
        Conn.Close()
        Return st
    End Function
#End Region
End Class
