' Each test gets a fresh Arranque with one warehouse, two customers, two products, one vehicle
' table entry and two repair requests. It also gets an frmGuia for terminal 7 and user OPER. The
' helpers act as the operator: Cabecalho picks the operation and has warehouse and entity looked
' up, and Linha scans a product and then confirms its quantity. The header must be accepted with
' btOK before lines go in. btEnd opens the closing panel, btGravar writes, and the tests then read
' the tables the form filled.
Imports System.Windows.Forms
Imports EVBEFEN.Aplicacao

''' <summary>
''' Jobs of frmGuia against the SQL Server stand-in: a transport document (operation 0) and a
''' stock-movement order (operations 1-6), driven through the form's controls. Message boxes are
''' answered Yes/OK by Ecra and their texts kept, so the tests can read what the form said.
''' </summary>
Public Class GuiaTests
    Implements IDisposable

    Private ReadOnly a As New Arranque()
    ''' <summary>
    ''' Field initialisers run in declaration order, so a already exists when db reads a.Db.
    ''' </summary>
    Private ReadOnly db As BaseDadosTeste = a.Db
    Private ReadOnly frm As EVBEFEN.frmGuia
    Private ReadOnly ecr As Ecra

    Public Sub New()
        db.Executar("INSERT INTO Armazem (IdArmazem, CodArmazem, DescArmazem, LocaArmazem, MoraArmazem, CpostalArmazem) VALUES (1, '01', 'Central', 'Porto', 'Rua 2', '4000-001')")
        ' Only C001 carries address, postal code and tax number; C002 has just a name.
        db.Executar("INSERT INTO Cliente (IdEntidade, CodEntidade, NomeEntidade, MoraEntidade, LocaEntidade, CpostalEntidade, NCTREntidade) " &
                    "VALUES (10, 'C001', 'Cliente Um', 'Rua 1', 'Lisboa', '1000-001', '500000000')")
        db.Executar("INSERT INTO Cliente (IdEntidade, CodEntidade, NomeEntidade) VALUES (11, 'C002', 'Cliente Dois')")
        db.Executar("INSERT INTO Produto (IdProduto, RefProduto, DescProduto, CodBarraProduto) VALUES (1, 'P001', 'Produto Um', '5601234567890')")
        ' P002's barcode is empty, so it can be found only by its reference.
        db.Executar("INSERT INTO Produto (IdProduto, RefProduto, DescProduto, CodBarraProduto) VALUES (2, 'P002', 'Produto Dois', '')")
        db.Executar("INSERT INTO TabTabelas (CodTaB, NumLinTab, DescTab) VALUES ('M', '01', 'VIATURA 1')")
        ' Repair requests ready to go back (state 2): 42 of customer C001, 44 of another customer.
        For Each r As Integer() In {New Integer() {42, 10, 2}, New Integer() {44, 11, 2}}
            ' The @p0..@p2 parameters take the request number, customer id and state from each
            ' array; situation 1 and guarantee 0 are fixed.
            db.Executar("INSERT INTO PedidoAssistencia (NumPedido, IdEntidade, SituacaoPedido, GarantiaPedido, EstadoPedido) VALUES (@p0, @p1, 1, 0, @p2)", r(0), r(1), r(2))
        Next

        ' Terminal 7 shows up zero-padded to four digits: CodPdaOP "0007", the prefix "PC0007" and
        ' the work table EncPDA0007.
        a.App.ID = 7
        a.App.Armazem = "01"
        ' Only Codigo is set on the user, and that code is what lands in EncerradoUser of closed
        ' requests.
        Dim user As New ClsGereUsers(Nothing)
        user.Codigo = "OPER"
        ecr = New Ecra()
        frm = New EVBEFEN.frmGuia(db.ConnectionString, a.App, user, True)
        frm.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The timer is stopped first, then the form is disposed, and only then the Arranque that
        ' owns the database.
        ecr.Dispose()
        frm.Dispose()
        a.Dispose()
    End Sub

    Private Shared Function Qt(ByVal v As Object) As String
        ' Invariant culture and "0.###" make quantities compare as text regardless of locale or
        ' stored scale: 5.000 gives "5", 1.500 gives "1.5".
        Return CDec(v).ToString("0.###", Globalization.CultureInfo.InvariantCulture)
    End Function

    Private Sub Cabecalho(ByVal operacao As Integer, ByVal armazem As String, ByVal entidade As String)
        ' The list index is the operation number. Operation 3 searches suppliers, and operation 4
        ' takes a warehouse code as its entity.
        frm.ListaOP.SelectedIndex = operacao
        frm.EcrArm.Text = armazem
        frm.EcrEntidade.Text = entidade
        ' On an unknown warehouse or entity this shows a message and leaves btOK disabled.
        frm.btCliente.PerformClick()
    End Sub

    ''' <summary>Scans a product and confirms its quantity (and repair request) as the operator does.</summary>
    Private Sub Linha(ByVal produto As String, ByVal qt As String, Optional ByVal pedido As String = "")
        Me.Produto(produto)
        Quantidade(qt, pedido)
    End Sub

    Private Sub Produto(ByVal codigo As String)
        frm.EcrProduto.Text = codigo
        frm.btProduto.PerformClick()
    End Sub

    Private Sub Quantidade(ByVal qt As String, Optional ByVal pedido As String = "")
        frm.EcrQt.Text = qt
        frm.EcrPA.Text = pedido
        ' Calls the protected Control.OnClick through reflection, which raises pReturn's Click
        ' handlers as a user's tap would.
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(frm.pReturn, {EventArgs.Empty})
    End Sub

    Private Function Contar(ByVal tabela As String) As Integer
        Return CInt(db.Ler("SELECT COUNT(*) FROM " & tabela).Rows(0)(0))
    End Function

    <Fact>
    Public Sub GuiaDeTransporteFechadaGravaDocumentoEEncerraPedidosDeAssistencia()
        frm.EcrCodDoc.Text = "GT"
        Cabecalho(0, "01", "C001")
        Assert.True(frm.btOK.Enabled)
        frm.EdtNome.Text = "Cliente Um, Filial"
        frm.btOK.PerformClick()
        ' The barcode scan and the later scan by reference are the same product. They end up as
        ' one detail line, 2 + 3 = 5, which keeps request 42: "1:5:42".
        Linha("5601234567890", "2", "42")
        Linha("P001", "3")
        Linha("P002", "1")
        Assert.Empty(ecr.Mensagens)
        frm.btEnd.PerformClick()
        frm.EcrVol.Text = "4"
        frm.EcrExp.Text = "0"
        frm.EcrExterna.Text = "REF-9"
        frm.EcrObs1.Text = "Frágil"
        frm.chkEtiq.Checked = False
        frm.btGravar.PerformClick()

        Assert.Equal({"Termina esta carga"}, ecr.Mensagens)
        Assert.True(frm.Painel01.Visible)
        Dim m = db.Ler("SELECT * FROM PdaOPMaster")
        Assert.Equal(1, m.Rows.Count)
        Dim op As DataRow = m.Rows(0)
        ' IdEntidade 10 is C001, IdArmazem 1 is warehouse "01", and NVolumesOp 4 comes from
        ' EcrVol.
        Assert.Equal({"0007", "0", "2", "1", "10", "1", "4", "VIATURA 1", "11000000000000000000"},
                     {op("CodPdaOP"), op("StatusOp"), op("TipoOp"), op("TipoEntOp"), op("IdEntidade"), op("IdArmazem"), op("NVolumesOp"), op("ExpedicaoOp"), op("OpcoesOp")}.Select(Function(x) CStr(x)).ToArray())
        Dim d = db.Ler("SELECT IdProduto, QtLinOP, DescLinOp FROM PdaOpDetail ORDER BY NumLinOp")
        Assert.Equal({"1:5:42", "2:1:0"}, d.Rows.Cast(Of DataRow).Select(Function(r) CInt(r(0)) & ":" & Qt(r(1)) & ":" & CStr(r(2))).ToArray())
        Dim info = db.Ler("SELECT KeyOp, ValueOp FROM PdaOpInfo").Rows.Cast(Of DataRow).ToDictionary(Function(r) CStr(r(0)), Function(r) CStr(r(1)))
        ' The info table holds 11 keys per document; only four of them are checked by value.
        Assert.Equal(11, info.Count)
        Assert.Equal("GT", info("DOC"))
        Assert.Equal("Cliente Um, Filial", info("NOME"))
        Assert.Equal("REF-9", info("REXT"))
        Assert.Equal("Frágil", info("OBS1"))
        Dim pa = db.Ler("SELECT NumPedido, EstadoPedido, EncerradoUser FROM PedidoAssistencia ORDER BY NumPedido")
        ' Request 42, on the load, goes to state 3 closed by OPER. Request 44 is untouched, and
        ' Convert.ToString turns its null user into "".
        Assert.Equal({"42:3:OPER", "44:2:"}, pa.Rows.Cast(Of DataRow).Select(Function(r) r(0) & ":" & r(1) & ":" & Convert.ToString(r(2))).ToArray())
    End Sub

    <Fact>
    Public Sub OrdemDeMovimentoGravaPedidoNumeradoPorTerminal()
        Cabecalho(1, "01", "C001")
        frm.btOK.PerformClick()
        Linha("P002", "6")
        ' Current-culture text, so the form's parse of EcrQt yields 1.5 whatever the decimal
        ' separator is.
        Linha("P001", (1.5D).ToString())
        frm.btEnd.PerformClick()
        ' For a movement order btEnd lands on tab index 2.
        Assert.Equal(2, frm.Tab01.SelectedIndex)
        frm.ChkImprimir.Checked = True
        frm.btGravar.PerformClick()

        ' The sequence number is read back from CfgPDA.txt after saving. The reference is "PC",
        ' the terminal code, "/" and six digits, e.g. 41 gives "PC0007/000041".
        Dim numero As Integer = New clsDadosApp(a.Pasta, "1.0").Numero
        Dim ref As String = "PC0007/" & numero.ToString("000000")
        Assert.Equal({"Termina esta carga", "Pedido:" & ref}, ecr.Mensagens)
        Dim p As DataRow = db.Ler("SELECT * FROM PedidoMaster").Rows(0)
        Assert.Equal({"PC0007", CStr(numero), "1", "C001", "01"},
                     {p("CodMaqPedido"), p("NumSeqPedido"), p("TipoDocPedido"), p("CodEntPedido"), p("CodArm")}.Select(Function(x) CStr(x)).ToArray())
        Dim d = db.Ler("SELECT CodArtLin, QtArtLin FROM PedidoDetail WHERE IdPedidoLin = " & CInt(p("IdPedido")))
        ' Lines keep their scan order: P002 first.
        Assert.Equal({"P002:6", "P001:1.5"}, d.Rows.Cast(Of DataRow).Select(Function(r) r(0) & ":" & Qt(r(1))).ToArray())
        Dim recibo As DataRow = db.Ler("SELECT * FROM PdaOPMaster").Rows(0)
        ' The order also leaves a PdaOPMaster row of type 4 pointing at the new IdPedido, with
        ' status 0.
        Assert.Equal({"4", CStr(p("IdPedido")), "0"}, {CStr(recibo("TipoOp")), CStr(recibo("IdDocumento")), CStr(recibo("StatusOp"))})
    End Sub

    <Fact>
    Public Sub CabecalhoProcuraEntidadeNaTabelaDaOperacaoERecusaInexistentes()
        Cabecalho(0, "01", "X999")
        Assert.False(frm.btOK.Enabled)
        Cabecalho(0, "99", "C001")
        Assert.False(frm.btOK.Enabled)
        ' C001 is a customer, so operation 3 does not find it among suppliers and repeats the
        ' entity message.
        Cabecalho(3, "01", "C001")
        Assert.Equal("Fornecedor", frm.lblEntidade.Text)
        Assert.Equal({"Entidade Indicada não existe", "Armazem não existe", "Entidade Indicada não existe"}, ecr.Mensagens)
        ' A valid warehouse as entity fills EdtNome with its description and adds no message.
        Cabecalho(4, "01", "01")
        Assert.True(frm.btOK.Enabled)
        Assert.Equal("Central", frm.EdtNome.Text)
        Assert.Equal(3, ecr.Mensagens.Count)
    End Sub

    <Fact>
    Public Sub LinhaRecusaProdutoQuantidadeEPedidoDeOutroClienteEAnulacaoLimpaCarga()
        Cabecalho(0, "01", "C001")
        frm.btOK.PerformClick()
        Produto("X1")
        ' An unknown product keeps the quantity box disabled.
        Assert.False(frm.EcrQt.Enabled)
        Produto("P001")
        Quantidade("0")
        ' Request 44 belongs to C002, not to the header's C001, so the line is refused.
        Quantidade("2", "44")
        Assert.Equal({"Produto não existe", "Qt. Inválida para carga.",
                      "PEDIDO Nº 44 Não existe ou está num estado inválido para esta operação."}, ecr.Mensagens)
        ' Nothing reaches the terminal's work table until a line passes every check.
        Assert.Equal(0, Contar("EncPDA0007"))
        Quantidade("2")
        Assert.Equal(1, Contar("EncPDA0007"))

        ' Ecra answers Yes to the cancel question, which empties the work table and returns to the
        ' first panel.
        frm.btBack.PerformClick()
        Assert.Equal("Confirma a anulação desta carga", ecr.Mensagens.Last())
        Assert.Equal(0, Contar("EncPDA0007"))
        Assert.True(frm.Painel01.Visible)
    End Sub

    <Fact>
    Public Sub FechoRecusaCargaVaziaDataEHoraInvalidas()
        Cabecalho(0, "01", "C001")
        frm.btOK.PerformClick()
        frm.btEnd.PerformClick()
        ' The empty load is refused and btReturn goes back to the lines so one can be added.
        frm.btGravar.PerformClick()
        frm.btReturn.PerformClick()
        Linha("P001", "1")
        frm.btEnd.PerformClick()
        ' 2023 is not a leap year, so 29 February is refused.
        frm.EcrAno.Text = "2023" : frm.EcrMes.Text = "02" : frm.EcrDia.Text = "29"
        frm.btGravar.PerformClick()
        ' Hour 24 is outside 0-23.
        frm.EcrDia.Text = "28" : frm.EcrHora.Text = "24"
        frm.btGravar.PerformClick()

        Assert.Equal({"Não foram indicados produtos para carga.", "Verifique a data de carga.", "Verifique a hora de carga."}, ecr.Mensagens)
        Assert.Equal(0, Contar("PdaOPMaster"))
    End Sub

    <Fact>
    Public Sub FechoFalhadoNaoDeixaDocumentoGravado()
        Cabecalho(0, "01", "C001")
        frm.btOK.PerformClick()
        Linha("P001", "1", "42")
        ' The request passes to another customer before the load is closed.
        db.Executar("UPDATE PedidoAssistencia SET IdEntidade = 11 WHERE NumPedido = 42")
        frm.btEnd.PerformClick()
        ' Closing fails on request 42 and leaves no row in any of the three document tables; the
        ' form stays on the closing panel.
        frm.btGravar.PerformClick()

        Assert.StartsWith("Falha ao fechar pedido." & vbCr & "PEDIDO Nº 42 Não encerrado", ecr.Mensagens.Last())
        Assert.Equal({0, 0, 0}, {Contar("PdaOPMaster"), Contar("PdaOpDetail"), Contar("PdaOpInfo")})
        Assert.True(frm.Painel03.Visible)
    End Sub
End Class
