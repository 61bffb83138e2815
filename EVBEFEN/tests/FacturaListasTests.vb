Imports System.Data.SqlClient
Imports System.Windows.Forms

''' <summary>
''' frmFactura's two lists over the device's work tables: the texts grid, whose ticks go to
''' EncTx and from there into the closed order, and the Conferir list of ordered against loaded
''' quantities per product, from which a product is picked back into the product field.
''' </summary>
Public Class FacturaListasTests

    ''' <summary>
    ''' frmFactura on customer C1's load screen, with 3 of P10's 4 outstanding units loaded on
    ''' order line 1002 by ClsCarga, as frmSelEnc loads them.
    ''' </summary>
    Private Shared Function Carga(ByVal a As Arranque) As frmFactura
        SelFormsTests.Semear(a.Db)
        a.InserirUser("OP1", "segredo", "100")
        Dim f As New frmFactura(a.Db.ConnectionString, a.App, a.Entrar("OP1", "segredo"))
        Ecra.Mostrar(f)
        f.EcrEntidade.Text = "C1"
        f.btCliente.PerformClick()
        f.btOK.PerformClick()
        Using cn As New SqlConnection(a.Db.ConnectionString)
            cn.Open()
            Assert.True(New ClsCarga(cn, "1001").Carregar(10, 1002, 3))
        End Using
        Return f
    End Function

    <Fact>
    Public Sub TextoDesmarcadoNaGrelhaFicaForaDoPedidoFechado()
        Using a As New Arranque(), ecr As New Ecra()
            Using f As frmFactura = Carga(a)
                ' The loaded order EC 2024/7 carries two product-less text lines; Concluir lists
                ' them ticked, a tap on the first one's box unticks it, Fechar, Gravar.
                a.Db.Executar("INSERT INTO LinhaDocumento (IdLinhaDoc, IdDocumento, IdProduto, NumLinhaDoc, DesProduto) VALUES (1010, 102, 0, 3, 'Entregar de manhã'), (1011, 102, 0, 4, 'Frágil')")
                f.btEnd.PerformClick()
                GrelhaTests.Clicar(f.ListTextos, 0, 0)
                f.btn_Exit_texto.PerformClick()
                f.btGravar.PerformClick()
            End Using
            Assert.Equal(New String() {"Confirma?"}, ecr.Mensagens.ToArray())
            Dim ns As DataTable = a.Db.Ler("SELECT IdLinhaDoc, IdProduto, NS FROM PdaOpDetNS")
            Assert.Equal(New String() {"2 0 Frágil"}, ns.Rows.Cast(Of DataRow).Select(Function(r) String.Join(" ", r.ItemArray)).ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub ConferirMostraEncomendadoContraCarregadoESeleccionaOProduto()
        Using a As New Arranque(), ecr As New Ecra()
            Using f As frmFactura = Carga(a)
                Dim lista = Function() f.Conferir.DataRows.Select(Function(r) r("RefProduto") & " " & CDec(r("QtEnc")).ToString("0") & " " & CDec(r("QtCarga")).ToString("0")).ToArray()
                ' Without Ver Tudo only what is loaded; its first row stands selected and
                ' Seleccionar brings it back into the product field.
                f.btLista.PerformClick()
                Assert.Equal(New String() {"P10 4 3"}, lista())
                f.btn_SelRef.PerformClick()
                Assert.Equal("P10", f.EcrProduto.Text)
                Assert.True(f.Painel02.Visible)

                ' Ver Tudo adds P11 (4 ordered on two lines, none loaded), picked with Down.
                f.btLista.PerformClick()
                f.chkTudo.CheckState = CheckState.Checked
                Assert.Equal(New String() {"P10 4 3", "P11 4 0"}, lista())
                Ecra.Tecla(f.Conferir, Keys.Down)
                f.btn_SelRef.PerformClick()
                Assert.Equal("P11", f.EcrProduto.Text)
            End Using
            Assert.Empty(ecr.Mensagens)
        End Using
    End Sub
End Class
