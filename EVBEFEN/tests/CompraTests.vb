' Tests frmCompra's receipt of a supplier order end to end on a fresh database per test. Preparar
' seeds warehouses, supplier, document types, orders, products and order lines, logs in a user and
' shows the form. Abrir and Registar type into the form's boxes and press its buttons or Enter, as
' a user would. Each test then checks the form's labels, the messages Ecra captured, and the rows
' written to PdaOPMaster, PdaOpDetail and PdaOpInfo.
Imports System.Windows.Forms
Imports EVBEFEN.Aplicacao

Public Class CompraTests
    ' Supplier order EF 100 (IdDocumento 1000, warehouse A2): P7 10 ordered with 4 already received,
    ' P8 5; P9 is not on it. Orders 101 (warehouse A1), 102 (still open), 103 (processed) and a
    ' goods-in guide GF 104 fail the order checks.
    Private Shared Function Preparar(ByVal a As Arranque) As frmCompra
        Dim db As BaseDadosTeste = a.Db
        db.Executar("INSERT INTO Armazem (IdArmazem, CodArmazem) VALUES (1, 'A1')")
        db.Executar("INSERT INTO Armazem (IdArmazem, CodArmazem) VALUES (2, 'A2')")
        db.Executar("INSERT INTO Fornecedor (IdEntidade, CodEntidade, NomeEntidade) VALUES (5, 'F5', 'Fornecedor Lda')")
        db.Executar("INSERT INTO TipoDocumento (IdTipoDoc, CodTipoDoc, TipoDoc, MovStockDoc, TipoMovDoc, TipoStockDoc, DestTipoDoc) VALUES (1, 'EF', 0, 1, 1, 2, 2)")
        db.Executar("INSERT INTO TipoDocumento (IdTipoDoc, CodTipoDoc, TipoDoc, MovStockDoc, TipoMovDoc, TipoStockDoc, DestTipoDoc) VALUES (2, 'GF', 0, 1, 0, 0, 2)")
        ' Each array is IdDocumento, IdTipoDoc, NumDocumento, IdArmazemRef, Facturado, JaProcDoc:
        ' 101 differs from 100 only in warehouse, 102 in Facturado 0, 103 in JaProcDoc 2 and 104
        ' in type GF.
        For Each d As Integer() In New Integer()() {New Integer() {1000, 1, 100, 2, 1, 0}, New Integer() {1001, 1, 101, 1, 1, 0},
                New Integer() {1002, 1, 102, 2, 0, 0}, New Integer() {1003, 1, 103, 2, 1, 2}, New Integer() {1004, 2, 104, 2, 1, 0}}
            db.Executar("INSERT INTO Documento (IdDocumento, IdTipoDoc, NumDocumento, IdEntidade, TxtNumDocumento, DataEmiDocumento, IdArmazemRef, Facturado, JaProcDoc) VALUES (@p0, @p1, @p2, 5, @p3, '2024-05-02', @p4, @p5, @p6)",
                        d(0), d(1), d(2), "EF " & d(2), d(3), d(4), d(5))
        Next
        ' Only P7 has a barcode, so Registar can reach it by barcode or by reference; all three
        ' products start with AcQtEncCliProduto 1.
        For Each p As Object() In New Object()() {New Object() {7, "P7", "5601234"}, New Object() {8, "P8", ""}, New Object() {9, "P9", ""}}
            db.Executar("INSERT INTO Produto (IdProduto, RefProduto, DescProduto, CodBarraProduto, AcQtEncCliProduto) VALUES (@p0, @p1, @p2, @p3, 1)", p(0), p(1), "Produto " & CStr(p(1)), p(2))
        Next
        db.Executar("INSERT INTO LinhaDocumento (IdLinhaDoc, IdDocumento, IdProduto, NumLinhaDoc, QuantLinhaDoc, QuantGastaLinhaDoc, ProcLinhaDoc) VALUES (1, 1000, 7, 1, 10, 4, 0)")
        db.Executar("INSERT INTO LinhaDocumento (IdLinhaDoc, IdDocumento, IdProduto, NumLinhaDoc, QuantLinhaDoc, QuantGastaLinhaDoc, ProcLinhaDoc) VALUES (2, 1000, 8, 2, 5, 0, 0)")
        a.InserirUser("ANA", "segredo", "100")
        a.Entrar("ANA", "segredo")
        ' Warehouse A2 is IdArmazem 2, the IdArmazemRef of order 100, while 101 points at A1.
        a.App.Armazem = "A2"
        a.App.FornecedorEncomenda = "EF"
        a.App.FornecedorGuia = "GF"
        Dim f As New frmCompra(a.Db.ConnectionString, a.App, a.User)
        Ecra.Mostrar(f)
        Return f
    End Function

    Private Shared Sub Abrir(ByVal f As frmCompra, ByVal Numero As String)
        f.EcrNumero.Text = Numero
        f.btDocumento.PerformClick()
        ' Lets the messages queued by the click run before the test reads the form.
        Application.DoEvents()
    End Sub

    Private Shared Sub Registar(ByVal f As frmCompra, ByVal Produto As String, ByVal Qt As String)
        f.EcrProduto.Text = Produto
        f.btProduto.PerformClick()
        f.EcrQt.Text = Qt
        ' The quantity is taken on Enter in EcrQt, not by a button.
        Ecra.Tecla(f.EcrQt, Keys.Enter)
    End Sub

    <Fact>
    Public Sub RecepcaoDeEncomendaRegistaProdutosEFechaPedido()
        Using a As New Arranque(), ecr As New Ecra()
            Dim f As frmCompra = Preparar(a)
            Abrir(f, "100")
            Assert.Equal("Pode registar a guia ...", f.lblDoc.Text)
            Assert.Equal("Fornecedor Lda", f.lblNome.Text)
            f.btOK.PerformClick()
            Assert.True(f.Painel02.Visible)
            Assert.Equal("EF 100", f.lblCarga.Text)

            ' P7 has 10 - 4 = 6 pending; 4 by barcode and 2 by reference reach exactly 6.
            Registar(f, "5601234", "4")
            Registar(f, "P7", "2")
            Registar(f, "P8", "5")
            Assert.Empty(ecr.Mensagens)
            f.btLista.PerformClick()
            Assert.Equal(2, CType(f.GridCarga.DataSource, DataTable).Rows.Count)
            f.btClose.PerformClick()

            f.btEnd.PerformClick()
            f.EcrExterna.Text = "REF-1"
            f.EcrNotas.Text = "Entregue"
            f.btGravar.PerformClick()
            ' Saving shows only this confirmation, then returns to the first panel with the number
            ' cleared.
            Assert.Equal(New String() {"Termina esta carga"}, ecr.Mensagens.ToArray())
            Assert.True(f.Painel01.Visible)
            Assert.Equal("", f.EcrNumero.Text)

            Dim master As List(Of String) = a.Db.Linhas("SELECT IdOp, CodPdaOP, StatusOp, TipoOp, TipoEntOp, IdEntidade, IdArmazem, UserOp, OpcoesOp FROM PdaOPMaster")
            Assert.Single(master)
            Dim id As String = master(0).Split("|"c)(0)
            ' 1001 is App.ID set by Arranque, 5 the supplier and 2 warehouse A2, with the user's
            ' code in UserOp.
            Assert.Equal(id & "|1001|0|1|2|5|2|ANA|10000000000000000000", master(0))
            ' The two P7 receipts are summed into one line of 6.000, in the order registered.
            Assert.Equal(New String() {id & "|1|7|6.000|ANA", id & "|2|8|5.000|ANA"},
                         a.Db.Linhas("SELECT IdOp, NumLinOp, IdProduto, QtLinOP, ControloUser FROM PdaOpDetail ORDER BY NumLinOp").ToArray())
            ' DOC holds the guide type code, DOCID the order's IdDocumento 1000, and OBS and REF
            ' the notes and external reference typed.
            Assert.Equal(New String() {"DOC|GF", "DOCID|1000", "OBS|Entregue", "REF|REF-1"},
                         a.Db.Linhas("SELECT KeyOp, ValueOp FROM PdaOpInfo WHERE IdOp = " & id & " ORDER BY KeyOp").ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub QuantidadeAcimaDoPendenteEProdutoForaDaEncomendaSaoRecusadosEAnularApagaPedido()
        Using a As New Arranque(), ecr As New Ecra()
            Dim f As frmCompra = Preparar(a)
            Abrir(f, "100")
            f.btOK.PerformClick()
            ' 7 exceeds the 6 pending, so it is refused; 6 is then accepted.
            Registar(f, "P7", "7")
            Assert.Equal("Execedeu a quantidade encomendada", ecr.Ultima)
            f.EcrQt.Text = "6"
            Ecra.Tecla(f.EcrQt, Keys.Enter)
            f.EcrProduto.Text = "P7"
            f.btProduto.PerformClick()
            ' With all 6 received, the pending maximum shows 0 and the quantity box stays
            ' disabled.
            Assert.Equal("Max.: " & 0D.ToString("#,##0.00"), f.LblInfoQt.Text)
            Assert.False(f.EcrQt.Enabled)
            f.EcrProduto.Focus()
            Application.DoEvents()
            f.EcrProduto.Text = "P9"
            f.btProduto.PerformClick()
            Assert.Equal("Produto Sem encomendas no fornecedor", ecr.Ultima)
            ' Neither the refused 7 nor P9, which has no order line, reached the detail table.
            Assert.Equal(New String() {"1|7|6.000"}, a.Db.Linhas("SELECT NumLinOp, IdProduto, QtLinOP FROM PdaOpDetail").ToArray())

            f.btBack.PerformClick()
            Assert.Equal("Confirma a anulação desta carga", ecr.Ultima)
            Assert.True(f.Painel01.Visible)
            ' Cancelling deletes the operation's master and detail rows.
            Assert.Empty(a.Db.Linhas("SELECT IdOp FROM PdaOPMaster UNION ALL SELECT IdOp FROM PdaOpDetail"))
        End Using
    End Sub

    <Fact>
    Public Sub ProdutoSemQuantidadeEncomendadaPorClientesRecebidoDuasVezesFicaNumaLinha()
        Using a As New Arranque(), ecr As New Ecra()
            Dim f As frmCompra = Preparar(a)
            ' Clears the client-order quantity field for P8 only, to check a NULL there does not
            ' block receipt.
            a.Db.Executar("UPDATE Produto SET AcQtEncCliProduto = NULL WHERE IdProduto = 8")
            Abrir(f, "100")
            f.btOK.PerformClick()
            Registar(f, "P8", "2")
            Registar(f, "P8", "3")
            Assert.Empty(ecr.Mensagens)
            ' 2 + 3 = 5, P8's full order, is kept as a single line.
            Assert.Equal(New String() {"1|8|5.000"}, a.Db.Linhas("SELECT NumLinOp, IdProduto, QtLinOP FROM PdaOpDetail").ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub EncomendaDeOutroArmazemAbertaProcessadaOuDeOutroTipoNaoAbreRecolha()
        Using a As New Arranque(), ecr As New Ecra()
            Dim f As frmCompra = Preparar(a)
            Abrir(f, "101")
            Assert.Equal("Documento não é deste este Armazem", f.lblDoc.Text)
            Assert.False(f.btOK.Enabled)
            Abrir(f, "102")
            Assert.Equal("Documento em aberto...", f.lblDoc.Text)
            Abrir(f, "103")
            Assert.Equal("Documento em Processado ou Encerrado...", f.lblDoc.Text)
            ' An unknown number is reported by message box, not by the label.
            Abrir(f, "999")
            Assert.Equal("Documento não existe", ecr.Ultima)
            ' With the order setting pointed at GF, document 104 is still refused below.
            a.App.FornecedorEncomenda = "GF"
            Abrir(f, "104")
            Assert.Equal("Documento não é uma encomenda a fornecedor...", f.lblDoc.Text)
            Assert.False(f.btOK.Enabled)
            ' None of the refused documents opened an operation.
            Assert.Empty(a.Db.Linhas("SELECT IdOp FROM PdaOPMaster"))
        End Using
    End Sub
End Class
