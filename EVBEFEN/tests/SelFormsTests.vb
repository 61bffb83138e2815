' Tests order loading and assistance requests against a seeded SQL Server database. Semear inserts
' the customers, products, invoices and orders that both areas share. Order loading goes through
' frmFactura and frmSelEnc, or directly through clsFactura, ClsCarga and frmSelEnc. Assistance
' requests go through frmPedido, whose pop-ups, frmFinal and frmSelCmp, are answered by handlers
' registered with ecr.Quando before the button that opens them is pressed. Results are read back
' through a.Db.Ler and checked column by column.
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports EVBEFEN.Aplicacao

''' <summary>
''' Jobs that frmSelEnc (customer order loading) and frmSelCmp/frmFinal (assistance request)
''' complete, against the SQL Server stand-in. Modal dialogs (frmValor, frmSelCmp, frmFinal,
''' message boxes) are answered by Ecra from a timer that runs inside their modal loop.
''' </summary>
Public Class SelFormsTests

    ''' <summary>
    ''' Only the code is set. OP1 comes back in ControloUser on the saved order lines.
    ''' </summary>
    Private Shared Function NovoUser() As ClsGereUsers
        Dim user As New ClsGereUsers(New clsComandoInv(""))
        user.Codigo = "OP1"
        Return user
    End Function

    ''' <summary>
    ''' Customer C1 (IdEntidade 1) with an order EC 2024/7: line 1002 of P10 (5 ordered, 1 already
    ''' supplied), line 1003 of P11 (serial numbers, 3 ordered) and, in order EC 2024/8, line 1004
    ''' of P11 (1 ordered). Invoices FT 2024/15 and FT 2024/40 of P10 to C1, FT 2024/50 of P10 to
    ''' customer C2.
    ''' </summary>
    Friend Shared Sub Semear(ByVal bd As BaseDadosTeste)
        For Each q As String In New String() {
            "INSERT INTO Armazem (IdArmazem, CodArmazem, DescArmazem) VALUES (7, '01', 'Central')",
            "INSERT INTO Cliente (IdEntidade, CodEntidade, NomeEntidade, MoraEntidade, LocaEntidade, CpostalEntidade, Obs3Entidade, ContenciosoEntidade, IdZonaEntidade, ActivaEntidade) VALUES (1, 'C1', 'Loja Central', 'Rua A', 'Braga', '4700', 'FT', 0, 0, 1)",
            "INSERT INTO Cliente (IdEntidade, CodEntidade, NomeEntidade, MoraEntidade, LocaEntidade, CpostalEntidade, Obs3Entidade, ContenciosoEntidade, IdZonaEntidade, ActivaEntidade) VALUES (2, 'C2', 'Outra Loja', 'Rua B', 'Porto', '4000', 'FT', 0, 0, 1)",
            "INSERT INTO Produto (IdProduto, RefProduto, DescProduto, CodBarraProduto, UsoNSProduto, IdTPAssist, IdMarca) VALUES (10, 'P10', 'Aspirador X200', '5601', 0, 0, 0)",
            "INSERT INTO Produto (IdProduto, RefProduto, DescProduto, CodBarraProduto, UsoNSProduto, IdTPAssist, IdMarca) VALUES (11, 'P11', 'Televisor 40', '5602', 1, 0, 0)",
            "INSERT INTO TipoDocumento (IdTipoDoc, CodTipoDoc, TipoDoc, MovStockDoc, TipoMovDoc, TipoStockDoc, DestTipoDoc) VALUES (1, 'FT', 0, 1, 0, 0, 2)",
            "INSERT INTO TipoDocumento (IdTipoDoc, CodTipoDoc, TipoDoc, MovStockDoc, TipoMovDoc, TipoStockDoc, DestTipoDoc) VALUES (2, 'EC', 0, 1, 0, 2, 2)",
            "INSERT INTO Documento (IdDocumento, IdTipoDoc, NumDocumento, IdEntidade, TxtNumDocumento, DataEmiDocumento) VALUES (100, 1, 15, 1, 'FT 2024/15', '2024-03-05')",
            "INSERT INTO Documento (IdDocumento, IdTipoDoc, NumDocumento, IdEntidade, TxtNumDocumento, DataEmiDocumento) VALUES (101, 1, 40, 1, 'FT 2024/40', '2024-06-10')",
            "INSERT INTO Documento (IdDocumento, IdTipoDoc, NumDocumento, IdEntidade, TxtNumDocumento, DataEmiDocumento) VALUES (102, 2, 7, 1, 'EC 2024/7', '2024-07-01')",
            "INSERT INTO Documento (IdDocumento, IdTipoDoc, NumDocumento, IdEntidade, TxtNumDocumento, DataEmiDocumento) VALUES (103, 2, 8, 1, 'EC 2024/8', '2024-07-02')",
            "INSERT INTO Documento (IdDocumento, IdTipoDoc, NumDocumento, IdEntidade, TxtNumDocumento, DataEmiDocumento) VALUES (104, 1, 50, 2, 'FT 2024/50', '2024-08-01')",
            "INSERT INTO LinhaDocumento (IdLinhaDoc, IdDocumento, IdProduto, NumLinhaDoc, DesProduto, QuantLinhaDoc, QuantGastaLinhaDoc) VALUES (1000, 100, 10, 1, 'Aspirador X200', 1, 0)",
            "INSERT INTO LinhaDocumento (IdLinhaDoc, IdDocumento, IdProduto, NumLinhaDoc, DesProduto, QuantLinhaDoc, QuantGastaLinhaDoc) VALUES (1001, 101, 10, 1, 'Aspirador X200', 2, 0)",
            "INSERT INTO LinhaDocumento (IdLinhaDoc, IdDocumento, IdProduto, NumLinhaDoc, DesProduto, QuantLinhaDoc, QuantGastaLinhaDoc) VALUES (1002, 102, 10, 1, 'Aspirador X200', 5, 1)",
            "INSERT INTO LinhaDocumento (IdLinhaDoc, IdDocumento, IdProduto, NumLinhaDoc, DesProduto, QuantLinhaDoc, QuantGastaLinhaDoc) VALUES (1003, 102, 11, 2, 'Televisor 40', 3, 0)",
            "INSERT INTO LinhaDocumento (IdLinhaDoc, IdDocumento, IdProduto, NumLinhaDoc, DesProduto, QuantLinhaDoc, QuantGastaLinhaDoc) VALUES (1004, 103, 11, 1, 'Televisor 40', 1, 0)",
            "INSERT INTO LinhaDocumento (IdLinhaDoc, IdDocumento, IdProduto, NumLinhaDoc, DesProduto, QuantLinhaDoc, QuantGastaLinhaDoc) VALUES (1005, 104, 10, 1, 'Aspirador X200', 1, 0)",
            "INSERT INTO MovimentoEnc (IdEntidade, IdLinhaDoc, IdProduto, TipoMovEnc) VALUES (1, 1002, 10, 1)",
            "INSERT INTO MovimentoEnc (IdEntidade, IdLinhaDoc, IdProduto, TipoMovEnc) VALUES (1, 1003, 11, 1)",
            "INSERT INTO MovimentoEnc (IdEntidade, IdLinhaDoc, IdProduto, TipoMovEnc) VALUES (1, 1004, 11, 1)"}
            bd.Executar(q)
        Next
    End Sub

    ''' <summary>
    ''' The customer and warehouse steps of frmFactura (ValidarArmazemCliente), which build the
    ''' device's work tables EncPDA1001/EncNS1001/EncTx1001.
    ''' </summary>
    Private Shared Function NovaCarga(ByVal bd As BaseDadosTeste) As clsFactura
        ' "1001" is the device code: it names the work tables EncPDA1001 and EncNS1001 and comes
        ' back in CodPdaOP.
        Dim doc As New clsFactura(bd.ConnectionString, "1001", 1, "OP1")
        Assert.True(doc.PesquisaEntidade("C1"), doc.Message)
        Assert.True(doc.PesquisaArmazem("01"), doc.Message)
        Return doc
    End Function

    <Fact>
    Public Sub CargaDeEncomendaPorQuantidadeENumeroDeSerieFechaPedidoTipo5()
        Using a As New Arranque(), ecr As New Ecra()
            Semear(a.Db)
            ' Line '01' of table 'M' is the shipping method that EcrExp "1" picks; its text is
            ' saved in ExpedicaoOp.
            a.Db.Executar("INSERT INTO TabTabelas (CodTab, NumLinTab, DescTab) VALUES ('M', '01', 'Transportadora X')")
            Using f As New frmFactura(a.Db.ConnectionString, a.App, NovoUser())
                f.Show()
                f.EcrEntidade.Text = "C1"
                f.btCliente.PerformClick()
                f.btOK.PerformClick()

                ' P10: Carregar, quantity 3 on its only order line, typed on the keypad.
                f.EcrProduto.Text = "5601"
                f.btProduto.PerformClick()
                ' btQt is clicked through BeginInvoke so that the click runs once frmSelEnc's
                ' modal loop is going. The frmValor handler keys 3 and OK, and the next frmSelEnc
                ' handler closes the selection.
                ecr.Quando(Of frmSelEnc)(Sub(s) s.BeginInvoke(New MethodInvoker(AddressOf s.btQt.PerformClick)))
                ecr.Quando(Of frmValor)(Sub(v)
                                            v.Tecla_3.PerformClick()
                                            v.Botao_OK.PerformClick()
                                        End Sub)
                ecr.Quando(Of frmSelEnc)(Sub(s) s.btClose.PerformClick())
                f.Btn_Enc.PerformClick()
                ' The comma is replaced so that "3.00 + " matches under a culture that uses a
                ' decimal comma.
                Assert.Equal("3.00 + ", f.lblAntes.Text.Replace(",", "."))

                ' Back on the product field, P11: Carregar, one serial number scanned on its first
                ' order line (1003).
                f.EcrProduto.Focus()
                f.EcrProduto.Text = "P11"
                f.btProduto.PerformClick()
                Dim serie As String = ""
                ecr.Quando(Of frmSelEnc)(Sub(s)
                                             s.EcrNS.Text = "SN-1"
                                             s.btInserir.PerformClick()
                                             ' The list is read inside the handler, before btClose
                                             ' shuts the form.
                                             serie = String.Join("|", s.ListNS.Items.Cast(Of Object))
                                             s.btClose.PerformClick()
                                         End Sub)
                f.Btn_Enc.PerformClick()
                Assert.Equal("SN-1", serie)

                ' Back on the product field, Concluir (no texts to pick), 2 volumes by the first
                ' shipping method, Gravar.
                f.EcrProduto.Focus()
                f.btEnd.PerformClick()
                f.EcrVol.Text = "2"
                f.EcrExp.Text = "1"
                f.btGravar.PerformClick()
            End Using
            ' The only message is the final "Confirma?"; loading, concluding and the volume entry
            ' raise none.
            Assert.Equal(New String() {"Confirma?"}, ecr.Mensagens.ToArray())

            Dim op As DataTable = a.Db.Ler("SELECT IdOp, TipoOp, StatusOp, IdEntidade, IdArmazem, NVolumesOp, CodPdaOP, ExpedicaoOp FROM PdaOPMaster")
            Assert.Equal(1, op.Rows.Count)
            ' Skip(1) drops the generated IdOp, and numbers are made Integer so they compare with
            ' the expected array. The values are TipoOp 5, StatusOp 0, customer 1, warehouse id 7
            ' (code '01'), 2 volumes, device "1001" and the shipping text.
            Assert.Equal(New Object() {5, 0, 1, 7, 2, "1001", "Transportadora X"}, op.Rows(0).ItemArray.Skip(1).Select(Function(v) If(TypeOf v Is String, v, CObj(CInt(v)))).ToArray())
            Dim idOp As Integer = CInt(op.Rows(0)("IdOp"))
            Dim det As DataTable = a.Db.Ler("SELECT IdOp, IdLinhaDoc, IdProduto, QtLinOP FROM PdaOpDetail ORDER BY IdLinhaDoc")
            Assert.Equal(2, det.Rows.Count)
            Assert.Equal(New Decimal() {idOp, 1002, 10, 3}, det.Rows(0).ItemArray.Select(Function(v) CDec(v)).ToArray())
            Assert.Equal(New Decimal() {idOp, 1003, 11, 1}, det.Rows(1).ItemArray.Select(Function(v) CDec(v)).ToArray())
            Assert.Equal(New String() {"OP1", "OP1"}, a.Db.Ler("SELECT ControloUser FROM PdaOpDetail").Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))).ToArray())
            Dim ns As DataTable = a.Db.Ler("SELECT IdOp, IdLinhaDoc, IdProduto, NS FROM PdaOpDetNS")
            Assert.Equal(1, ns.Rows.Count)
            Assert.Equal(New Object() {idOp, 1003, 11, "SN-1"}, ns.Rows(0).ItemArray.Select(Function(v) If(TypeOf v Is String, v, CObj(CInt(v)))).ToArray())
        End Using
    End Sub

    ''' <summary>
    ''' What the loading refuses, where frmSelEnc would stop on a message box: a quantity above
    ''' what the line still holds on order, a serial already loaded, a serial removed from a line
    ''' that does not hold it (which must leave that line's quantity alone), and, in the form, a
    ''' serial on a line already complete.
    ''' </summary>
    <Fact>
    Public Sub CargaRecusaQuantidadeAcimaDaEncomendaENumerosDeSerieInvalidos()
        Using a As New Arranque(), ecr As New Ecra()
            Semear(a.Db)
            Dim doc As clsFactura = NovaCarga(a.Db)
            Using cn As New SqlConnection(a.Db.ConnectionString)
                cn.Open()
                Dim carga As New ClsCarga(cn, "1001")
                Assert.False(carga.Carregar(10, 1002, 5))
                Assert.Equal("Quantidade a carregar é inválida.", carga.Mensagem)

                Assert.True(carga.InserirNS(11, 1003, "SN-1"), carga.Mensagem)
                Assert.False(carga.InserirNS(11, 1004, "SN-1"))
                Assert.Equal("Nº de Série já está na carga.", carga.Mensagem)
                ' The removal fails because SN-1 sits on 1003. The QtCarga check below shows that
                ' 1004 was not lowered by it.
                Assert.False(carga.RemoverNS(11, 1004, "SN-1"))
                Assert.Equal("Nº de Série indicado não está em carga.", carga.Mensagem)

                ' Line 1004 holds one unit: the second serial is refused by the form.
                Assert.True(doc.ValidaQtEncProduto("P11"), doc.Message)
                Using f As New frmSelEnc(doc, cn, a.App, NovoUser())
                    f.Show()
                    f.GridEnc.CurrentRowIndex = 1
                    f.EcrNS.Text = "SN-2"
                    f.btInserir.PerformClick()
                    f.EcrNS.Text = "SN-3"
                    f.btInserir.PerformClick()
                    f.btClose.PerformClick()
                End Using
            End Using
            ' ClsCarga's refusals come back only through Mensagem, so the form's refusal is the
            ' only message box.
            Assert.Equal(New String() {"Linha já está completa."}, ecr.Mensagens.ToArray())

            Dim enc As DataTable = a.Db.Ler("SELECT IdLinhaDoc, QtCarga FROM EncPDA1001 ORDER BY IdLinhaDoc")
            ' QtCarga by line: 1002 has 0, 1003 has 1 (SN-1) and 1004 has 1 (SN-2).
            Assert.Equal(New Decimal() {0, 1, 1}, enc.Rows.Cast(Of DataRow).Select(Function(r) CDec(r("QtCarga"))).ToArray())
            Dim ns As DataTable = a.Db.Ler("SELECT IdLinhaDoc, NS FROM EncNS1001 ORDER BY NS")
            Assert.Equal(New String() {"1003 SN-1", "1004 SN-2"}, ns.Rows.Cast(Of DataRow).Select(Function(r) CInt(r(0)) & " " & CStr(r(1))).ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub PedidoDeAssistenciaComDocumentoDeCompraEConsumidorFinal()
        Using a As New Arranque(), ecr As New Ecra()
            Semear(a.Db)
            ' Request 41 belongs to customer 2, yet the new request is numbered 42, one more than
            ' the table's highest number, whatever the customer.
            a.Db.Executar("INSERT INTO PedidoAssistencia (NumPedido, IdEntidade) VALUES (41, 2)")
            Using f As New frmPedido(a.Db.ConnectionString, a.App, NovoUser())
                f.Show()
                f.EcrEntidade.Text = "C1"
                f.btCliente.PerformClick()
                f.EcrExterna.Text = "RX-9"
                ' The handler must be registered before Button1 opens frmFinal. Its values come
                ' back in the consumer columns.
                ecr.Quando(Of frmFinal)(Sub(c)
                                            c.EcrNome.Text = "Maria Silva"
                                            c.EcrMorada.Text = "Rua Direita 5"
                                            c.EcrLocalidade.Text = "Braga"
                                            c.EcrCPostal.Text = "4700-001"
                                            c.EcrTelefone.Text = "253000000"
                                            c.EcrNotas.Text = "Ligar depois das 18h"
                                            c.btOK.PerformClick()
                                        End Sub)
                f.Button1.PerformClick()
                Assert.Equal("Maria Silva", f.EcrConsumidor.Text)

                f.btOK.PerformClick()
                f.EcrProduto.Text = "P10"
                f.btProduto.PerformClick()
                f.EcrSerie.Text = "SN-77"
                f.btOK.PerformClick()
                f.EcrInfo1.Text = "Não liga"
                f.btOK.PerformClick()

                ' The newest sale of P10 to C1 is FT 2024/40: the later order of C1 and the later
                ' invoice of C2 are not purchases by C1.
                f.ChkDocNosso.CheckState = CheckState.Checked
                Dim vendas As Integer = -1
                ecr.Quando(Of frmSelCmp)(Sub(s)
                                             ' The grid is read before OK closes the selection.
                                             ' Its 2 rows are C1's two invoices for P10.
                                             vendas = CType(s.GridDoc.DataSource, DataTable).Rows.Count
                                             s.btOK.PerformClick()
                                         End Sub)
                f.btn_pesq.PerformClick()
                Assert.Equal(2, vendas)
                Assert.Equal("FT 2024/40", f.EcrFTNossa.Text)
                Assert.Equal(New Date(2024, 6, 10), f.DtFTNossa.Value.Date)

                f.btOK.PerformClick()
                f.btOK.PerformClick()
            End Using
            ' The request number is shown zero-padded to nine digits.
            Assert.Equal(New String() {"Foi Gerado o Pedido nº 000000042"}, ecr.Mensagens.ToArray())

            Dim p As DataTable = a.Db.Ler("SELECT NumPedido, IdEntidade, IdProduto, NSerie, MotivoPedido, RefExtPedido, TemDocPedido, NossaFactura, DtNossaFactura, " &
                                     "NomeConsumidor, MoraConsumidor, LocaConsumidor, CPostalConsumidor, TelefConsumidor, ObsConsumidor FROM PedidoAssistencia WHERE NumPedido = 42")
            Assert.Equal(1, p.Rows.Count)
            ' TemDocPedido is 1 once a purchase document is chosen. The invoice date reads back as
            ' the text "2024-06-10".
            Assert.Equal(New String() {"42", "1", "10", "SN-77", "Não liga", "RX-9", "1", "FT 2024/40", "2024-06-10",
                                       "Maria Silva", "Rua Direita 5", "Braga", "4700-001", "253000000", "Ligar depois das 18h"},
                         p.Rows(0).ItemArray.Select(Function(v) v.ToString()).ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub PrimeiroPedidoDeAssistenciaNumaTabelaVaziaRecebeONumero1()
        Using a As New Arranque(), ecr As New Ecra()
            Semear(a.Db)
            Using f As New frmPedido(a.Db.ConnectionString, a.App, NovoUser())
                f.Show()
                f.EcrEntidade.Text = "C1"
                f.btCliente.PerformClick()
                f.btOK.PerformClick()
                f.EcrProduto.Text = "P10"
                f.btProduto.PerformClick()
                f.btOK.PerformClick()
                f.btOK.PerformClick()
                f.btOK.PerformClick()
                f.btOK.PerformClick()
            End Using
            ' With no earlier requests, numbering starts at 1.
            Assert.Equal(New String() {"Foi Gerado o Pedido nº 000000001"}, ecr.Mensagens.ToArray())
            Assert.Equal("1 1 10", String.Join(" ", a.Db.Ler("SELECT NumPedido, IdEntidade, IdProduto FROM PedidoAssistencia").Rows(0).ItemArray))
            ' The request also writes a PdaOPMaster row of type 3 for customer 1, whose
            ' IdDocumento is 1, the same as the request number.
            Assert.Equal("3 1 1", String.Join(" ", a.Db.Ler("SELECT TipoOp, IdEntidade, IdDocumento FROM PdaOPMaster").Rows(0).ItemArray))
        End Using
    End Sub
End Class
