' Checks that GetDados creates CfgPDA.txt in an empty folder, and that values written by
' GravarDados are read back by a second instance, so they come from the file and not from memory.
Imports EVBEFEN.Aplicacao

Public Class DadosAppTests
    <Fact>
    Public Sub GetDadosCriaFicheiroEGravarDadosLeMesmosValores()
        Dim pasta As String = NovaPasta()
        Dim app As New clsDadosApp(pasta, "1.0")
        Assert.True(app.GetDados())
        Assert.True(IO.File.Exists(IO.Path.Combine(pasta, "CfgPDA.txt")))

        app.Armazem = "A2"
        app.ClienteFactura = "FT"
        app.Numero = 41
        Assert.True(app.GravarDados())

        Dim outro As New clsDadosApp(pasta, "1.0")
        Assert.True(outro.GetDados())
        Assert.Equal("A2", outro.Armazem)
        Assert.Equal("FT", outro.ClienteFactura)
        Assert.Equal(41, outro.Numero)
    End Sub
End Class
