Imports System.Reflection
Imports EVBEFEN.Aplicacao
''' <summary>
''' Main screen of the terminal. Load runs the start: company, connection, terminal data, licences
''' and registration, then login. The menu opens one job per entry. Until the start passes, only
''' Configuração and Sair are available and lblEstado shows why the start stopped.
''' </summary>
Public Class frmMain

    ''' <summary>
    ''' The install folder, i.e. the folder of the running program. ModBase.AppPath gives the
    ''' program's file, clsDadosApp.PathApp gives "", and GetName.CodeBase is a URI outside the device.
    ''' </summary>
    Friend PathInstall As String = IO.Path.GetDirectoryName([Assembly].GetExecutingAssembly.Location)
    Private m_Ligacao As ClsGetConnection
    Private m_App As clsDadosApp
    Private m_Lic As clsComandoInv
    Private m_User As ClsGereUsers
    Private m_Estado As OperacoesUser = OperacoesUser.Nenhum

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim cfg As New ClsFileCfg(PathInstall)
        If cfg.CarregaConfiguracoes() Then
            Dim lista As New frmListaCfg
            lista.Lista = cfg
            lista.ShowDialog()
            If Not lista.Ok Then
                Me.Estado(OperacoesUser.Saida)
                Return
            End If
            Me.lblEmpresa.Text = cfg.Texto(cfg.LinhaSel)
        End If
        Variaveis.sInstFile = cfg.FicheiroCFG()
        Me.Iniciar(True)
    End Sub

    ''' <summary>
    ''' Reads the connection file (ClsGetConnection creates it with its defaults when missing),
    ''' fills the process-wide settings from it and tests the server.
    ''' </summary>
    Private Function Ligar() As Boolean
        m_Ligacao = New ClsGetConnection(PathInstall)
        m_Ligacao.GetConnection(Variaveis.sInstFile)
        Variaveis.sConnectionDados = m_Ligacao.ConnectionString
        Variaveis.spathSDF = IO.Path.ChangeExtension(m_Ligacao.PathSDF, "sdf")
        Variaveis.sConnSDF = "Data Source=" & Variaveis.spathSDF
        Return Cyraren.Rotinas.TestaLigacao(Variaveis.sConnectionDados)
    End Function

    ''' <summary>
    ''' The start from the connection on. bCfg offers frmCfg when the server cannot be reached; the
    ''' menu's Configuração runs the start again without it. Any failure stops in state Nenhum.
    ''' </summary>
    Private Sub Iniciar(ByVal bCfg As Boolean)
        If Not Me.Ligar() Then
            If bCfg Then Me.Configurar()
            If Not bCfg OrElse Not Me.Ligar() Then
                Me.Parar("Sem ligação ao servidor (" & Variaveis.sInstFile & ").")
                Return
            End If
        End If
        ' GetDados (run by the constructor) reads CfgPDA.txt; the terminal's ID, licence file and
        ' registration code are kept in the connection file, and the job forms read them here.
        m_App = New clsDadosApp(PathInstall, New Cyraren.Avancadas.MyApp().Versao)
        m_App.ID = m_Ligacao.ID
        m_App.FileLicenca = m_Ligacao.FileLicenca
        m_App.Chave = m_Ligacao.Codigo
        m_App.ConnectionString = Variaveis.sConnectionDados

        Dim licPDA As New Cyraren.Avancadas.ValidarLicencaPDA(PathInstall, m_App.FileLicenca)
        If Not licPDA.LicencaValida() Then
            Me.Parar("Licença " & m_App.FileLicenca & ": " & licPDA.Mensagem)
            Return
        End If
        m_Lic = New clsComandoInv(Variaveis.sConnectionDados)
        ' An expired licence can still open as valid, with AppFechada set.
        If Not m_Lic.AberturaLicenca() OrElse m_Lic.AppFechada Then
            Me.Parar("Licença: " & If(m_Lic.ErroNumero > 0, m_Lic.MensagemErro(), m_Lic.Mensagem))
            Return
        End If
        If Not m_Lic.ControlaPDA(m_App.Chave, m_App.ID) Then
            If Not (m_Lic.ValidarPDA(m_App.Chave, m_App.ID) AndAlso m_Lic.RegistPDA(m_App.Chave, m_App.ID)) Then
                Me.Parar(m_Lic.Mensagem)
                Return
            End If
        End If
        Me.lblEmpresa.Text = m_Lic.AppEmpresa
        Me.lblEstado.Text = ""
        Me.Estado(OperacoesUser.Utilizador)
    End Sub

    Private Sub Parar(ByVal Mensagem As String)
        Me.lblEstado.Text = Mensagem
        Me.Estado(OperacoesUser.Nenhum)
    End Sub

    ''' <summary>
    ''' Saida ends the program, Utilizador asks for a login (cancel ends the program) and Menu
    ''' enables the jobs the licence and the user allow; Nenhum leaves only settings and exit.
    ''' </summary>
    Private Sub Estado(ByVal Novo As OperacoesUser)
        m_Estado = Novo
        Select Case Novo
            Case OperacoesUser.Saida
                ' Posted, since a form closed inside its own Load breaks Mono's window setup.
                Me.BeginInvoke(New MethodInvoker(AddressOf Me.Close))
                Return
            Case OperacoesUser.Utilizador
                Me.lblUser.Text = ""
                m_User = New ClsGereUsers(m_Lic)
                Dim login As New frmLogin(m_Lic.AppEmpresa)
                login.User = m_User
                login.ShowDialog()
                If login.Ok Then
                    Me.lblUser.Text = m_User.Codigo & " - " & m_User.Nome
                    Me.Estado(OperacoesUser.Menu)
                Else
                    Me.Estado(OperacoesUser.Saida)
                End If
                Return
        End Select
        Dim bMenu As Boolean = (Novo = OperacoesUser.Menu)
        Me.MenuProduto.Enabled = bMenu AndAlso m_User.StatusProp(PermissoesUser.auserPROD_FICHA)
        Me.MenuCompra.Enabled = bMenu AndAlso m_Lic.DocPDA
        Me.MenuFactura.Enabled = bMenu AndAlso m_Lic.DocPDA
        Me.MenuGuia.Enabled = bMenu AndAlso m_Lic.DocPDA
        Me.MenuPedido.Enabled = bMenu AndAlso m_Lic.Assistencia AndAlso m_User.StatusProp(PermissoesUser.auserAS_AcessoAssistencia)
        Me.MenuCopia.Enabled = bMenu AndAlso m_Lic.InvPDA AndAlso m_User.StatusProp(PermissoesUser.auserINV_Acesso)
        Me.MenuExport.Enabled = bMenu AndAlso m_Lic.InvPDA AndAlso m_User.StatusProp(PermissoesUser.auserINV_Recolha)
        Me.MenuDefault.Enabled = bMenu AndAlso m_User.StatusProp(PermissoesUser.auserGERAL_CONF)
        Me.MenuUser.Enabled = bMenu AndAlso m_User.StatusProp(PermissoesUser.auserGERAL_MUDAUSER)
    End Sub

    Private Sub Configurar()
        Dim f As New frmCfg
        f.PathInstall = PathInstall
        f.ShowDialog()
    End Sub

    Private Sub MenuCfg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuCfg.Click
        Me.Configurar()
        If m_Estado = OperacoesUser.Nenhum Then Me.Iniciar(False)
    End Sub

    Private Sub MenuSair_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuSair.Click
        Me.Estado(OperacoesUser.Saida)
    End Sub

    Private Sub MenuUser_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuUser.Click
        Me.Estado(OperacoesUser.Utilizador)
    End Sub

    Private Sub MenuDefault_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuDefault.Click
        Dim f As New frmDefault(Variaveis.sConnectionDados, m_App, m_User)
        f.ShowDialog()
    End Sub

    Private Sub MenuProduto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuProduto.Click
        Dim cfg As New ClsConfig(m_Lic, m_User)
        If Not cfg.LoadConfig(Variaveis.sConnectionDados) Then
            MsgBox(cfg.Mensagem, MsgBoxStyle.OkOnly, Me.Text)
            Return
        End If
        Dim f As New frmProduto(Variaveis.sConnectionDados, m_App, cfg, m_User)
        f.ShowDialog()
    End Sub

    Private Sub MenuCompra_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuCompra.Click
        Dim f As New frmCompra(Variaveis.sConnectionDados, m_App, m_User)
        f.ShowDialog()
    End Sub

    Private Sub MenuGuia_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuGuia.Click
        Dim f As New frmGuia(Variaveis.sConnectionDados, m_App, m_User, m_Lic.Assistencia)
        f.ShowDialog()
    End Sub

    Private Sub MenuCopia_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuCopia.Click
        Dim f As New frmCopia(Variaveis.sConnectionDados, m_Lic)
        f.ShowDialog()
    End Sub

    Private Sub MenuExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuExport.Click
        Dim f As New FrmExport(Variaveis.sConnectionDados, m_App)
        f.ShowDialog()
    End Sub

    Private Sub MenuFactura_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuFactura.Click
        Dim f As New frmFactura(Variaveis.sConnectionDados, m_App, m_User)
        f.ShowDialog()
    End Sub

    Private Sub MenuPedido_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuPedido.Click
        Dim f As New frmPedido(Variaveis.sConnectionDados, m_App, m_User)
        f.ShowDialog()
    End Sub

End Class
