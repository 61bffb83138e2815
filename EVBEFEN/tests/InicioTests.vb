Imports System.Windows.Forms

Public Class InicioTests
    ''' <summary>
    ''' On a fresh folder the start writes InstSS.txt with its defaults, finds no server named
    ''' SERVIDOR and opens frmCfg, where the stand-in is entered as a user would (Gravar, its box,
    ''' Sair). It then reaches the server, writes CfgPDA.txt and stops at the device licence,
    ''' which no file gives: its message shows and only settings and exit stay enabled.
    ''' </summary>
    <Fact>
    Public Sub ArranqueNumaPastaNovaParaNaLicenca()
        Dim pasta As String = NovaPasta()
        Using bd As New BaseDadosTeste, ecr As New Ecra()
            Dim servidor As String = New SqlClient.SqlConnectionStringBuilder(bd.ConnectionString).DataSource
            Dim gravou As Boolean = False
            ecr.Quando(Of frmCfg)(Sub(cfg)
                                      Assert.Equal("SERVIDOR", cfg.TxtServer.Text)
                                      cfg.TxtServer.Text = servidor
                                      gravou = True
                                      cfg.BeginInvoke(New MethodInvoker(Sub()
                                                                            cfg.btGrava.PerformClick()
                                                                            cfg.Close()
                                                                        End Sub))
                                  End Sub)
            Dim principal As New frmMain
            principal.PathInstall = pasta
            principal.Show()

            Assert.True(gravou)
            Assert.Equal(1, ecr.Mensagens.Count)
            Assert.Contains("SERVER=" & servidor, IO.File.ReadAllText(IO.Path.Combine(pasta, "InstSS.txt")))
            Assert.Contains("ARMAZEM=01", IO.File.ReadAllText(IO.Path.Combine(pasta, "CfgPDA.txt")))
            Assert.Equal("Licença licenca.xml: Ficheiro não existe ou caminho inválido", principal.lblEstado.Text)
            For Each m As MenuItem In principal.MenuOpcoes.MenuItems
                If m IsNot principal.MenuCfg AndAlso m IsNot principal.MenuSep Then Assert.False(m.Enabled, m.Text)
            Next
            Assert.True(principal.MenuCfg.Enabled And principal.MenuSair.Enabled)
            principal.Close()
        End Using
    End Sub

    <Fact>
    Public Sub SairNaEscolhaDaEmpresaTerminaOPrograma()
        Dim pasta As String = NovaPasta()
        IO.File.WriteAllText(IO.Path.Combine(pasta, "GrupoSS.txt"), "Loja Norte;InstN.txt" & vbCrLf)
        Using ecr As New Ecra()
            ecr.Quando(Of frmListaCfg)(Sub(l) l.Close())
            Dim principal As New frmMain
            principal.PathInstall = pasta
            Application.Run(principal)
            Assert.True(principal.IsDisposed)
            Assert.False(IO.File.Exists(IO.Path.Combine(pasta, "InstN.txt")))
        End Using
    End Sub
End Class
