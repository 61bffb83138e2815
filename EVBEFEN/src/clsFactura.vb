Imports System.Data.SqlClient
Imports EVBEFEN.Cyraren.Rotinas

''' <summary>
''' Drives one dispatch session for a single customer or supplier. PesquisaEntidade finds the entity
''' and builds the device's work tables, and PesquisaArmazem sets the warehouse. ValidaQtEncProduto
''' and GeraLinhasTextos run against those work tables. FecharPedido writes the order, and
''' EliminarOPedido cancels it. Every method opens and closes its own SqlConnection. Methods report
''' failure through a False, 0 or -1 result and leave the reason in Message.
''' </summary>
Public Class clsFactura
    ''' <summary>
    ''' Connection string handed in by the caller. Each method builds a fresh SqlConnection from it.
    ''' </summary>
    Private sConnection As String
    ''' <summary>
    ''' Device code. It is appended to the work table names EncPDA, EncNS and EncTx, so each device
    ''' works on its own set of tables, and it is stored as CodPdaOP in the order header.
    ''' </summary>
    Private m_PDACod As String
    ''' <summary>
    ''' Holds the reason for the most recent failure. Successful calls do not clear it, so read it
    ''' only after a method has reported failure.
    ''' </summary>
    Private m_Message As String
    Private m_Status As Boolean
    Private m_Ficha As ssEntidade
    ''' <summary>
    ''' A value of 1 selects the Cliente table, and any other value selects Fornecedor. The same
    ''' number also filters MovimentoEnc.TipoMovEnc when the pending-order table is built.
    ''' </summary>
    Private m_EntidadeTipo As Integer
    Private m_Produto As ssProduto
    Private m_LastProduto As ssProduto
    Private m_Linhas As Integer
    ''' <summary>
    ''' Set by PesquisaArmazem and written into the header as IdArmazem. It stays 0 until a
    ''' warehouse is found.
    ''' </summary>
    Private m_ArmazemID As Integer
    ''' <summary>
    ''' Set by FecharPedido after the header is inserted. EliminarOPedido and ProdutoNoPedido use it
    ''' as the IdOp key, so they act on the order that was closed most recently.
    ''' </summary>
    Private m_PedidoID As Integer
    Private m_User As String
    Private m_QtTotal As Decimal
    ''' <summary>
    ''' Not reset by Limpar. Only PesquisaEntidade sets it, clearing it at its own start.
    ''' </summary>
    Private m_ExisteEntidade As Boolean
    Public Sub New(ByVal sConnIni As String, ByVal PDA As String, ByVal TipoEntidade As Integer, ByVal CodigoUsr As String)
        sConnection = sConnIni
        m_Status = False
        m_PDACod = PDA
        m_EntidadeTipo = TipoEntidade
        m_User = CodigoUsr
        Limpar()
    End Sub
    ''' <summary>
    ''' Resets the session state without touching the database. m_ExisteEntidade is left alone.
    ''' ssEntidade.Clear leaves Codigo and NIF as they were.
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
    Public ReadOnly Property ExisteEntidade() As Boolean
        Get
            Return m_ExisteEntidade
        End Get
    End Property
    Public ReadOnly Property Message() As String
        Get
            Return m_Message
        End Get
    End Property
    ''' <summary>
    ''' ssEntidade is a structure, so the getter returns a copy. Changes to it take effect only when
    ''' the whole value is assigned back through the setter.
    ''' </summary>
    Public Property Ficha() As ssEntidade
        Get
            Return m_Ficha
        End Get
        Set(ByVal Value As ssEntidade)
            m_Ficha = Value
        End Set
    End Property
    ''' <summary>
    ''' Reads and writes the stored m_Produto directly. This avoids the copy that the Produto
    ''' property would hand back.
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
    ''' Builds the text as two-digit line count, arrow, loaded plus indicated quantity, then the
    ''' name. For example, 3 lines with QtCarga 2 and QtIndicada 1.5 for "X" give "03-&gt;3.50 - X",
    ''' with separators set by the current culture.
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
    ''' Looks up the entity by code in the Cliente or Fornecedor table and fills m_Ficha. If it is
    ''' found, it then calls CriarResumoEncomendas to rebuild the work tables. The overall result is
    ''' False when either step fails.
    ''' </summary>
    Public Function PesquisaEntidade(ByVal Codigo As String) As Boolean
        Dim Cmd As SqlCommand
        Dim cn As New SqlConnection(sConnection)
        ' Cleared before the connection is opened, so any early return leaves it False.
        m_ExisteEntidade = False
        Try
            cn.Open()
        Catch ex As SqlException
            m_Message = "ABRIR LIGAÇAO:" & ex.Message
            Return False
        End Try
        'Verificar se a Entidade existe
        Dim bOk As Boolean = True
        ' IIf evaluates both branches and returns Object, so ToString is needed to get the table
        ' name as a String.
        Dim cTipoEnt As String = IIf(m_EntidadeTipo = 1, "Cliente", "Fornecedor").ToString
        Dim Sql As String = "SELECT E.*  FROM  " & cTipoEnt & " AS E " & _
            " WHERE CodEntidade  =  " & CVTextoSQL(Codigo)
        Cmd = New SqlCommand(Sql, cn)
        Dim MyReader As SqlDataReader = Nothing
        Try
            MyReader = Cmd.ExecuteReader()
        Catch ex As SqlException
            bOk = False
            m_Message = "Pesquisa de Entidade:" & ex.Message
        End Try
        If bOk = True Then
            Try
                If MyReader.Read() Then
                    m_Ficha.Codigo = Codigo
                    ' GetValue returns Object, and VB converts it on assignment. A DBNull in ID,
                    ' Nome or Contencioso throws here, and that error is outside DataException, so it
                    ' is not handled by this Catch. Address, locality and notes read a DBNull as "".
                    m_Ficha.ID = MyReader.GetValue(MyReader.GetOrdinal("IdEntidade"))
                    m_Ficha.Nome = MyReader.GetValue(MyReader.GetOrdinal("NomeEntidade"))
                    m_Ficha.Morada = MyReader.GetValue(MyReader.GetOrdinal("MoraEntidade")).ToString()
                    m_Ficha.Localidade = MyReader.GetValue(MyReader.GetOrdinal("LocaEntidade")).ToString()
                    m_Ficha.Documento = MyReader.GetValue(MyReader.GetOrdinal("Obs3Entidade")).ToString()
                    m_Ficha.Contencioso = MyReader.GetValue(MyReader.GetOrdinal("ContenciosoEntidade"))
                    m_ExisteEntidade = True
                Else
                    bOk = False
                    m_Message = "Cliente não existe"
                End If
                MyReader.Close()
            Catch ex As DataException
                bOk = False
                m_Message = ex.Message
            End Try
        End If
        ' The connection is closed before CriarResumoEncomendas runs, because that method opens
        ' its own connection.
        cn.Close()
        If bOk = True Then
            bOk = CriarResumoEncomendas()
        End If
        Return bOk
    End Function
    ''' <summary>
    ''' Resolves a warehouse code to IdArmazem and stores it in m_ArmazemID for the header that
    ''' FecharPedido later writes.
    ''' </summary>
    Public Function PesquisaArmazem(ByVal Codigo As String) As Boolean
        Dim Cmd As SqlCommand
        Dim cn As New SqlConnection(sConnection)
        Try
            cn.Open()
        Catch ex As SqlException
            m_Message = ex.Message
            Return False
        End Try
        'Verificar se o Armazem existe
        Dim bOk As Boolean = True
        Dim Sql As String = "SELECT *  FROM  Armazem " & _
            " WHERE CodArmazem  =  " & CVTextoSQL(Codigo)
        Cmd = New SqlCommand(Sql, cn)
        Dim MyReader As SqlDataReader = Nothing
        Try
            MyReader = Cmd.ExecuteReader()
        Catch ex As SqlException
            bOk = False
            m_Message = ex.Message
        End Try
        If bOk = True Then
            Try
                If MyReader.Read() Then
                    m_ArmazemID = MyReader.GetValue(MyReader.GetOrdinal("IdArmazem"))
                Else
                    bOk = False
                    m_Message = "Armazem não existe"
                End If
                MyReader.Close()
            Catch ex As DataException
                bOk = False
                m_Message = ex.Message
            End Try
        End If
        cn.Close()
        Return bOk
    End Function
    ''' <summary>
    ''' With bCodigo False it searches by barcode first, and if there is no match it searches again
    ''' by reference. With bCodigo True it searches by reference only. A match fills m_Produto and
    ''' zeroes its pending and loaded quantities.
    ''' </summary>
    Public Function PesquisaProduto(ByVal Codigo As String, ByVal bCodigo As Boolean) As Boolean
        Dim Cmd As SqlCommand
        Dim cn As New SqlConnection(sConnection)
        Try
            cn.Open()
        Catch ex As SqlException
            m_Message = ex.Message
            Return False
        End Try
        Dim bOk As Boolean = True
        Dim sSql As String = ""
        If bCodigo Then
            sSql = "SELECT IdProduto, RefProduto, DescProduto, " & _
             " CodBarraProduto, UsoNSProduto " & _
            " FROM  Produto " & _
            " WHERE RefProduto =  " & CVTextoSQL(Codigo)
        Else
            ' The length test keeps products with a blank barcode from matching an empty scanned
            ' code.
            sSql = "SELECT IdProduto, RefProduto, DescProduto, " & _
             " CodBarraProduto, UsoNSProduto " & _
            " FROM  Produto " & _
            " WHERE CodBarraProduto =  " & CVTextoSQL(Codigo) & " AND Len(CodBarraProduto) > 0 "

        End If
        Cmd = New SqlCommand(sSql, cn)
        Dim MyReader As SqlDataReader = Nothing
        Try
            MyReader = Cmd.ExecuteReader()
        Catch ex As SqlException
            bOk = False
            m_Message = ex.Message
        End Try
        If bOk Then
            Try
                If MyReader.Read() Then
                    m_Produto.ID = MyReader.GetValue(MyReader.GetOrdinal("IdProduto"))
                    m_Produto.Codigo = MyReader.GetValue(MyReader.GetOrdinal("RefProduto"))
                    m_Produto.Designacao = MyReader.GetValue(MyReader.GetOrdinal("DescProduto"))
                    m_Produto.CodBarras = MyReader.GetValue(MyReader.GetOrdinal("CodBarraProduto")).ToString()
                    m_Produto.QtEnc = 0
                    m_Produto.QtCarga = 0
                    ' True only when UsoNSProduto is exactly 1. Any other value means the product
                    ' takes no serial numbers.
                    m_Produto.UsaNSerie = (CInt(MyReader.GetValue(MyReader.GetOrdinal("UsoNSProduto"))) = 1)
                Else
                    If bCodigo = False Then
                        ' The fallback search runs on its own connection while this reader is
                        ' still open. Its result and message become the result of this call.
                        bOk = PesquisaProduto(Codigo, True)
                    Else
                        bOk = False
                        m_Message = "Produto não existe"
                    End If
                End If
                MyReader.Close()
            Catch ex As DataException
                bOk = False
                m_Message = ex.Message
            End Try
        End If
        cn.Close()
        Return bOk
    End Function
    ''' <summary>
    ''' The UPDATE sets QtLinOP to itself and so changes nothing. It is used only to count the
    ''' detail rows of m_PedidoID that hold this product. A nonzero count returns True.
    ''' </summary>
    Private Function ProdutoNoPedido(ByVal ProdutoID As Integer) As Boolean
        Dim bOk As Boolean
        Dim cn As New SqlConnection(sConnection)
        Try
            cn.Open()
        Catch ex As SqlException
            m_Message = ex.Message
            Return False
        End Try
        bOk = True
        Dim sSql As String
        sSql = "UPDATE PDAOpDetail SET QtLinOP = QtLinOp " & _
            " WHERE IdOp = " & m_PedidoID & " AND IdProduto = " & ProdutoID
        Dim Cmd As SqlCommand = New SqlCommand(sSql, cn)
        Try
            bOk = (Cmd.ExecuteNonQuery <> 0)
            If bOk = False Then
                m_Message = "Produto já registado na carga."
            End If
        Catch ex As SqlException
            ' A SQL error returns True, with the error text left in m_Message.
            bOk = True
            m_Message = ex.Message
        End Try
        cn.Close()
        Return bOk
    End Function
    ''' <summary>
    ''' Deletes the detail rows and then the header of m_PedidoID inside one transaction. If either
    ''' delete fails, both are rolled back and False is returned.
    ''' </summary>
    Public Function EliminarOPedido() As Boolean
        Dim cn As New SqlConnection(sConnection)
        Try
            cn.Open()
        Catch ex As SqlException
            m_Message = ex.Message
            Return False
        End Try
        Dim bOk As Boolean = True
        Dim Sql As String = ""
        Dim Cmd As SqlCommand = Nothing
        Dim Tran As SqlTransaction
        Tran = cn.BeginTransaction()
        Try
            ' Details are removed first, so a failed header delete leaves no header stripped of
            ' its lines.
            Sql = "DELETE FROM PdaOpDetail " & _
                " WHERE IdOp = " & m_PedidoID
            Cmd = cn.CreateCommand()
            With Cmd
                .Connection = cn
                .CommandText = Sql
                .Transaction = Tran
                .ExecuteNonQuery()
            End With
            bOk = True
        Catch ex As SqlException
            bOk = False
            m_Message = ex.Message
        End Try
        If bOk = True Then
            Try
                Sql = "DELETE FROM PdaOpMaster " & _
                    " WHERE IdOp = " & m_PedidoID
                ' The command from the first step is reused. It is already bound to the same
                ' connection and transaction.
                With Cmd
                    .Connection = cn
                    .CommandText = Sql
                    .Transaction = Tran
                    .ExecuteNonQuery()
                End With
                bOk = True
            Catch ex As SqlException
                bOk = False
                m_Message = "Anular Pedido:" & ex.Message
            End Try
        End If
        If bOk = True Then
            Tran.Commit()
        Else
            Tran.Rollback()
        End If
        cn.Close()
        Return bOk
    End Function
    ''' <summary>
    ''' Writes the whole order in one transaction. It inserts the header with StatusOp -1 and reads
    ''' back its IdOp, then inserts detail, serial-number and text rows from the work tables. Last,
    ''' it sets StatusOp 0 with the dispatch details. Any SQL failure rolls back every step.
    ''' </summary>
    Public Function FecharPedido(ByVal Ano As Integer, ByVal Mes As Integer, ByVal Dia As Integer, _
             ByVal hora As Integer, ByVal minutos As Integer, ByVal Volumes As Integer, _
            ByVal Expedicao As String, ByVal ImpDoc As Boolean, ByVal ImpGuia As Boolean, _
            ByVal ImpEtiq As Boolean) As Boolean
        Dim cn As New SqlConnection(sConnection)
        Try
            cn.Open()
        Catch ex As SqlException
            m_Message = ex.Message
            Return False
        End Try
        Dim Tran As SqlTransaction
        Tran = cn.BeginTransaction()
        Dim bOk As Boolean = True
        Dim Sql As String = ""
        ' DateSerial rolls out-of-range parts forward, so month 13 becomes January of the next
        ' year.
        Dim Data As Date = DateSerial(Ano, Mes, Dia)
        ' For example, hora 9 and minutos 5 give "09:05", which is trimmed to 5 characters in the
        ' final UPDATE.
        Dim Hr As String = hora.ToString("00") & ":" & minutos.ToString("00")
        Dim cFlags As String = ""
        Dim NumOp As Long = 0
        Dim Cmd As SqlCommand = cn.CreateCommand()
        m_PedidoID = 0
        'A.Criar o Registo na Master
        Sql = "INSERT INTO PdaOPMaster (CodPdaOP, StatusOp, TipoOp, TipoEntOp, IdEntidade, " & _
            "IdArmazem, UserOp, DataOp, HoraOp, " & _
            " ControloUser, Registo, ControloData ) " & _
            " VALUES ( " & CVTextoSQL(m_PDACod) & ", -1, 5 , " & m_EntidadeTipo & ", " & m_Ficha.ID & ", " & m_ArmazemID & ", " & _
            CVTextoSQL(m_User) & ", CONVERT(nvarchar(10),GetDate(),120) , CONVERT(nvarchar(5),GetDate(),108) , " & _
            CVTextoSQL(m_User) & ", CONVERT(nvarchar(10),GetDate(),120) , CONVERT(nvarchar(10),GetDate(),120) ) "
        ' The header is created with StatusOp -1 and TipoOp 5. It changes to status 0 only in the
        ' last step, after all lines are written.
        With Cmd
            .Transaction = Tran
            .CommandType = CommandType.Text
            .CommandText = Sql
        End With
        Try
            Cmd.ExecuteNonQuery()
        Catch ex As SqlException
            bOk = False
            m_Message = ex.Message
        End Try
        If bOk Then
            Dim MyReader As SqlDataReader = Nothing
            ' The new IdOp is taken as this device's highest IdOp, read inside the same
            ' transaction just after the insert.
            Cmd.CommandText = "SELECT MAX(IdOp) As Maximo FROM PdaOPMaster WHERE CodPdaOP = " & CVTextoSQL(m_PDACod)
            Try
                MyReader = Cmd.ExecuteReader()
            Catch ex As SqlException
                bOk = False
                m_Message = ex.Message
            End Try
            If bOk Then
                Try
                    If MyReader.Read() Then
                        Dim lMax As Integer = MyReader.GetValue(MyReader.GetOrdinal("Maximo"))
                        m_PedidoID = lMax
                    Else
                        bOk = False
                        m_Message = "Falha ao obter o Nº do Pedido"
                    End If
                    MyReader.Close()
                Catch ex As Exception
                    bOk = False
                    m_Message = ex.Message
                End Try
            End If
        End If
        If bOk Then
            'B.Obter a infnormação pendente e Criar as Linhas
            Dim MyReader As SqlDataReader = Nothing
            ' L1 is the current document line and I1 the previous one, which starts at -1 so the
            ' first row always opens a line. I2 is the product, I3 the running line number, and LA
            ' the serial-number marker.
            Dim L1, LA, I1, I2, I3 As Integer
            Dim QT As Decimal
            Dim SqlIns, NSerie As String
            I3 = 0
            I1 = -1 : L1 = -1 : LA = -1 : I2 = 0 : QT = 0
            NSerie = ""
            ' The INSERT texts are collected first and run only after the reader closes. While a
            ' SqlDataReader is open, its connection cannot execute other commands.
            Dim LinhasCtr As New ArrayList
            Dim NSCtr As New ArrayList
            Try
                ' The LEFT JOIN yields one row per serial number of a document line, or one row
                ' with CtrNS -1 when it has none. Ordering by IdLinhaDoc keeps each line's rows
                ' together for the change test below.
                Sql = "SELECT E.IdProduto, E.QtCarga, " & _
                    " E.IdLinhaDoc, ISNULL(M.IdLinhaDoc,-1) AS CtrNS, " & _
                    " M.NS AS NSerie " & _
                    " FROM EncPda" & m_PDACod & " AS E " & _
                    " LEFT JOIN EncNS" & m_PDACod & " AS M ON E.IdLinhaDoc = M.IdLinhaDoc " & _
                    " WHERE QtCarga > 0 " & _
                    " ORDER BY E.IdLinhaDoc "
                'Executar o Comando para ler as linhas
                With Cmd
                    .Transaction = Tran
                    .CommandText = Sql
                    MyReader = Cmd.ExecuteReader()
                End With
                'Repetir leitura das linhas
                While MyReader.Read()
                    '0.Obter os valores para uma linha
                    L1 = CInt(MyReader.GetValue(MyReader.GetOrdinal("IdlinhaDoc")).ToString())
                    ' All rows of one document line repeat the same EncPDA values, so the product
                    ' and quantity from its first row are the ones written.
                    I2 = CInt(MyReader.GetValue(MyReader.GetOrdinal("IdProduto")).ToString())
                    NSerie = MyReader.GetValue(MyReader.GetOrdinal("NSerie")).ToString()
                    QT = CDec(MyReader.GetValue(MyReader.GetOrdinal("QtCarga")).ToString())
                    '1.Se nova linha de documento, incrementar NumLin
                    If L1 <> I1 Then
                        I3 = I3 + 1
                        'A.Criar as Linhas de Detail
                        'Criar o Command 
                        SqlIns = "INSERT INTO PdaOpDetail ( " & _
                            " IdOp, NumLinOp, IdLinhaDoc, IdProduto, QtLinOP, " & _
                            " ControloUser, Registo, ControloData )" & _
                            "VALUES ( " & _
                            m_PedidoID & ", " & I3.ToString() & ", " & L1.ToString() & ", " & _
                            I2.ToString() & ", " & ConverteNumeroSQL(QT.ToString()) & ", " & _
                            CVTextoSQL(m_User) & ", CONVERT(nvarchar(10),GetDate(),120) , " & _
                            "CONVERT(nvarchar(10),GetDate(),120)  )"
                        'Guardar o comando na lista
                        LinhasCtr.Add(SqlIns)
                    End If
                    '2.Se a linha TEM NS, Criar C/campo preenchido
                    LA = CInt(MyReader.GetValue(MyReader.GetOrdinal("CtrNS")).ToString())
                    ' -1 comes from the ISNULL default and means the line has no serial number, so
                    ' no PdaOpDetNS row is made.
                    If LA <> -1 Then
                        'A.Criar as Linhas de NUmeros de serie
                        SqlIns = _
                            "INSERT INTO PdaOpDetNS ( " & _
                            " IdOp, IdLinhaDoc, IdProduto, NS " & _
                            ")VALUES ( " & _
                            m_PedidoID.ToString() & ", " & L1.ToString() & ", " & _
                            I2.ToString() & ", " & CVTextoSQL(NSerie) & " )"
                        'Guardar o comando na lista
                        NSCtr.Add(SqlIns)
                    End If
                    '3.Continuar
                    I1 = L1
                End While
                MyReader.Close()
                'Executar os comandos para o pedido
                For I As Integer = 0 To LinhasCtr.Count - 1
                    SqlIns = CStr(LinhasCtr(I))
                    With Cmd
                        .Transaction = Tran
                        .CommandType = CommandType.Text
                        .CommandText = SqlIns
                        .ExecuteNonQuery()
                    End With
                Next
                'Executar os comandos para o NS
                For I As Integer = 0 To NSCtr.Count - 1
                    SqlIns = CStr(NSCtr(I))
                    With Cmd
                        .Transaction = Tran
                        .CommandType = CommandType.Text
                        .CommandText = SqlIns
                        .ExecuteNonQuery()
                    End With
                Next

                'Criar Textos associados
                Sql = "INSERT INTO PdaOpDetNS ( " & _
                    " IdOp, IdLinhaDoc, IdProduto, NS )" & _
                    " SELECT " & m_PedidoID.ToString() & " AS ID, " & _
                    " Idtx, 0, Texto " & _
                    " FROM EncTx" & m_PDACod & _
                    " WHERE ABS(LinhaSel) = 1 " & _
                    " ORDER BY IdTx "
                ' Selected text lines go into PdaOpDetNS with IdTx as IdLinhaDoc, IdProduto 0 and
                ' the text as NS. IdProduto 0 sets them apart from serial-number rows. ABS lets
                ' LinhaSel values of 1 and -1 both qualify.
                With Cmd
                    .Transaction = Tran
                    .CommandType = CommandType.Text
                    .CommandText = Sql
                    .ExecuteNonQuery()
                End With
                bOk = True
            Catch ex As SqlException
                bOk = False
                m_Message = "Gravar Linhas:" & ex.Message
            End Try
        End If
        If bOk = True Then
            ' Each print option adds one digit. Zeros are appended and the string is cut to 20
            ' characters, so ImpDoc alone gives "1" followed by nineteen zeros.
            cFlags = cFlags & IIf(ImpDoc, "1", "0").ToString & _
                    IIf(ImpGuia, "1", "0").ToString & _
                    IIf(ImpEtiq, "1", "0").ToString
            cFlags = cFlags & "00000000000000000000000"
            cFlags = Mid(cFlags, 1, 20)
            Try
                Sql = "UPDATE PdaOpMaster " & _
                    " SET StatusOp = 0 , DtCargaOp = " & CVDataTextoSQL(Data) & _
                    ", HrCargaOp = " & CVTextoLeftSQL(Hr, 5) & _
                    ", OpcoesOp = " & CVTextoLeftSQL(cFlags, 20) & _
                    ", NVolumesOp = " & Volumes & _
                    ", ExpedicaoOp = " & CVTextoLeftSQL(Expedicao, 50) & _
                    ", TipoOp = 5 " & _
                    " WHERE IdOp = " & m_PedidoID
                ' A new command is created here. It gets the transaction again, because every
                ' command on this connection must carry it.
                Cmd = cn.CreateCommand()
                With Cmd
                    .Transaction = Tran
                    .CommandText = Sql
                    .ExecuteNonQuery()
                End With
                bOk = True
            Catch ex As SqlException
                bOk = False
                m_Message = "Fechar Pedido:" & ex.Message
            End Try
        End If
        ' Commit happens only when every step succeeded. Otherwise the rollback also removes the
        ' header inserted in step A.
        If bOk = True Then
            Tran.Commit()
        Else
            Tran.Rollback()
        End If
        cn.Close()
        Return bOk
    End Function
    ''' <summary>
    ''' Rebuilds the three work tables for m_Ficha.ID, so the entity must already be loaded. It
    ''' returns False when the entity has no pending order lines.
    ''' </summary>
    Public Function CriarResumoEncomendas() As Boolean
        Dim cn As New SqlConnection(sConnection)
        Try
            cn.Open()
        Catch ex As SqlException
            m_Message = ex.Message
            Return False
        End Try
        Dim bOk As Boolean = True
        Dim Sql As String
        Dim SqlDel As String
        Dim SqlNS As String = ""
        Dim SqlTx As String = ""
        Dim I As Long = -1
        Dim cTipoEnt As String = IIf(m_EntidadeTipo = 1, "Cliente", "Fornecedor").ToString
        'Eliminar as Tabelas se Existirem
        SqlDel = ""
        Dim Cmd As SqlCommand = cn.CreateCommand()
        Try
            ' Each DROP is in its own Try with an empty Catch. A table that does not exist yet is
            ' skipped, and the next DROP still runs.
            SqlDel = "DROP TABLE EncPDA" & m_PDACod
            With Cmd
                .Connection = cn
                .CommandText = SqlDel
                .ExecuteNonQuery()
            End With
        Catch ex As SqlException
        End Try
        Try
            SqlDel = "DROP TABLE EncNS" & m_PDACod
            With Cmd
                .Connection = cn
                .CommandText = SqlDel
                .ExecuteNonQuery()
            End With
        Catch ex As SqlException
        End Try
        Try
            SqlDel = "DROP TABLE EncTx" & m_PDACod
            With Cmd
                .Connection = cn
                .CommandText = SqlDel
                .ExecuteNonQuery()
            End With
        Catch ex As SqlException
        End Try
        'A.Criar a tabela com os Produtos por encomendar 
        Sql = "SELECT " & _
        " E.IdEntidade, " & _
        " M.IdProduto, M.IdLinhaDoc, L.IdDocumento, " & _
        " ISNULL(L.QuantLinhaDoc,0) - ISNULL(L.QuantGastaLinhaDoc,0) As QTEnc, " & _
        " ISNULL(L.QuantLinhaDoc,0) - ISNULL(L.QuantLinhaDoc,0) AS QtCarga " & _
        " INTO EncPDA" & m_PDACod & _
            " FROM " & cTipoEnt & " AS E " & _
            " INNER JOIN MovimentoEnc AS M ON ( E.IdEntidade = M.IdEntidade " & _
            " AND M.TipoMovEnc = " & m_EntidadeTipo & " ) " & _
            " INNER JOIN LinhaDocumento AS L ON M.IdLinhaDoc = L.IdLinhaDoc " & _
            " WHERE E.IdEntidade = " & m_Ficha.ID
        'Estrutura Para acolher os NS's
        SqlNS = "CREATE TABLE EncNS" & m_PDACod & " (" & _
            "IdLinhaDoc Integer, IdProduto Integer, Ordem Integer, NS nVarChar(50) NULL )"
        'Estrutura para permitir acolher os Textos ASSOCIADOS
        SqlTx = "CREATE TABLE EncTx" & m_PDACod & " (" & _
            "IdTx Integer Identity(1,1), IdDocumento Integer, LinhaSel Integer, Texto nVarChar(50) NULL )"
        'Executar os comandos
        Try
            ' The text and serial-number tables are created before the SELECT INTO. They exist
            ' even when the entity turns out to have no pending lines.
            With Cmd
                .Connection = cn
                .CommandText = SqlTx
                I = .ExecuteNonQuery()
            End With
            With Cmd
                .Connection = cn
                .CommandText = SqlNS
                I = .ExecuteNonQuery()
            End With
            With Cmd
                .Connection = cn
                .CommandText = Sql
                I = .ExecuteNonQuery()
            End With
            ' Zero copied rows means nothing is pending for this entity, which counts as failure
            ' even though the tables were built.
            If I <= 0 Then
                bOk = False
                m_Message = cTipoEnt & " sem encomendas registadas no sistema."
            End If
        Catch ex As SqlException
            bOk = False
            m_Message = "Falha no Resumo:" & ex.Message
        End Try
        cn.Close()
        Return bOk
    End Function
    ''' <summary>
    ''' Resolves the scanned code with PesquisaProduto, by barcode and then by reference. It then
    ''' totals the product's pending and loaded quantities across all its lines in EncPDA and stores
    ''' them in m_Produto.
    ''' </summary>
    Public Function ValidaQtEncProduto(ByVal Codigo As String) As Boolean
        Dim cn As New SqlConnection(sConnection)
        Try
            cn.Open()
        Catch ex As SqlException
            m_Message = ex.Message
            Return False
        End Try
        Dim bOk As Boolean = True
        Dim Sql As String
        Dim cTipoEnt As String = IIf(m_EntidadeTipo = 1, "Cliente", "Fornecedor").ToString
        'Obter o produto
        Sql = ""
        ' This lookup opens its own second connection while cn is still open.
        bOk = PesquisaProduto(Codigo, False)
        'Obter as QT Encomendar em PDA
        If bOk = True Then
            ' GROUP BY with HAVING on IdProduto returns at most one row. For example, two lines
            ' with QTEnc 6 and 4 and QtCarga 2 and 0 give QtEnc 10 and QtCarga 2, so QtLivre is 8.
            Sql = "SELECT  SUM(QTEnc) AS QtEnc, SUM(QtCarga) AS QtCarga " & _
                " FROM EncPDA" & m_PDACod & _
                " GROUP BY IdProduto " & _
                " HAVING IdProduto  = " & m_Produto.ID
            Dim Cmd As SqlCommand = New SqlCommand(Sql, cn)
            Dim MyReader As SqlDataReader = Nothing
            Try
                MyReader = Cmd.ExecuteReader()
            Catch ex As SqlException
                bOk = False
                m_Message = ex.Message
            End Try
            If bOk Then
            Try
                If MyReader.Read() Then
                    Try
                        m_Produto.QtEnc = MyReader.GetValue(MyReader.GetOrdinal("QtEnc"))
                        m_Produto.QtCarga = MyReader.GetValue(MyReader.GetOrdinal("QtCarga"))
                    Catch ex As Exception
                        m_Produto.QtEnc = 0
                        m_Produto.QtCarga = 0
                    End Try
                Else
                    bOk = False
                    m_Message = "Produto sem encomendas para este " & cTipoEnt
                End If
                MyReader.Close()
            Catch ex As DataException
                bOk = False
                m_Message = ex.Message
            End Try
            End If
        End If
        cn.Close()
        Return bOk
    End Function
    ''' <summary>
    ''' Keeps EncTx in line with documents that have loaded quantities, and returns how many text
    ''' rows EncTx holds. It returns 0 when the connection cannot open and -1 when a command fails.
    ''' </summary>
    Public Function GeraLinhasTextos() As Integer
        Dim cn As New SqlConnection(sConnection)
        Try
            cn.Open()
        Catch ex As SqlException
            m_Message = ex.Message
            Return 0
        End Try
        Dim I As Integer = 0
        Dim Sql As String = ""
        Dim Cmd As SqlCommand = cn.CreateCommand()
        Try
            ' Removes text rows of documents that no longer have any line with QtCarga above zero.
            Sql = "DELETE FROM EncTx" & m_PDACod & _
                " WHERE IdDocumento  NOT IN (" & _
                " SELECT IdDocumento FROM EncPda" & m_PDACod & _
                " WHERE QtCarga > 0 )"
            With Cmd
                .CommandText = Sql
                .CommandTimeout = 240
                .CommandType = CommandType.Text
                .ExecuteNonQuery()
            End With
            ' Adds, with LinhaSel 1, the product-less lines (IdProduto 0) of loaded documents that
            ' have no text rows yet. The ORDER BY sets the order in which IdTx values are given,
            ' by document and then line number.
            Sql = "INSERT INTO EncTx" & m_PDACod & _
                " ( IdDocumento, LinhaSel, Texto ) " & _
                " SELECT L.IdDocumento, 1 as X, DesProduto " & _
                " FROM ( SELECT Distinct IdDocumento FROM EncPDA" & m_PDACod & _
                " WHERE IdDocumento NOT IN ( SELECT IdDocumento FROM EncTx" & m_PDACod & " ) " & _
                " AND QtCarga > 0 ) AS R " & _
                " INNER JOIN LinhaDocumento AS L ON ( R.IdDocumento = L.IdDocumento " & _
                "AND L.IdProduto = 0 ) " & _
                " ORDER BY L.IdDocumento, NumLinhaDoc "
            With Cmd
                .CommandText = Sql
                .CommandTimeout = 240
                .CommandType = CommandType.Text
                .ExecuteNonQuery()
            End With
            ' The UPDATE sets LinhaSel to itself and changes nothing. It is used only to get the
            ' row count of EncTx as the return value.
            Sql = "UPDATE EncTx" & m_PDACod & " SET LinhaSel = LinhaSel "
            With Cmd
                .CommandText = Sql
                .CommandTimeout = 240
                .CommandType = CommandType.Text
                I = .ExecuteNonQuery()
            End With
        Catch ex As DataException
            ' The Catch blocks go from the most specific exception type to the most general, so
            ' each failure is tagged with its kind in the message.
            I = -1
            m_Message = "Textos DATA:" & ex.Message
        Catch ex As SqlException
            I = -1
            m_Message = "Textos SQL:" & ex.Message
        Catch ex As Exception
            I = -1
            m_Message = "Textos Geral:" & ex.Message
        End Try
        cn.Close()
        Return I
    End Function
    ''' <summary>
    ''' Holds the entity record read by PesquisaEntidade. Its ID is the key that
    ''' CriarResumoEncomendas and FecharPedido use.
    ''' </summary>
    Public Structure ssEntidade
        Public ID As Integer
        Public Codigo As String
        Public Nome As String
        Public Morada As String
        Public Localidade As String
        Public Cpostal As String
        Public NIF As String
        Public Documento As String
        Public Contencioso As Integer
        Public Sub Clear()
            ID = 0
            Nome = ""
            Morada = ""
            Localidade = ""
            Cpostal = ""
            Documento = ""
            Contencioso = 0
        End Sub
        ''' <summary>
        ''' A Contencioso value of 1 is the only value that marks the entity as blocked.
        ''' </summary>
        Public Function Bloqueado() As Boolean
            Return (Contencioso = 1)
        End Function
        Public Sub DocumentoUso(ByVal s As String)
            Documento = s
        End Sub
    End Structure
    ''' <summary>
    ''' Holds the current product. QtEnc and QtCarga are the totals from EncPDA, and QtIndicada is
    ''' the quantity just entered.
    ''' </summary>
    Public Structure ssProduto
        Public ID As Integer
        Public Codigo As String
        Public Designacao As String
        Public CodBarras As String
        Public QtEnc As Decimal
        Public QtCarga As Decimal
        Public QtIndicada As Decimal
        Public UsaNSerie As Boolean
        ''' <summary>
        ''' True once any quantity of the product has been loaded on its order lines.
        ''' </summary>
        Public Function JaRegistado() As Boolean
            Return (QtCarga > 0)
        End Function
        ''' <summary>
        ''' Pending quantity still open for loading. It goes negative if the loaded quantity exceeds
        ''' the quantity ordered.
        ''' </summary>
        Public Function QtLivre() As Decimal
            Return (QtEnc - QtCarga)
        End Function
        ''' <summary>
        ''' Quantity already loaded plus the quantity being entered now. LastInfoQt shows this
        ''' value.
        ''' </summary>
        Public Function QtTotal() As Decimal
            Return (QtCarga + QtIndicada)
        End Function
        Public Sub Limpar()
            ID = 0
            Codigo = ""
            Designacao = ""
            CodBarras = ""
            QtEnc = 0
            QtCarga = 0
            QtIndicada = 0
            UsaNSerie = False
        End Sub
    End Structure
End Class
