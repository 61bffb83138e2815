Partial Class frmProduto
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents PanFicha As System.Windows.Forms.Panel
    Friend WithEvents lbDescricao As System.Windows.Forms.Label
    Friend WithEvents BtOutro As System.Windows.Forms.Button
    Friend WithEvents EcrCodigo As System.Windows.Forms.TextBox
    Friend WithEvents lbQt As System.Windows.Forms.Label
    Friend WithEvents InputPanel1 As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents lbCodigo As System.Windows.Forms.Label
    Friend WithEvents btOk As System.Windows.Forms.Button
    Friend WithEvents btExit As System.Windows.Forms.Button
    Friend WithEvents EcrOutro As System.Windows.Forms.TextBox
    Friend WithEvents PanOutro As System.Windows.Forms.Panel
    Friend WithEvents PanExit As System.Windows.Forms.Panel
    Friend WithEvents EcrExit As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents EcrArm As System.Windows.Forms.TextBox
    Friend WithEvents lbQtArm As System.Windows.Forms.Label
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents PagGeral As System.Windows.Forms.TabPage
    Friend WithEvents PagPvp As System.Windows.Forms.TabPage
    Friend WithEvents PagFin As System.Windows.Forms.TabPage
    Friend WithEvents EcrPvp As System.Windows.Forms.TextBox
    Friend WithEvents chkIva As System.Windows.Forms.CheckBox
    Friend WithEvents lblPvp As System.Windows.Forms.Label
    Friend WithEvents lblPvp1 As System.Windows.Forms.Label
    Friend WithEvents chkIva1 As System.Windows.Forms.CheckBox
    Friend WithEvents EcrPvp1 As System.Windows.Forms.TextBox
    Friend WithEvents lblPvp2 As System.Windows.Forms.Label
    Friend WithEvents chkIva2 As System.Windows.Forms.CheckBox
    Friend WithEvents EcrPvp2 As System.Windows.Forms.TextBox
    Friend WithEvents lblPvp3 As System.Windows.Forms.Label
    Friend WithEvents chkIva3 As System.Windows.Forms.CheckBox
    Friend WithEvents EcrPvp3 As System.Windows.Forms.TextBox
    Friend WithEvents EcrPUC As System.Windows.Forms.TextBox
    Friend WithEvents EcrPMC As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents btGravar As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.Label1 = New System.Windows.Forms.Label
        Me.EcrCodigo = New System.Windows.Forms.TextBox
        Me.btOk = New System.Windows.Forms.Button
        Me.PanFicha = New System.Windows.Forms.Panel
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.PagGeral = New System.Windows.Forms.TabPage
        Me.lbCodigo = New System.Windows.Forms.Label
        Me.lbDescricao = New System.Windows.Forms.Label
        Me.lbQt = New System.Windows.Forms.Label
        Me.lbQtArm = New System.Windows.Forms.Label
        Me.PagPvp = New System.Windows.Forms.TabPage
        Me.lblPvp3 = New System.Windows.Forms.Label
        Me.chkIva3 = New System.Windows.Forms.CheckBox
        Me.EcrPvp3 = New System.Windows.Forms.TextBox
        Me.lblPvp2 = New System.Windows.Forms.Label
        Me.chkIva2 = New System.Windows.Forms.CheckBox
        Me.EcrPvp2 = New System.Windows.Forms.TextBox
        Me.lblPvp1 = New System.Windows.Forms.Label
        Me.chkIva1 = New System.Windows.Forms.CheckBox
        Me.EcrPvp1 = New System.Windows.Forms.TextBox
        Me.lblPvp = New System.Windows.Forms.Label
        Me.chkIva = New System.Windows.Forms.CheckBox
        Me.EcrPvp = New System.Windows.Forms.TextBox
        Me.PagFin = New System.Windows.Forms.TabPage
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.EcrPMC = New System.Windows.Forms.TextBox
        Me.EcrPUC = New System.Windows.Forms.TextBox
        Me.EcrOutro = New System.Windows.Forms.TextBox
        Me.BtOutro = New System.Windows.Forms.Button
        Me.btExit = New System.Windows.Forms.Button
        Me.InputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel
        Me.PanOutro = New System.Windows.Forms.Panel
        Me.PanExit = New System.Windows.Forms.Panel
        Me.EcrExit = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.EcrArm = New System.Windows.Forms.TextBox
        Me.btGravar = New System.Windows.Forms.Button
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(6, 24)
        Me.Label1.Size = New System.Drawing.Size(60, 18)
        Me.Label1.Text = "Código"
        '
        'EcrCodigo
        '
        Me.EcrCodigo.Location = New System.Drawing.Point(68, 24)
        Me.EcrCodigo.Size = New System.Drawing.Size(134, 20)
        Me.EcrCodigo.Text = "TextBox1"
        '
        'btOk
        '
        Me.btOk.Location = New System.Drawing.Point(202, 24)
        Me.btOk.Size = New System.Drawing.Size(34, 20)
        Me.btOk.Text = "Ok"
        '
        'PanFicha
        '
        Me.PanFicha.Controls.Add(Me.TabControl1)
        Me.PanFicha.Location = New System.Drawing.Point(6, 45)
        Me.PanFicha.Size = New System.Drawing.Size(288, 117)
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.PagGeral)
        Me.TabControl1.Controls.Add(Me.PagPvp)
        Me.TabControl1.Controls.Add(Me.PagFin)
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(276, 110)
        '
        'PagGeral
        '
        Me.PagGeral.Controls.Add(Me.lbCodigo)
        Me.PagGeral.Controls.Add(Me.lbDescricao)
        Me.PagGeral.Controls.Add(Me.lbQt)
        Me.PagGeral.Controls.Add(Me.lbQtArm)
        Me.PagGeral.Location = New System.Drawing.Point(4, 4)
        Me.PagGeral.Size = New System.Drawing.Size(268, 84)
        Me.PagGeral.Text = "Geral"
        '
        'lbCodigo
        '
        Me.lbCodigo.Location = New System.Drawing.Point(6, 3)
        Me.lbCodigo.Size = New System.Drawing.Size(220, 16)
        Me.lbCodigo.Text = "MARIA EXEMPLO"
        '
        'lbDescricao
        '
        Me.lbDescricao.Location = New System.Drawing.Point(6, 21)
        Me.lbDescricao.Size = New System.Drawing.Size(220, 32)
        Me.lbDescricao.Text = "...."
        '
        'lbQt
        '
        Me.lbQt.Location = New System.Drawing.Point(6, 57)
        Me.lbQt.Size = New System.Drawing.Size(106, 16)
        Me.lbQt.Text = "..."
        '
        'lbQtArm
        '
        Me.lbQtArm.Location = New System.Drawing.Point(116, 58)
        Me.lbQtArm.Size = New System.Drawing.Size(110, 16)
        Me.lbQtArm.Text = "..."
        '
        'PagPvp
        '
        Me.PagPvp.Controls.Add(Me.lblPvp3)
        Me.PagPvp.Controls.Add(Me.chkIva3)
        Me.PagPvp.Controls.Add(Me.EcrPvp3)
        Me.PagPvp.Controls.Add(Me.lblPvp2)
        Me.PagPvp.Controls.Add(Me.chkIva2)
        Me.PagPvp.Controls.Add(Me.EcrPvp2)
        Me.PagPvp.Controls.Add(Me.lblPvp1)
        Me.PagPvp.Controls.Add(Me.chkIva1)
        Me.PagPvp.Controls.Add(Me.EcrPvp1)
        Me.PagPvp.Controls.Add(Me.lblPvp)
        Me.PagPvp.Controls.Add(Me.chkIva)
        Me.PagPvp.Controls.Add(Me.EcrPvp)
        Me.PagPvp.Location = New System.Drawing.Point(4, 4)
        Me.PagPvp.Size = New System.Drawing.Size(268, 84)
        Me.PagPvp.Text = "Preços"
        '
        'lblPvp3
        '
        Me.lblPvp3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblPvp3.Location = New System.Drawing.Point(4, 62)
        Me.lblPvp3.Size = New System.Drawing.Size(100, 18)
        Me.lblPvp3.Text = "Label2"
        '
        'chkIva3
        '
        Me.chkIva3.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.5!, System.Drawing.FontStyle.Regular)
        Me.chkIva3.Location = New System.Drawing.Point(173, 62)
        Me.chkIva3.Size = New System.Drawing.Size(58, 18)
        Me.chkIva3.Text = "IVA Inc"
        '
        'EcrPvp3
        '
        Me.EcrPvp3.Location = New System.Drawing.Point(105, 62)
        Me.EcrPvp3.Size = New System.Drawing.Size(66, 20)
        Me.EcrPvp3.Text = "TextBox1"
        '
        'lblPvp2
        '
        Me.lblPvp2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblPvp2.Location = New System.Drawing.Point(4, 42)
        Me.lblPvp2.Size = New System.Drawing.Size(100, 18)
        Me.lblPvp2.Text = "Label2"
        '
        'chkIva2
        '
        Me.chkIva2.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.5!, System.Drawing.FontStyle.Regular)
        Me.chkIva2.Location = New System.Drawing.Point(173, 42)
        Me.chkIva2.Size = New System.Drawing.Size(58, 18)
        Me.chkIva2.Text = "IVA Inc"
        '
        'EcrPvp2
        '
        Me.EcrPvp2.Location = New System.Drawing.Point(105, 42)
        Me.EcrPvp2.Size = New System.Drawing.Size(66, 20)
        Me.EcrPvp2.Text = "TextBox1"
        '
        'lblPvp1
        '
        Me.lblPvp1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblPvp1.Location = New System.Drawing.Point(4, 22)
        Me.lblPvp1.Size = New System.Drawing.Size(100, 18)
        Me.lblPvp1.Text = "Label2"
        '
        'chkIva1
        '
        Me.chkIva1.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.5!, System.Drawing.FontStyle.Regular)
        Me.chkIva1.Location = New System.Drawing.Point(173, 22)
        Me.chkIva1.Size = New System.Drawing.Size(58, 18)
        Me.chkIva1.Text = "IVA Inc"
        '
        'EcrPvp1
        '
        Me.EcrPvp1.Location = New System.Drawing.Point(105, 22)
        Me.EcrPvp1.Size = New System.Drawing.Size(66, 20)
        Me.EcrPvp1.Text = "TextBox1"
        '
        'lblPvp
        '
        Me.lblPvp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblPvp.Location = New System.Drawing.Point(4, 2)
        Me.lblPvp.Size = New System.Drawing.Size(100, 18)
        Me.lblPvp.Text = "Label2"
        '
        'chkIva
        '
        Me.chkIva.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.5!, System.Drawing.FontStyle.Regular)
        Me.chkIva.Location = New System.Drawing.Point(173, 2)
        Me.chkIva.Size = New System.Drawing.Size(58, 18)
        Me.chkIva.Text = "IVA Inc"
        '
        'EcrPvp
        '
        Me.EcrPvp.Location = New System.Drawing.Point(105, 2)
        Me.EcrPvp.Size = New System.Drawing.Size(66, 20)
        Me.EcrPvp.Text = "TextBox1"
        '
        'PagFin
        '
        Me.PagFin.Controls.Add(Me.Label4)
        Me.PagFin.Controls.Add(Me.Label2)
        Me.PagFin.Controls.Add(Me.EcrPMC)
        Me.PagFin.Controls.Add(Me.EcrPUC)
        Me.PagFin.Location = New System.Drawing.Point(4, 4)
        Me.PagFin.Size = New System.Drawing.Size(268, 84)
        Me.PagFin.Text = "Financeiros"
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label4.Location = New System.Drawing.Point(10, 44)
        Me.Label4.Size = New System.Drawing.Size(122, 18)
        Me.Label4.Text = "Preço Médio Custo"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label2.Location = New System.Drawing.Point(10, 14)
        Me.Label2.Size = New System.Drawing.Size(122, 18)
        Me.Label2.Text = "Preço Ult. Compra"
        '
        'EcrPMC
        '
        Me.EcrPMC.Location = New System.Drawing.Point(132, 44)
        Me.EcrPMC.Size = New System.Drawing.Size(74, 20)
        Me.EcrPMC.Text = "TextBox1"
        '
        'EcrPUC
        '
        Me.EcrPUC.Location = New System.Drawing.Point(132, 12)
        Me.EcrPUC.Size = New System.Drawing.Size(74, 20)
        Me.EcrPUC.Text = "TextBox1"
        '
        'EcrOutro
        '
        Me.EcrOutro.Location = New System.Drawing.Point(182, 164)
        Me.EcrOutro.Size = New System.Drawing.Size(12, 20)
        Me.EcrOutro.Text = ""
        '
        'BtOutro
        '
        Me.BtOutro.Location = New System.Drawing.Point(174, 160)
        Me.BtOutro.Size = New System.Drawing.Size(56, 24)
        Me.BtOutro.Text = "Outro"
        '
        'btExit
        '
        Me.btExit.Location = New System.Drawing.Point(8, 160)
        Me.btExit.Size = New System.Drawing.Size(60, 24)
        Me.btExit.Text = "Sair"
        '
        'PanOutro
        '
        Me.PanOutro.BackColor = System.Drawing.Color.Maroon
        Me.PanOutro.Location = New System.Drawing.Point(170, 156)
        Me.PanOutro.Size = New System.Drawing.Size(64, 31)
        Me.PanOutro.Visible = False
        '
        'PanExit
        '
        Me.PanExit.BackColor = System.Drawing.Color.Maroon
        Me.PanExit.Location = New System.Drawing.Point(5, 156)
        Me.PanExit.Size = New System.Drawing.Size(66, 31)
        Me.PanExit.Visible = False
        '
        'EcrExit
        '
        Me.EcrExit.Location = New System.Drawing.Point(21, 160)
        Me.EcrExit.Size = New System.Drawing.Size(22, 20)
        Me.EcrExit.Text = "TextBox1"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(6, 3)
        Me.Label3.Size = New System.Drawing.Size(60, 18)
        Me.Label3.Text = "Armazem"
        '
        'EcrArm
        '
        Me.EcrArm.Location = New System.Drawing.Point(68, 2)
        Me.EcrArm.Size = New System.Drawing.Size(58, 20)
        Me.EcrArm.Text = "TextBox1"
        '
        'btGravar
        '
        Me.btGravar.Location = New System.Drawing.Point(96, 160)
        Me.btGravar.Size = New System.Drawing.Size(56, 24)
        Me.btGravar.Text = "Gravar"
        '
        'frmProduto
        '
        Me.ClientSize = New System.Drawing.Size(276, 270)
        Me.Controls.Add(Me.EcrArm)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.btExit)
        Me.Controls.Add(Me.btOk)
        Me.Controls.Add(Me.EcrCodigo)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.PanExit)
        Me.Controls.Add(Me.EcrExit)
        Me.Controls.Add(Me.BtOutro)
        Me.Controls.Add(Me.EcrOutro)
        Me.Controls.Add(Me.PanOutro)
        Me.Controls.Add(Me.btGravar)
        Me.Controls.Add(Me.PanFicha)
        Me.Menu = Me.MainMenu1
        Me.Text = "frmProduto"

    End Sub
End Class
