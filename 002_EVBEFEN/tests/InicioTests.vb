Imports System.Windows.Forms

Public Class InicioTests
    Private Shared Function NovaPasta() As String
        Dim p As String = IO.Path.Combine(IO.Path.GetTempPath(), "evb" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(p)
        Return p
    End Function

    ''' <summary>
    ''' Closes, from inside the modal loops of the start, the dialogs the handler picks; the boxes
    ''' it closes are listed by their form type and caption.
    ''' </summary>
    Private Shared Function Fechar(ByVal Tratar As Func(Of Form, Boolean)) As Timer
        Dim relogio As New Timer With {.Interval = 200}
        AddHandler relogio.Tick, Sub()
                                     For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                         If Not TypeOf f Is frmMain AndAlso Tratar(f) Then f.Close()
                                     Next
                                 End Sub
        relogio.Start()
        Return relogio
    End Function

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
