Partial Class frmMain
    Inherits System.Windows.Forms.Form

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents MenuSair As System.Windows.Forms.MenuItem
    Friend WithEvents MenuOpcoes As System.Windows.Forms.MenuItem
    Friend WithEvents MenuProduto As System.Windows.Forms.MenuItem
    Friend WithEvents MenuCompra As System.Windows.Forms.MenuItem
    Friend WithEvents MenuFactura As System.Windows.Forms.MenuItem
    Friend WithEvents MenuGuia As System.Windows.Forms.MenuItem
    Friend WithEvents MenuPedido As System.Windows.Forms.MenuItem
    Friend WithEvents MenuCopia As System.Windows.Forms.MenuItem
    Friend WithEvents MenuExport As System.Windows.Forms.MenuItem
    Friend WithEvents MenuSep As System.Windows.Forms.MenuItem
    Friend WithEvents MenuDefault As System.Windows.Forms.MenuItem
    Friend WithEvents MenuCfg As System.Windows.Forms.MenuItem
    Friend WithEvents MenuUser As System.Windows.Forms.MenuItem
    Friend WithEvents lblTitulo As System.Windows.Forms.Label
    Friend WithEvents lblEmpresa As System.Windows.Forms.Label
    Friend WithEvents lblUser As System.Windows.Forms.Label
    Friend WithEvents lblEstado As System.Windows.Forms.Label

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.MenuSair = New System.Windows.Forms.MenuItem
        Me.MenuOpcoes = New System.Windows.Forms.MenuItem
        Me.MenuProduto = New System.Windows.Forms.MenuItem
        Me.MenuCompra = New System.Windows.Forms.MenuItem
        Me.MenuFactura = New System.Windows.Forms.MenuItem
        Me.MenuGuia = New System.Windows.Forms.MenuItem
        Me.MenuPedido = New System.Windows.Forms.MenuItem
        Me.MenuCopia = New System.Windows.Forms.MenuItem
        Me.MenuExport = New System.Windows.Forms.MenuItem
        Me.MenuSep = New System.Windows.Forms.MenuItem
        Me.MenuDefault = New System.Windows.Forms.MenuItem
        Me.MenuCfg = New System.Windows.Forms.MenuItem
        Me.MenuUser = New System.Windows.Forms.MenuItem
        Me.lblTitulo = New System.Windows.Forms.Label
        Me.lblEmpresa = New System.Windows.Forms.Label
        Me.lblUser = New System.Windows.Forms.Label
        Me.lblEstado = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.Add(Me.MenuSair)
        Me.MainMenu1.MenuItems.Add(Me.MenuOpcoes)
        '
        'MenuSair
        '
        Me.MenuSair.Text = "Sair"
        '
        'MenuOpcoes
        '
        Me.MenuOpcoes.MenuItems.Add(Me.MenuProduto)
        Me.MenuOpcoes.MenuItems.Add(Me.MenuCompra)
        Me.MenuOpcoes.MenuItems.Add(Me.MenuFactura)
        Me.MenuOpcoes.MenuItems.Add(Me.MenuGuia)
        Me.MenuOpcoes.MenuItems.Add(Me.MenuPedido)
        Me.MenuOpcoes.MenuItems.Add(Me.MenuCopia)
        Me.MenuOpcoes.MenuItems.Add(Me.MenuExport)
        Me.MenuOpcoes.MenuItems.Add(Me.MenuSep)
        Me.MenuOpcoes.MenuItems.Add(Me.MenuDefault)
        Me.MenuOpcoes.MenuItems.Add(Me.MenuCfg)
        Me.MenuOpcoes.MenuItems.Add(Me.MenuUser)
        Me.MenuOpcoes.Text = "Menu"
        '
        Me.MenuProduto.Enabled = False
        Me.MenuProduto.Text = "Produtos"
        Me.MenuCompra.Enabled = False
        Me.MenuCompra.Text = "Registo de Compra"
        Me.MenuFactura.Enabled = False
        Me.MenuFactura.Text = "Carga p/ Facturação"
        Me.MenuGuia.Enabled = False
        Me.MenuGuia.Text = "Guias e Pedidos"
        Me.MenuPedido.Enabled = False
        Me.MenuPedido.Text = "Pedido de Assistência"
        Me.MenuCopia.Enabled = False
        Me.MenuCopia.Text = "Preparar Inventário"
        Me.MenuExport.Enabled = False
        Me.MenuExport.Text = "Exportar Inventário"
        Me.MenuSep.Text = "-"
        Me.MenuDefault.Enabled = False
        Me.MenuDefault.Text = "Valores por defeito"
        Me.MenuCfg.Text = "Configuração"
        Me.MenuUser.Enabled = False
        Me.MenuUser.Text = "Mudar Utilizador"
        '
        'lblTitulo
        '
        Me.lblTitulo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.lblTitulo.Location = New System.Drawing.Point(4, 8)
        Me.lblTitulo.Size = New System.Drawing.Size(232, 22)
        Me.lblTitulo.Text = "Gestão Comercial"
        Me.lblTitulo.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblEmpresa
        '
        Me.lblEmpresa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblEmpresa.Location = New System.Drawing.Point(4, 36)
        Me.lblEmpresa.Size = New System.Drawing.Size(232, 20)
        Me.lblEmpresa.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblUser
        '
        Me.lblUser.Location = New System.Drawing.Point(4, 60)
        Me.lblUser.Size = New System.Drawing.Size(232, 20)
        Me.lblUser.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblEstado
        '
        Me.lblEstado.ForeColor = System.Drawing.Color.Red
        Me.lblEstado.Location = New System.Drawing.Point(4, 96)
        Me.lblEstado.Size = New System.Drawing.Size(232, 120)
        Me.lblEstado.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'frmMain
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.ClientSize = New System.Drawing.Size(240, 268)
        Me.Controls.Add(Me.lblEstado)
        Me.Controls.Add(Me.lblUser)
        Me.Controls.Add(Me.lblEmpresa)
        Me.Controls.Add(Me.lblTitulo)
        Me.Menu = Me.MainMenu1
        Me.Name = "frmMain"
        Me.Text = "EVBEFEN"
        Me.ResumeLayout(False)

    End Sub
End Class
