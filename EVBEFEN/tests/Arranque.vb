Imports EVBEFEN.Aplicacao
Imports EVBEFEN.Cyraren.Classes

''' <summary>
''' What the program's start hands the job forms once past the licence check: the central
''' database (the SQL Server stand-in over the shipped schema), a clsComandoInv over it as
''' constructed (no licence opened), Variaveis.sConnectionDados, a clsDadosApp over a temp folder
''' and, after Entrar, the logged-in ClsGereUsers.
''' </summary>
Friend NotInheritable Class Arranque
    Implements IDisposable

    Public ReadOnly Db As New BaseDadosTeste()
    Public ReadOnly Lic As clsComandoInv
    Public ReadOnly Pasta As String
    Public ReadOnly App As clsDadosApp
    Public User As ClsGereUsers

    Public Sub New()
        Lic = New clsComandoInv(Db.ConnectionString)
        Variaveis.sConnectionDados = Db.ConnectionString
        Pasta = NovaPasta()
        App = New clsDadosApp(Pasta, "1.0")
        App.GetDados()
        App.ID = 1001
    End Sub

    ''' <summary>
    ''' A Users row as clsUserFact.Connect reads it: CtrlUsr is the check code of the permission
    ''' string ciphered with the user's code, the password is ciphered with code and CtrlUsr, the
    ''' level with the code. Permissoes holds "1" at each position granted.
    ''' </summary>
    Public Sub InserirUser(ByVal Codigo As String, ByVal Senha As String, ByVal Nivel As String, ByVal ParamArray Permissoes() As Integer)
        Dim p As Char() = New String("0"c, 400).ToCharArray()
        For Each n As Integer In Permissoes
            p(n - 1) = "1"c
        Next
        Dim c As New Cls2001Criptar
        Assert.True(c.DoEncrypta(New String(p), Codigo))
        Dim ctrl As String = c.CodigoSeguranca
        Assert.True(c.DoEncrypta(Senha, Codigo & ctrl))
        Dim pwd As String = c.Crypta
        Assert.True(c.DoEncrypta(Nivel, Codigo))
        Db.Executar("INSERT INTO Users (IdUsr, CodUsr, NomeUsr, NivelUsr, PwdUsr, CtrlUsr, Permissoes) VALUES ((SELECT COUNT(*) + 1 FROM Users), @p0, @p1, @p2, @p3, @p4, @p5)",
                    Codigo, "Utilizador " & Codigo, c.Crypta, pwd, ctrl, New String(p))
    End Sub

    ''' <summary>The log-in the start runs: a ClsGereUsers over the licence object, validated.</summary>
    Public Function Entrar(ByVal Codigo As String, ByVal Senha As String) As ClsGereUsers
        User = New ClsGereUsers(Lic)
        Assert.True(User.ValidarUser(Codigo, Senha), User.Message)
        Return User
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Db.Dispose()
        Try
            IO.Directory.Delete(Pasta, True)
        Catch ex As IO.IOException
        End Try
    End Sub
End Class
