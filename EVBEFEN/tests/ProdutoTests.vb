' Tests the product form. Preparar seeds two warehouses, product P7 with stock in both, price
' captions and number formats in ConfigBase, and a logged-in user ANA with the given permissions.
' It then loads ClsConfig and shows frmProduto on warehouse A2. The tests look products up by
' barcode or reference and check the labels, formatted with the ConfigBase patterns. Which tabs,
' pages and the save button appear depends on the permissions passed to Preparar.
Imports System.Windows.Forms
Imports EVBEFEN.Aplicacao

Public Class ProdutoTests
    ' Two warehouses, a product with stock in both, and the company's price captions and formats.
    Private Shared Function Preparar(ByVal a As Arranque, ByVal ParamArray Permissoes() As Integer) As frmProduto
        a.Db.Executar("INSERT INTO Armazem (IdArmazem, CodArmazem) VALUES (1, 'A1')")
        a.Db.Executar("INSERT INTO Armazem (IdArmazem, CodArmazem) VALUES (2, 'A2')")
        ' The PVPIVAInc flags 1, 0, 0, 1 drive the four VAT-included boxes. ExportProduto starts
        ' at 1, and saving is expected to reset it to 0.
        a.Db.Executar("INSERT INTO Produto (IdProduto, RefProduto, DescProduto, CodBarraProduto, QtStockProduto, PvpProduto, Pvp1Produto, Pvp2Produto, Pvp3Produto, PVPIVAInc, PVPIVAInc1, PVPIVAInc2, PVPIVAInc3, PucProduto, PMCProduto, ExportProduto) " &
                      "VALUES (7, 'P7', 'Parafuso', '5601234', 30, 1234.5, 2.25, 3, 4, 1, 0, 0, 1, 0.5, 0.625, 1)")
        a.Db.Executar("INSERT INTO ArmProd (IdProduto, IdArmazem, QtStockProduto) VALUES (7, 1, 12)")
        a.Db.Executar("INSERT INTO ArmProd (IdProduto, IdArmazem, QtStockProduto) VALUES (7, 2, 18)")
        ' Quantities use "0.0", prices "#,##0.00" and average cost "0.0000". The assertions format
        ' their expected numbers with the same patterns in the current culture, so they hold under
        ' any decimal separator.
        a.Db.Executar("INSERT INTO ConfigBase (IdConf, TextPVP, TextPVP1, TextPVP2, TextPVP3, FormatoBaseQuantidade, FormatoPVPEuro, FormatoPMCEuro, LimiteCredito, NDiasCredito, MargemMinima, CtrMargemMinima, CtrPVPMinimo) " &
                      "VALUES (1, 'Público', 'Revenda', 'Grossista', 'Promoção', '0.0', '#,##0.00', '0.0000', '0', '30', '0', '0', '0')")
        a.InserirUser("ANA", "segredo", "000", Permissoes)
        a.Entrar("ANA", "segredo")
        ' The warehouse is set before the form is built, so EcrArm opens on A2, and the stock
        ' shown for the warehouse is A2's 18, not A1's 12.
        a.App.Armazem = "A2"
        Dim cfg As New ClsConfig(a.Lic, a.User)
        ' If LoadConfig fails, its Mensagem becomes the failure text.
        Assert.True(cfg.LoadConfig(a.Db.ConnectionString), cfg.Mensagem)
        Dim f As New frmProduto(a.Db.ConnectionString, a.App, cfg, a.User)
        Ecra.Mostrar(f)
        Return f
    End Function

    <Fact>
    Public Sub PesquisaPorCodigoDeBarrasMostraStockPrecosECustosEGravaPrecos()
        Using a As New Arranque(), ecr As New Ecra()
            Dim f As frmProduto = Preparar(a, PermissoesUser.auserPROD_FICHA, PermissoesUser.auserPROD_FICHA_ALTERAPRECOS, PermissoesUser.auserPROD_FICHA_FINANCEIROS)
            Assert.Equal("A2", f.EcrArm.Text)
            ' With the financial permission all three tabs stay; without it the next test finds
            ' two.
            Assert.Equal(3, f.TabControl1.TabPages.Count)
            Assert.Equal(New String() {"Público", "Revenda", "Grossista", "Promoção"}, New String() {f.lblPvp.Text, f.lblPvp1.Text, f.lblPvp2.Text, f.lblPvp3.Text})
            f.EcrCodigo.Text = "5601234"
            f.btOk.PerformClick()
            Assert.Empty(ecr.Mensagens)
            ' A barcode lookup replaces the code field with the product's reference, so 5601234
            ' becomes P7.
            Assert.Equal("P7", f.EcrCodigo.Text)
            Assert.Equal("Parafuso", f.lbDescricao.Text)
            ' The total is Produto's own 30, while the warehouse figure comes from ArmProd.
            Assert.Equal("Qt.Tot.:= " & 30D.ToString("0.0"), f.lbQt.Text)
            Assert.Equal("Qt.Arm.:= " & 18D.ToString("0.0"), f.lbQtArm.Text)
            Assert.Equal(1234.5D.ToString("#,##0.00"), f.EcrPvp.Text)
            Assert.Equal(2.25D.ToString("#,##0.00"), f.EcrPvp1.Text)
            Assert.True(f.chkIva.Checked)
            Assert.False(f.chkIva1.Checked)
            Assert.True(f.chkIva3.Checked)
            Assert.Equal(0.625D.ToString("0.0000"), f.EcrPMC.Text)
            Assert.True(f.btGravar.Visible)

            ' The price page is selected first, as a user would do before editing a price.
            f.TabControl1.SelectedTab = f.PagPvp
            f.EcrPvp1.Text = 2.75D.ToString("0.00")
            f.chkIva1.Checked = True
            f.btGravar.PerformClick()
            Assert.Empty(ecr.Mensagens)
            Using cn As New System.Data.SqlClient.SqlConnection(a.Db.ConnectionString)
                cn.Open()
                Dim cmd As New System.Data.SqlClient.SqlCommand("SELECT PvpProduto, Pvp1Produto, PVPIVAInc1, ExportProduto, ControloUser, ControloData FROM Produto WHERE IdProduto = 7", cn)
                Using r As System.Data.SqlClient.SqlDataReader = cmd.ExecuteReader()
                    Assert.True(r.Read())
                    Assert.Equal(1234.5D, CDec(r(0)))
                    Assert.Equal(2.75D, CDec(r(1)))
                    Assert.Equal(1, CInt(r(2)))
                    ' Saving resets ExportProduto from 1 to 0. It stores the user code and today's
                    ' date, the date read back as yyyy-MM-dd text, and leaves the untouched price
                    ' at 1234.5.
                    Assert.Equal(0, CInt(r(3)))
                    Assert.Equal("ANA", r(4))
                    Assert.Equal(Date.Today.ToString("yyyy-MM-dd"), r(5))
                End Using
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub ProdutoDesconhecidoEUtilizadorSemPermissoesDeCustosEPrecos()
        Using a As New Arranque(), ecr As New Ecra()
            ' With only PROD_FICHA, the financial tab is removed, the save button is hidden and
            ' the price page is disabled.
            Dim f As frmProduto = Preparar(a, PermissoesUser.auserPROD_FICHA)
            Assert.Equal(2, f.TabControl1.TabPages.Count)
            Assert.DoesNotContain(f.PagFin, f.TabControl1.TabPages.Cast(Of TabPage)())
            Assert.False(f.btGravar.Visible)
            f.EcrCodigo.Text = "NADA"
            f.btOk.PerformClick()
            Assert.Equal("Produto não existente.", ecr.Ultima)

            ' Changing the warehouse before the next lookup switches the warehouse stock to A1's
            ' 12.
            f.EcrArm.Text = "A1"
            f.EcrCodigo.Text = "P7"
            f.btOk.PerformClick()
            Assert.Equal("Qt.Arm.:= " & 12D.ToString("0.0"), f.lbQtArm.Text)
            Assert.False(f.PagPvp.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub ProdutoSemCodigoDeBarrasComStockSoNoutroArmazemExiste()
        Using a As New Arranque(), ecr As New Ecra()
            Dim f As frmProduto = Preparar(a, PermissoesUser.auserPROD_FICHA)
            ' This product is inserted after the form opened and is still found by its reference,
            ' because the lookup happens when OK is pressed.
            a.Db.Executar("INSERT INTO Produto (IdProduto, RefProduto, DescProduto, CodBarraProduto, QtStockProduto, PvpProduto, Pvp1Produto, Pvp2Produto, Pvp3Produto, PVPIVAInc, PVPIVAInc1, PVPIVAInc2, PVPIVAInc3, PucProduto, PMCProduto) " &
                          "VALUES (8, 'P8', 'Anilha', NULL, 5, 1, 1, 1, 1, 0, 0, 0, 0, 0.5, 0.5)")
            a.Db.Executar("INSERT INTO ArmProd (IdProduto, IdArmazem, QtStockProduto) VALUES (8, 1, 5)")
            f.EcrCodigo.Text = "P8"
            f.btOk.PerformClick()
            Assert.Empty(ecr.Mensagens)
            Assert.Equal("Anilha", f.lbDescricao.Text)
            Assert.Equal("Cód.Barras: ", f.lbCodigo.Text)
            ' With a NULL barcode, the barcode label ends empty. An ArmProd row exists only for
            ' warehouse 1 while the form is on A2, so the form shows "S/Info Armazem." instead of
            ' a quantity.
            Assert.Equal("S/Info Armazem.", f.lbQtArm.Text)
        End Using
    End Sub
End Class
