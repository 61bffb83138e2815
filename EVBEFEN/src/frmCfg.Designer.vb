Partial Class frmCfg
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents About As System.Windows.Forms.TabPage
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents PicLogo As System.Windows.Forms.PictureBox
    Friend WithEvents Registo As System.Windows.Forms.TabPage
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents LblLiga As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents EcrID As System.Windows.Forms.TextBox
    Friend WithEvents btGrava As System.Windows.Forms.Button
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents Label3 As Label
    Friend WithEvents EcrLic As TextBox
    Friend WithEvents TxtServer As TextBox
    Friend WithEvents Label5 As Label
    Friend WithEvents TxtBD As TextBox
    Friend WithEvents Label6 As Label
    Friend WithEvents TxtUser As TextBox
    Friend WithEvents Label7 As Label
    Friend WithEvents TxtPwd As TextBox
    Friend WithEvents Label8 As Label
    Friend WithEvents InputPanel1 As Microsoft.WindowsCE.Forms.InputPanel
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCfg))
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.About = New System.Windows.Forms.TabPage()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Registo = New System.Windows.Forms.TabPage()
        Me.TxtPwd = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TxtUser = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TxtBD = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TxtServer = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.btGrava = New System.Windows.Forms.Button()
        Me.EcrLic = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.EcrID = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.LblLiga = New System.Windows.Forms.Label()
        Me.MainMenu1 = New System.Windows.Forms.MainMenu()
        Me.MenuItem1 = New System.Windows.Forms.MenuItem()
        Me.InputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel()
        Me.PicLogo = New System.Windows.Forms.PictureBox()
        Me.TabControl1.SuspendLayout()
        Me.About.SuspendLayout()
        Me.Registo.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.About)
        Me.TabControl1.Controls.Add(Me.Registo)
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(240, 226)
        Me.TabControl1.TabIndex = 0
        '
        'About
        '
        Me.About.Controls.Add(Me.PicLogo)
        Me.About.Controls.Add(Me.Label3)
        Me.About.Controls.Add(Me.PictureBox1)
        Me.About.Location = New System.Drawing.Point(0, 0)
        Me.About.Name = "About"
        Me.About.Size = New System.Drawing.Size(240, 203)
        Me.About.Text = "Sobre"
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.Label3.Location = New System.Drawing.Point(50, 92)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(160, 18)
        Me.Label3.Text = "www.cyraren.example"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'PictureBox1
        '
        Me.PictureBox1.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(232, 255)
        '
        'Registo
        '
        Me.Registo.Controls.Add(Me.TxtPwd)
        Me.Registo.Controls.Add(Me.Label8)
        Me.Registo.Controls.Add(Me.TxtUser)
        Me.Registo.Controls.Add(Me.Label7)
        Me.Registo.Controls.Add(Me.TxtBD)
        Me.Registo.Controls.Add(Me.Label6)
        Me.Registo.Controls.Add(Me.TxtServer)
        Me.Registo.Controls.Add(Me.Label5)
        Me.Registo.Controls.Add(Me.btGrava)
        Me.Registo.Controls.Add(Me.EcrLic)
        Me.Registo.Controls.Add(Me.Label2)
        Me.Registo.Controls.Add(Me.EcrID)
        Me.Registo.Controls.Add(Me.Label1)
        Me.Registo.Controls.Add(Me.LblLiga)
        Me.Registo.Location = New System.Drawing.Point(0, 0)
        Me.Registo.Name = "Registo"
        Me.Registo.Size = New System.Drawing.Size(232, 210)
        Me.Registo.Text = "Registo"
        '
        'TxtPwd
        '
        Me.TxtPwd.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TxtPwd.Location = New System.Drawing.Point(140, 61)
        Me.TxtPwd.Name = "TxtPwd"
        Me.TxtPwd.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TxtPwd.Size = New System.Drawing.Size(97, 19)
        Me.TxtPwd.TabIndex = 0
        Me.TxtPwd.Text = "TextBox4"
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label8.Location = New System.Drawing.Point(104, 62)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(52, 18)
        Me.Label8.Text = "Senha"
        '
        'TxtUser
        '
        Me.TxtUser.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TxtUser.Location = New System.Drawing.Point(51, 61)
        Me.TxtUser.Name = "TxtUser"
        Me.TxtUser.Size = New System.Drawing.Size(47, 19)
        Me.TxtUser.TabIndex = 2
        Me.TxtUser.Text = "TextBox3"
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label7.Location = New System.Drawing.Point(6, 62)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(52, 18)
        Me.Label7.Text = "User"
        '
        'TxtBD
        '
        Me.TxtBD.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TxtBD.Location = New System.Drawing.Point(51, 41)
        Me.TxtBD.Name = "TxtBD"
        Me.TxtBD.Size = New System.Drawing.Size(186, 19)
        Me.TxtBD.TabIndex = 4
        Me.TxtBD.Text = "TextBox2"
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label6.Location = New System.Drawing.Point(6, 44)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(52, 18)
        Me.Label6.Text = "B.Dados"
        '
        'TxtServer
        '
        Me.TxtServer.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TxtServer.Location = New System.Drawing.Point(51, 21)
        Me.TxtServer.Name = "TxtServer"
        Me.TxtServer.Size = New System.Drawing.Size(186, 19)
        Me.TxtServer.TabIndex = 6
        Me.TxtServer.Text = "TextBox2"
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label5.Location = New System.Drawing.Point(6, 24)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(52, 18)
        Me.Label5.Text = "Servidor"
        '
        'btGrava
        '
        Me.btGrava.Location = New System.Drawing.Point(6, 131)
        Me.btGrava.Name = "btGrava"
        Me.btGrava.Size = New System.Drawing.Size(231, 20)
        Me.btGrava.TabIndex = 8
        Me.btGrava.Text = "Gravar"
        '
        'EcrLic
        '
        Me.EcrLic.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.EcrLic.Location = New System.Drawing.Point(51, 106)
        Me.EcrLic.Name = "EcrLic"
        Me.EcrLic.Size = New System.Drawing.Size(186, 19)
        Me.EcrLic.TabIndex = 9
        Me.EcrLic.Text = "licenca.xml"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label2.Location = New System.Drawing.Point(6, 107)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(42, 18)
        Me.Label2.Text = "Licença"
        '
        'EcrID
        '
        Me.EcrID.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.EcrID.Location = New System.Drawing.Point(51, 83)
        Me.EcrID.Name = "EcrID"
        Me.EcrID.Size = New System.Drawing.Size(47, 19)
        Me.EcrID.TabIndex = 11
        Me.EcrID.Text = "TextBox2"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label1.Location = New System.Drawing.Point(7, 84)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(39, 18)
        Me.Label1.Text = "ID "
        '
        'LblLiga
        '
        Me.LblLiga.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.LblLiga.Location = New System.Drawing.Point(4, 3)
        Me.LblLiga.Name = "LblLiga"
        Me.LblLiga.Size = New System.Drawing.Size(138, 16)
        Me.LblLiga.Text = "Ligação à Base Dados"
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.Add(Me.MenuItem1)
        '
        'MenuItem1
        '
        Me.MenuItem1.Text = "Sair"
        '
        'PicLogo
        '
        Me.PicLogo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PicLogo.Image = CType(resources.GetObject("PicLogo.Image"), System.Drawing.Image)
        Me.PicLogo.Location = New System.Drawing.Point(0, -28)
        Me.PicLogo.Name = "PicLogo"
        Me.PicLogo.Size = New System.Drawing.Size(55, 231)
        '
        'frmCfg
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.ClientSize = New System.Drawing.Size(240, 261)
        Me.Controls.Add(Me.TabControl1)
        Me.Menu = Me.MainMenu1
        Me.Name = "frmCfg"
        Me.Text = "Configuração"
        Me.TabControl1.ResumeLayout(False)
        Me.About.ResumeLayout(False)
        Me.Registo.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
