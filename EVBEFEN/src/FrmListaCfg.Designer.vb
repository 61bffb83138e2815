Partial Class frmListaCfg
    Inherits System.Windows.Forms.Form

    Friend WithEvents Botao_Sel As System.Windows.Forms.Button

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents ListaCfgs As System.Windows.Forms.ListBox
    Friend WithEvents Vbar As System.Windows.Forms.VScrollBar
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents MenuLista As System.Windows.Forms.MainMenu
    Friend WithEvents MenuExit As System.Windows.Forms.MenuItem
    Friend WithEvents PicLogo As System.Windows.Forms.PictureBox
    Friend WithEvents MenuSel As System.Windows.Forms.MenuItem

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmListaCfg))
        Me.Botao_Sel = New System.Windows.Forms.Button
        Me.ListaCfgs = New System.Windows.Forms.ListBox
        Me.Vbar = New System.Windows.Forms.VScrollBar
        Me.Label1 = New System.Windows.Forms.Label
        Me.MenuLista = New System.Windows.Forms.MainMenu
        Me.MenuExit = New System.Windows.Forms.MenuItem
        Me.MenuSel = New System.Windows.Forms.MenuItem
        Me.PicLogo = New System.Windows.Forms.PictureBox
        Me.SuspendLayout()
        '
        'Botao_Sel
        '
        Me.Botao_Sel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Botao_Sel.Location = New System.Drawing.Point(46, 215)
        Me.Botao_Sel.Name = "Botao_Sel"
        Me.Botao_Sel.Size = New System.Drawing.Size(191, 26)
        Me.Botao_Sel.TabIndex = 3
        Me.Botao_Sel.Text = "Seleccionar"
        '
        'ListaCfgs
        '
        Me.ListaCfgs.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListaCfgs.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold)
        Me.ListaCfgs.Items.Add("AAA")
        Me.ListaCfgs.Items.Add("BBB")
        Me.ListaCfgs.Location = New System.Drawing.Point(46, 31)
        Me.ListaCfgs.Name = "ListaCfgs"
        Me.ListaCfgs.Size = New System.Drawing.Size(191, 178)
        Me.ListaCfgs.TabIndex = 2
        '
        'Vbar
        '
        Me.Vbar.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Vbar.Location = New System.Drawing.Point(177, 31)
        Me.Vbar.Maximum = 91
        Me.Vbar.Name = "Vbar"
        Me.Vbar.Size = New System.Drawing.Size(60, 178)
        Me.Vbar.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label1.Location = New System.Drawing.Point(46, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(191, 18)
        Me.Label1.Text = "Seleccionar Empresa"
        '
        'MenuLista
        '
        Me.MenuLista.MenuItems.Add(Me.MenuExit)
        Me.MenuLista.MenuItems.Add(Me.MenuSel)
        '
        'MenuExit
        '
        Me.MenuExit.Text = "Sair"
        '
        'MenuSel
        '
        Me.MenuSel.Text = "Seleccionar"
        '
        'PicLogo
        '
        Me.PicLogo.Image = CType(resources.GetObject("PicLogo.Image"), System.Drawing.Image)
        Me.PicLogo.Location = New System.Drawing.Point(0, 0)
        Me.PicLogo.Name = "PicLogo"
        Me.PicLogo.Size = New System.Drawing.Size(55, 231)
        '
        'frmListaCfg
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.ClientSize = New System.Drawing.Size(240, 267)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Vbar)
        Me.Controls.Add(Me.ListaCfgs)
        Me.Controls.Add(Me.Botao_Sel)
        Me.Controls.Add(Me.PicLogo)
        Me.Menu = Me.MenuLista
        Me.Name = "frmListaCfg"
        Me.Text = "EMPRESA"
        Me.ResumeLayout(False)

    End Sub

End Class
