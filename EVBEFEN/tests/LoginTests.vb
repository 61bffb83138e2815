' Drives frmLogin with users created through Arranque.InserirUser. Login types a code and password
' and presses OK, and the outcome is read from the form's Ok and User and from the message texts
' that Ecra collected. A failed attempt leaves the form open, so the same instance is retried.
Imports System.Windows.Forms
Imports EVBEFEN.Aplicacao

Public Class LoginTests
    ''' <summary>frmLogin as the start shows it, with a user and password typed and OK pressed.</summary>
    Private Shared Function Login(ByVal a As Arranque, ByVal Codigo As String, ByVal Senha As String) As frmLogin
        Dim f As New frmLogin("Empresa Teste")
        f.User = New ClsGereUsers(a.Lic)
        Ecra.Mostrar(f)
        f.TxtUser.Text = Codigo
        f.TxtSenha.Text = Senha
        f.BtOk.PerformClick()
        Return f
    End Function

    <Fact>
    Public Sub LoginAbreComSenhaCertaEPermissoesDoNivel()
        Using a As New Arranque(), ecr As New Ecra()
            ' ANA gets level "000" and two permissions. The checks below show that only the
            ' granted permissions are set and that this level is not supervisor.
            a.InserirUser("ANA", "segredo", "000", PermissoesUser.auserPROD_FICHA, PermissoesUser.auserPROD_FICHA_ALTERAPRECOS)
            Dim f As frmLogin = Login(a, "ANA", "segredo")
            ' Pending window messages are pumped before the checks.
            Application.DoEvents()
            Assert.True(f.Ok)
            Assert.Empty(ecr.Mensagens)
            Assert.Equal("ANA", f.User.Codigo)
            Assert.True(f.User.StatusProp(PermissoesUser.auserPROD_FICHA_ALTERAPRECOS))
            Assert.False(f.User.StatusProp(PermissoesUser.auserPROD_FICHA_FINANCEIROS))
            Assert.False(f.User.Supervisor)
        End Using
    End Sub

    <Fact>
    Public Sub LoginRecusaSenhaErradaEUtilizadorDesconhecidoComMensagemEFicaAberto()
        Using a As New Arranque(), ecr As New Ecra()
            ' RUI gets level "100" and no permissions, and the successful login below finds him a
            ' supervisor.
            a.InserirUser("RUI", "certa", "100")
            Dim f As frmLogin = Login(a, "RUI", "errada")
            ' After a wrong password the form stays visible with OK enabled, ready for another
            ' try.
            Assert.Equal("Utilizador/Senha é inválido(a)", ecr.Ultima)
            Assert.False(f.Ok)
            Assert.True(f.Visible)
            Assert.True(f.BtOk.Enabled)

            f.TxtUser.Text = "ZE"
            f.TxtSenha.Text = "certa"
            ' Pressing Enter in the password box submits just as OK does.
            Ecra.Tecla(f.TxtSenha, Keys.Enter)
            Assert.Equal("Utilizador inválido", ecr.Ultima)
            Assert.False(f.Ok)

            f.TxtUser.Text = "RUI"
            f.TxtSenha.Text = "certa"
            Ecra.Tecla(f.TxtSenha, Keys.Enter)
            Assert.True(f.Ok)
            Assert.True(f.User.Supervisor)
            ' Two messages, one for the wrong password and one for the unknown user; the
            ' successful login adds none.
            Assert.Equal(2, ecr.Mensagens.Count)
        End Using
    End Sub
End Class
