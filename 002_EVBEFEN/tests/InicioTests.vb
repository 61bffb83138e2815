Imports System.Windows.Forms

Public Class InicioTests
    Private Shared Function NovaPasta() As String
        Dim p As String = IO.Path.Combine(IO.Path.GetTempPath(), "evb" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(p)
        Return p
    End Function

    ''' <summary>
    ''' Closes, from inside the modal loops of the start, the dialogs the handler picks among those
    ''' opened after this call (other tests may leave forms open).
    ''' </summary>
    Private Shared Function Fechar(ByVal Tratar As Func(Of Form, Boolean)) As Timer
        Dim relogio As New Timer With {.Interval = 200}
        Dim antes As Form() = Application.OpenForms.Cast(Of Form).ToArray()
        AddHandler relogio.Tick, Sub()
                                     For Each f As Form In Application.OpenForms.Cast(Of Form).Except(antes).ToArray()
                                         If Not TypeOf f Is frmMain AndAlso Tratar(f) Then f.Close()
                                     Next
                                 End Sub
        relogio.Start()
        Return relogio
    End Function

    ''' <summary>
    ''' On a fresh folder the start writes InstSS.txt with its defaults, finds no server named
    ''' SERVIDOR and opens frmCfg, where the stand-in is entered as a user would (Gravar, its box,
    ''' Sair). It then reaches the server, writes CfgPDA.txt and stops at the device licence,
    ''' which no file gives: its message shows and only settings and exit stay enabled.
    ''' </summary>
    <Fact>
    Public Sub ArranqueNumaPastaNovaParaNaLicenca()
        Dim pasta As String = NovaPasta()
        Using bd As New BaseDadosTeste
            Dim servidor As String = New SqlClient.SqlConnectionStringBuilder(bd.ConnectionString).DataSource
            Dim caixas As New List(Of String)
            Dim gravou As Boolean = False
            Dim relogio As Timer = Fechar(Function(f)
                                              If Not TypeOf f Is frmCfg Then
                                                  caixas.Add(f.Text)
                                                  Return True
                                              End If
                                              Dim cfg As frmCfg = DirectCast(f, frmCfg)
                                              If gravou Then Return caixas.Count > 0
                                              Assert.Equal("SERVIDOR", cfg.TxtServer.Text)
                                              cfg.TxtServer.Text = servidor
                                              gravou = True
                                              cfg.BeginInvoke(New MethodInvoker(AddressOf cfg.btGrava.PerformClick))
                                              Return False
                                          End Function)
            Dim principal As New frmMain
            principal.PathInstall = pasta
            principal.Show()
            relogio.Stop()

            Assert.True(gravou)
            Assert.Equal(1, caixas.Count)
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
        Dim relogio As Timer = Fechar(Function(f) TypeOf f Is frmListaCfg)
        Dim principal As New frmMain
        principal.PathInstall = pasta
        Application.Run(principal)
        relogio.Stop()
        Assert.True(principal.IsDisposed)
        Assert.False(IO.File.Exists(IO.Path.Combine(pasta, "InstN.txt")))
    End Sub
End Class
