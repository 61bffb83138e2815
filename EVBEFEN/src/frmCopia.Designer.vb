<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCopia
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents RefInf As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents RefSup As System.Windows.Forms.TextBox
    Friend WithEvents btOk As System.Windows.Forms.Button
    Friend WithEvents btCancel As System.Windows.Forms.Button
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents MenuCancel As System.Windows.Forms.MenuItem
    Friend WithEvents MenuOk As System.Windows.Forms.MenuItem
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ArmSup As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents ArmInf As System.Windows.Forms.TextBox
    Friend WithEvents PanInfo As System.Windows.Forms.Panel
    Friend WithEvents Barra As System.Windows.Forms.ProgressBar
    Friend WithEvents Bar As System.Windows.Forms.ProgressBar
    Friend WithEvents lblOp As System.Windows.Forms.Label
    Friend WithEvents InputPanel1 As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents lblbarra As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents chkLimpar As System.Windows.Forms.CheckBox
    Friend WithEvents PanelFiltro As System.Windows.Forms.Panel
    Friend WithEvents PanelExiste As System.Windows.Forms.Panel
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents RefInv As System.Windows.Forms.TextBox

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.RefInf = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.RefSup = New System.Windows.Forms.TextBox
        Me.btOk = New System.Windows.Forms.Button
        Me.btCancel = New System.Windows.Forms.Button
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.MenuCancel = New System.Windows.Forms.MenuItem
        Me.MenuOk = New System.Windows.Forms.MenuItem
        Me.Label4 = New System.Windows.Forms.Label
        Me.ArmSup = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.ArmInf = New System.Windows.Forms.TextBox
        Me.PanInfo = New System.Windows.Forms.Panel
        Me.lblbarra = New System.Windows.Forms.Label
        Me.Bar = New System.Windows.Forms.ProgressBar
        Me.Barra = New System.Windows.Forms.ProgressBar
        Me.lblOp = New System.Windows.Forms.Label
        Me.InputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel
        Me.PanelFiltro = New System.Windows.Forms.Panel
        Me.RefInv = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.PanelExiste = New System.Windows.Forms.Panel
        Me.chkLimpar = New System.Windows.Forms.CheckBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Timer1 = New System.Windows.Forms.Timer
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular)
        Me.Label1.Location = New System.Drawing.Point(2, 3)
        Me.Label1.Size = New System.Drawing.Size(236, 25)
        Me.Label1.Text = "Preparação da Base Dados local para recolha da informação de inventário"
        '
        'RefInf
        '
        Me.RefInf.Location = New System.Drawing.Point(85, 23)
        Me.RefInf.Size = New System.Drawing.Size(136, 20)
        Me.RefInf.Text = "TextBox1"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(0, 23)
        Me.Label2.Size = New System.Drawing.Size(82, 18)
        Me.Label2.Text = "Da Referência"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(0, 45)
        Me.Label3.Size = New System.Drawing.Size(82, 18)
        Me.Label3.Text = "até "
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'RefSup
        '
        Me.RefSup.Location = New System.Drawing.Point(85, 44)
        Me.RefSup.Size = New System.Drawing.Size(136, 20)
        Me.RefSup.Text = "TextBox2"
        '
        'btOk
        '
        Me.btOk.Enabled = False
        Me.btOk.Location = New System.Drawing.Point(104, 128)
        Me.btOk.Size = New System.Drawing.Size(130, 26)
        Me.btOk.Text = "Executar"
        '
        'btCancel
        '
        Me.btCancel.Location = New System.Drawing.Point(2, 128)
        Me.btCancel.Size = New System.Drawing.Size(94, 26)
        Me.btCancel.Text = "Terminar"
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.Add(Me.MenuCancel)
        Me.MainMenu1.MenuItems.Add(Me.MenuOk)
        '
        'MenuCancel
        '
        Me.MenuCancel.Text = "&Terminar"
        '
        'MenuOk
        '
        Me.MenuOk.Text = "&Executar"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(140, 69)
        Me.Label4.Size = New System.Drawing.Size(28, 18)
        Me.Label4.Text = "ao"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'ArmSup
        '
        Me.ArmSup.Location = New System.Drawing.Point(167, 68)
        Me.ArmSup.Size = New System.Drawing.Size(54, 20)
        Me.ArmSup.Text = "ZZZZ"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(0, 69)
        Me.Label5.Size = New System.Drawing.Size(82, 18)
        Me.Label5.Text = "Do Armazem"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ArmInf
        '
        Me.ArmInf.Location = New System.Drawing.Point(85, 68)
        Me.ArmInf.Size = New System.Drawing.Size(54, 20)
        Me.ArmInf.Text = ""
        '
        'PanInfo
        '
        Me.PanInfo.Controls.Add(Me.lblbarra)
        Me.PanInfo.Controls.Add(Me.Bar)
        Me.PanInfo.Controls.Add(Me.Barra)
        Me.PanInfo.Controls.Add(Me.lblOp)
        Me.PanInfo.Location = New System.Drawing.Point(2, 156)
        Me.PanInfo.Size = New System.Drawing.Size(234, 76)
        Me.PanInfo.Visible = False
        '
        'lblbarra
        '
        Me.lblbarra.Location = New System.Drawing.Point(8, 56)
        Me.lblbarra.Size = New System.Drawing.Size(216, 16)
        Me.lblbarra.Text = "..."
        Me.lblbarra.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Bar
        '
        Me.Bar.Location = New System.Drawing.Point(6, 26)
        Me.Bar.Size = New System.Drawing.Size(220, 12)
        '
        'Barra
        '
        Me.Barra.Location = New System.Drawing.Point(6, 40)
        Me.Barra.Size = New System.Drawing.Size(220, 12)
        '
        'lblOp
        '
        Me.lblOp.Location = New System.Drawing.Point(6, 8)
        Me.lblOp.Size = New System.Drawing.Size(220, 16)
        Me.lblOp.Text = "...."
        '
        'PanelFiltro
        '
        Me.PanelFiltro.Controls.Add(Me.RefInv)
        Me.PanelFiltro.Controls.Add(Me.Label7)
        Me.PanelFiltro.Controls.Add(Me.ArmSup)
        Me.PanelFiltro.Controls.Add(Me.Label4)
        Me.PanelFiltro.Controls.Add(Me.ArmInf)
        Me.PanelFiltro.Controls.Add(Me.Label5)
        Me.PanelFiltro.Controls.Add(Me.RefSup)
        Me.PanelFiltro.Controls.Add(Me.RefInf)
        Me.PanelFiltro.Controls.Add(Me.Label2)
        Me.PanelFiltro.Controls.Add(Me.Label3)
        Me.PanelFiltro.Location = New System.Drawing.Point(9, 32)
        Me.PanelFiltro.Size = New System.Drawing.Size(221, 94)
        '
        'RefInv
        '
        Me.RefInv.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.RefInv.Location = New System.Drawing.Point(85, 0)
        Me.RefInv.Size = New System.Drawing.Size(136, 20)
        Me.RefInv.Text = "TextBox1"
        '
        'Label7
        '
        Me.Label7.Size = New System.Drawing.Size(82, 18)
        Me.Label7.Text = "Do Inventário"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'PanelExiste
        '
        Me.PanelExiste.Controls.Add(Me.chkLimpar)
        Me.PanelExiste.Controls.Add(Me.Label6)
        Me.PanelExiste.Enabled = False
        Me.PanelExiste.Location = New System.Drawing.Point(8, 31)
        Me.PanelExiste.Size = New System.Drawing.Size(222, 95)
        '
        'chkLimpar
        '
        Me.chkLimpar.Location = New System.Drawing.Point(8, 60)
        Me.chkLimpar.Size = New System.Drawing.Size(208, 26)
        Me.chkLimpar.Text = "Pretendo eliminar a Contagem"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(2, 4)
        Me.Label6.Size = New System.Drawing.Size(218, 64)
        Me.Label6.Text = "Existem dados de Contagem que ainda não foram exportados para o sistema central."
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Timer1
        '
        '
        'frmCopia
        '
        Me.ControlBox = False
        Me.Controls.Add(Me.PanInfo)
        Me.Controls.Add(Me.btCancel)
        Me.Controls.Add(Me.btOk)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.PanelFiltro)
        Me.Controls.Add(Me.PanelExiste)
        Me.Menu = Me.MainMenu1
        Me.Text = "PREPARAR INVENTÁRIO"

    End Sub

End Class
