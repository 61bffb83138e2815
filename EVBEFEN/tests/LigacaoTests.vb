' Checks how stored connection settings are read. SenhaSS builds a "[SS]" password through
' Cls2001Criptar, and DescodificarSenha must turn it back into the plain text while leaving a
' password without the prefix unchanged. ClsGetConnection then reads the key=value lines of
' InstSS.txt into a SQL Server connection string and an ID.
Imports EVBEFEN.Aplicacao
Imports EVBEFEN.Cyraren.Classes
Imports EVBEFEN.Cyraren.Rotinas

Public Class LigacaoTests
    ' A "[SS]" password as the connection file stores it: "10" (shift 10 Mod 7 = 3), the
    ' characters shifted back by 3, two filler characters, all ciphered with the key "sa".
    Private Shared Function SenhaSS(ByVal Senha As String) As String
        Dim s As String = "10"
        For Each c As Char In Senha
            ' Each character moves down by 3; for example, "s" (115) becomes "p" (112).
            s &= Chr(Asc(c) - 3)
        Next
        Dim cripto As New Cls2001Criptar
        Assert.True(cripto.DoEncrypta(s & "zz", "sa"))
        Return "[SS]" & cripto.Crypta
    End Function

    <Fact>
    Public Sub DescodificarSenhaDevolveSenhaGuardadaComCifraEDeixaSenhaSimples()
        Assert.Equal("segredo", DescodificarSenha(SenhaSS("segredo")))
        Assert.Equal("simples", DescodificarSenha("simples"))
    End Sub

    <Fact>
    Public Sub GetConnectionConstroiLigacaoDoFicheiro()
        Dim pasta As String = NovaPasta()
        IO.File.WriteAllLines(IO.Path.Combine(pasta, "InstSS.txt"), New String() {
            "SERVER=127.0.0.1,1500", "DATABASE=LOJA", "UID=pda", "PWD=" & SenhaSS("chave"), "ID=7", "SDF=inv.sdf"})
        Dim cfg As New ClsGetConnection(pasta)
        Assert.True(cfg.GetConnection("InstSS.txt"))
        ' The string is parsed back so that each part is checked on its own, whatever order or
        ' keywords the class writes.
        Dim cs As New System.Data.SqlClient.SqlConnectionStringBuilder(cfg.ConnectionString)
        Assert.Equal("127.0.0.1,1500", cs.DataSource)
        Assert.Equal("LOJA", cs.InitialCatalog)
        Assert.Equal("pda", cs.UserID)
        Assert.Equal("chave", cs.Password)
        Assert.Equal(7, cfg.ID)
    End Sub
End Class
