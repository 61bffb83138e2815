' Tests the two configuration screens against files written into the Arranque folder. frmListaCfg
' is given a ClsFileCfg that has read GrupoSS.txt; it lists the name of each "name;file" line, and
' the file of the chosen row comes back from FicheiroCFG. frmCfg loads the instance file named by
' Variaveis.sInstFile and rewrites the keys edited in its boxes, keeping the other keys. It then
' reports in a message box whether the server it wrote can be reached.
Imports System.Data.SqlClient
Imports EVBEFEN.Aplicacao

Public Class ConfigTests
    <Fact>
    Public Sub EscolhaDaEmpresaDevolveFicheiroDaLinhaEscolhida()
        Using a As New Arranque(), ecr As New Ecra()
            ' The middle line has no ';' and is missing from the expected list, so it counts
            ' neither as an entry nor as a row index.
            IO.File.WriteAllLines(IO.Path.Combine(a.Pasta, "GrupoSS.txt"), New String() {"Loja Norte;InstN.txt", "curta", "Loja Sul;InstS.txt"})
            Dim cfg As New ClsFileCfg(a.Pasta)
            Assert.True(cfg.CarregaConfiguracoes())
            Dim f As New frmListaCfg()
            f.Lista = cfg
            Ecra.Mostrar(f)
            Assert.Equal(New String() {"Loja Norte", "Loja Sul"}, f.ListaCfgs.Items.Cast(Of String)().ToArray())
            ' Scroll position 1 picks the second listed entry, Loja Sul, so its file InstS.txt
            ' must come back.
            f.Vbar.Value = 1
            f.Botao_Sel.PerformClick()
            Assert.True(f.Ok)
            Assert.Equal("InstS.txt", cfg.FicheiroCFG())
        End Using
    End Sub

    <Fact>
    Public Sub FrmCfgReescreveFicheiroETestaLigacaoOuAvisa()
        Using a As New Arranque(), ecr As New Ecra()
            ' The form looks for this file name under PathInstall, so it is set before the form is
            ' shown.
            Variaveis.sInstFile = "InstS.txt"
            Dim fich As String = IO.Path.Combine(a.Pasta, "InstS.txt")
            IO.File.WriteAllLines(fich, New String() {"SERVER=127.0.0.1,1", "DATABASE=OUTRA", "UID=x", "PWD=", "TIMEOUT=3", "ID=1001", "SDF=inv.sdf"})
            ' The reachable server is taken from the test database's own connection string, so the
            ' first save can connect.
            Dim servidor As String = New SqlConnectionStringBuilder(a.Db.ConnectionString).DataSource
            Dim f As New frmCfg()
            f.PathInstall = a.Pasta
            Ecra.Mostrar(f)
            Assert.Equal("127.0.0.1,1", f.TxtServer.Text)
            f.TxtServer.Text = servidor
            f.TxtBD.Text = "GESTAO"
            f.TxtUser.Text = "sa"
            f.EcrID.Text = "1007"
            f.btGrava.PerformClick()
            Assert.Equal("DADOS GRAVADOS E LIGAÇÃO OPERACIONAL", ecr.Ultima)
            Dim linhas As String() = IO.File.ReadAllLines(fich)
            Assert.Contains("SERVER=" & servidor, linhas)
            Assert.Contains("DATABASE=GESTAO", linhas)
            Assert.Contains("ID=1007", linhas)
            Assert.Contains("TIMEOUT=3", linhas)
            Assert.Contains("SDF=inv.sdf", linhas)

            f.TxtServer.Text = "127.0.0.1,1"
            f.btGrava.PerformClick()
            ' The failure text begins with the warning and a carriage return; the file still gets
            ' the new SERVER line.
            Assert.StartsWith("DADOS GRAVADOS! VERIFIQUE LIGAÇÃO." & Chr(13), ecr.Ultima)
            Assert.Contains("SERVER=127.0.0.1,1", IO.File.ReadAllLines(fich))
            f.Close()
        End Using
    End Sub
End Class
