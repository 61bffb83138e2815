' Tests frmDefault, the screen of default codes. Preparar seeds a warehouse, two document types
' and a logged-in user. Preencher fills every box and presses OK. Valid codes end up in CfgPDA.txt
' and the form hides. An unknown warehouse, a document type given in the wrong field or a
' non-numeric number each show a message, keep the form open and leave the file byte-for-byte as
' it was.
Imports System.Windows.Forms
Imports EVBEFEN.Aplicacao

Public Class DefaultTests
    ' A warehouse, a supplier order type (stock op 1 * (1*10 + 2) = 12) and a supplier goods-in guide type;
    ' user ANA logged in.
    Private Shared Sub Preparar(ByVal a As Arranque)
        a.Db.Executar("INSERT INTO Armazem (IdArmazem, CodArmazem, DescArmazem) VALUES (3, 'A3', 'Loja')")
        a.Db.Executar("INSERT INTO TipoDocumento (IdTipoDoc, CodTipoDoc, TipoDoc, MovStockDoc, TipoMovDoc, TipoStockDoc, DestTipoDoc, ActQuantDoc, ActValorDoc) VALUES (1, 'EF', 0, 1, 1, 2, 2, 0, 0)")
        a.Db.Executar("INSERT INTO TipoDocumento (IdTipoDoc, CodTipoDoc, TipoDoc, MovStockDoc, TipoMovDoc, TipoStockDoc, DestTipoDoc, ActQuantDoc, ActValorDoc) VALUES (2, 'GF', 0, 1, 0, 0, 2, 1, 0)")
        a.InserirUser("ANA", "segredo", "100")
        a.Entrar("ANA", "segredo")
    End Sub

    Private Shared Function Preencher(ByVal a As Arranque, ByVal Armazem As String, ByVal Numero As String) As frmDefault
        Dim f As New frmDefault(a.Db.ConnectionString, a.App, a.User)
        Ecra.Mostrar(f)
        f.EcrArm.Text = Armazem
        f.EcrEncForn.Text = "EF"
        f.EcrGuiaForn.Text = "GF"
        f.EcrGuiaCli.Text = "GT;GR"
        f.EcrNum.Text = Numero
        f.BtOk.PerformClick()
        Return f
    End Function

    <Fact>
    Public Sub ValoresValidosSaoGravadosEmCfgPDA()
        Using a As New Arranque(), ecr As New Ecra()
            Preparar(a)
            ' "000042" is read back as the number 42, so leading zeros do not survive.
            Dim f As frmDefault = Preencher(a, "A3", "000042")
            Assert.Empty(ecr.Mensagens)
            Assert.False(f.Visible)
            Dim lido As New clsDadosApp(a.Pasta, "1.0")
            Assert.True(lido.GetDados())
            Assert.Equal("A3", lido.Armazem)
            Assert.Equal("EF", lido.FornecedorEncomenda)
            Assert.Equal("GF", lido.FornecedorGuia)
            Assert.Equal("GT", lido.GuiaCliente)
            Assert.Equal(42, lido.Numero)
        End Using
    End Sub

    <Fact>
    Public Sub ArmazemDesconhecidoOuNumeroInvalidoNaoGrava()
        Using a As New Arranque(), ecr As New Ecra()
            Preparar(a)
            Dim cfgPda As String = IO.Path.Combine(a.Pasta, "CfgPDA.txt")
            ' Snapshot taken before any OK press, so the later comparisons prove no attempt wrote
            ' anything.
            Dim antes As String = IO.File.ReadAllText(cfgPda)
            ' The form's "... Gravar Dados" boxes ask Yes/No; they get OK, not Yes.
            ecr.Resposta = DialogResult.OK

            ' Number "1" is valid here, so the warehouse "ZZ" is the only cause of the refusal.
            Dim f As frmDefault = Preencher(a, "ZZ", "1")
            Assert.Equal("Armazem inválido." & vbCr & "Gravar Dados", ecr.Ultima)
            Assert.True(f.Visible)
            Assert.Equal(antes, IO.File.ReadAllText(cfgPda))

            f.EcrArm.Text = "A3"
            ' "EF" exists as a document type but is refused as a supplier guide, so the check
            ' looks at the type's properties, not only at its existence.
            f.EcrGuiaForn.Text = "EF"
            f.BtOk.PerformClick()
            Assert.Equal("Guia de fornecedor inválida." & vbCr & "Gravar Dados", ecr.Ultima)

            f.EcrGuiaForn.Text = "GF"
            f.EcrNum.Text = "doze"
            f.BtOk.PerformClick()
            ' Only the start is compared; more text follows the prefix.
            Assert.StartsWith("Numero Inválido:", ecr.Ultima)
            Assert.True(f.Visible)
            Assert.Equal(antes, IO.File.ReadAllText(cfgPda))
        End Using
    End Sub
End Class
