Partial Class frmSelEnc
    Inherits System.Windows.Forms.Form

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

#Region " Windows Form Designer generated code "

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.InputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel
        Me.Painel01 = New System.Windows.Forms.Panel
        Me.lblTitulo = New System.Windows.Forms.Label
        Me.lblProduto = New System.Windows.Forms.Label
        Me.GridEnc = New System.Windows.Forms.DataGrid
        Me.dados = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTextBoxColumn1 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.DataGridTextBoxColumn2 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.DataGridTextBoxColumn3 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.btQt = New System.Windows.Forms.Button
        Me.PainelNS = New System.Windows.Forms.Panel
        Me.lblNS = New System.Windows.Forms.Label
        Me.EcrNS = New System.Windows.Forms.TextBox
        Me.btInserir = New System.Windows.Forms.Button
        Me.btRemover = New System.Windows.Forms.Button
        Me.ListNS = New System.Windows.Forms.ListBox
        Me.Botoes = New System.Windows.Forms.Panel
        Me.btClose = New System.Windows.Forms.Button
        Me.Painel01.SuspendLayout()
        Me.PainelNS.SuspendLayout()
        Me.Botoes.SuspendLayout()
        Me.SuspendLayout()
        '
        'Painel01
        '
        Me.Painel01.Controls.Add(Me.lblTitulo)
        Me.Painel01.Controls.Add(Me.lblProduto)
        Me.Painel01.Controls.Add(Me.GridEnc)
        Me.Painel01.Controls.Add(Me.btQt)
        Me.Painel01.Controls.Add(Me.PainelNS)
        Me.Painel01.Location = New System.Drawing.Point(0, 0)
        Me.Painel01.Name = "Painel01"
        Me.Painel01.Size = New System.Drawing.Size(238, 234)
        '
        'lblTitulo
        '
        Me.lblTitulo.BackColor = System.Drawing.Color.Black
        Me.lblTitulo.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblTitulo.ForeColor = System.Drawing.Color.White
        Me.lblTitulo.Location = New System.Drawing.Point(3, 1)
        Me.lblTitulo.Name = "lblTitulo"
        Me.lblTitulo.Size = New System.Drawing.Size(232, 16)
        Me.lblTitulo.Text = "Encomendas do Cliente"
        '
        'lblProduto
        '
        Me.lblProduto.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblProduto.Location = New System.Drawing.Point(3, 19)
        Me.lblProduto.Name = "lblProduto"
        Me.lblProduto.Size = New System.Drawing.Size(232, 16)
        Me.lblProduto.Text = "..."
        '
        'GridEnc
        '
        Me.GridEnc.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.GridEnc.CaptionVisible = False
        Me.GridEnc.Location = New System.Drawing.Point(3, 37)
        Me.GridEnc.Name = "GridEnc"
        Me.GridEnc.ReadOnly = True
        Me.GridEnc.Size = New System.Drawing.Size(232, 96)
        Me.GridEnc.TabIndex = 0
        Me.GridEnc.TableStyles.Add(Me.dados)
        '
        'dados
        '
        Me.dados.GridColumnStyles.Add(Me.DataGridTextBoxColumn1)
        Me.dados.GridColumnStyles.Add(Me.DataGridTextBoxColumn2)
        Me.dados.GridColumnStyles.Add(Me.DataGridTextBoxColumn3)
        Me.dados.MappingName = "LISTA"
        '
        'DataGridTextBoxColumn1
        '
        Me.DataGridTextBoxColumn1.HeaderText = "Encomenda"
        Me.DataGridTextBoxColumn1.MappingName = "C1"
        Me.DataGridTextBoxColumn1.Width = 84
        '
        'DataGridTextBoxColumn2
        '
        Me.DataGridTextBoxColumn2.Format = "#,##0.00"
        Me.DataGridTextBoxColumn2.HeaderText = "Enc."
        Me.DataGridTextBoxColumn2.MappingName = "C2"
        Me.DataGridTextBoxColumn2.Width = 48
        '
        'DataGridTextBoxColumn3
        '
        Me.DataGridTextBoxColumn3.Format = "#,##0.00"
        Me.DataGridTextBoxColumn3.HeaderText = "Carga"
        Me.DataGridTextBoxColumn3.MappingName = "C3"
        Me.DataGridTextBoxColumn3.Width = 48
        '
        'btQt
        '
        Me.btQt.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.btQt.Location = New System.Drawing.Point(3, 137)
        Me.btQt.Name = "btQt"
        Me.btQt.Size = New System.Drawing.Size(232, 24)
        Me.btQt.TabIndex = 1
        Me.btQt.Text = "Quantidade a Carregar"
        '
        'PainelNS
        '
        Me.PainelNS.Controls.Add(Me.lblNS)
        Me.PainelNS.Controls.Add(Me.EcrNS)
        Me.PainelNS.Controls.Add(Me.btInserir)
        Me.PainelNS.Controls.Add(Me.btRemover)
        Me.PainelNS.Controls.Add(Me.ListNS)
        Me.PainelNS.Location = New System.Drawing.Point(0, 135)
        Me.PainelNS.Name = "PainelNS"
        Me.PainelNS.Size = New System.Drawing.Size(238, 98)
        Me.PainelNS.Visible = False
        '
        'lblNS
        '
        Me.lblNS.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblNS.Location = New System.Drawing.Point(3, 5)
        Me.lblNS.Name = "lblNS"
        Me.lblNS.Size = New System.Drawing.Size(50, 18)
        Me.lblNS.Text = "Nº Série"
        '
        'EcrNS
        '
        Me.EcrNS.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.EcrNS.Location = New System.Drawing.Point(55, 3)
        Me.EcrNS.MaxLength = 50
        Me.EcrNS.Name = "EcrNS"
        Me.EcrNS.Size = New System.Drawing.Size(120, 19)
        Me.EcrNS.TabIndex = 2
        '
        'btInserir
        '
        Me.btInserir.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.btInserir.Location = New System.Drawing.Point(178, 2)
        Me.btInserir.Name = "btInserir"
        Me.btInserir.Size = New System.Drawing.Size(28, 21)
        Me.btInserir.TabIndex = 3
        Me.btInserir.Text = "+"
        '
        'btRemover
        '
        Me.btRemover.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.btRemover.Location = New System.Drawing.Point(207, 2)
        Me.btRemover.Name = "btRemover"
        Me.btRemover.Size = New System.Drawing.Size(28, 21)
        Me.btRemover.TabIndex = 4
        Me.btRemover.Text = "-"
        '
        'ListNS
        '
        Me.ListNS.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.ListNS.Location = New System.Drawing.Point(3, 26)
        Me.ListNS.Name = "ListNS"
        Me.ListNS.Size = New System.Drawing.Size(232, 68)
        Me.ListNS.TabIndex = 5
        '
        'Botoes
        '
        Me.Botoes.Controls.Add(Me.btClose)
        Me.Botoes.Location = New System.Drawing.Point(0, 236)
        Me.Botoes.Name = "Botoes"
        Me.Botoes.Size = New System.Drawing.Size(238, 31)
        '
        'btClose
        '
        Me.btClose.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.btClose.Location = New System.Drawing.Point(139, 4)
        Me.btClose.Name = "btClose"
        Me.btClose.Size = New System.Drawing.Size(94, 24)
        Me.btClose.TabIndex = 6
        Me.btClose.Text = "Fechar"
        '
        'frmSelEnc
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.ClientSize = New System.Drawing.Size(240, 268)
        Me.ControlBox = False
        Me.Controls.Add(Me.Botoes)
        Me.Controls.Add(Me.Painel01)
        Me.MinimizeBox = False
        Me.Name = "frmSelEnc"
        Me.Text = "Carregar"
        Me.Painel01.ResumeLayout(False)
        Me.PainelNS.ResumeLayout(False)
        Me.Botoes.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region
#Region "Form Objects"
    Friend WithEvents InputPanel1 As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents Painel01 As System.Windows.Forms.Panel
    Friend WithEvents lblTitulo As System.Windows.Forms.Label
    Friend WithEvents lblProduto As System.Windows.Forms.Label
    Friend WithEvents GridEnc As System.Windows.Forms.DataGrid
    Friend WithEvents dados As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTextBoxColumn1 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents DataGridTextBoxColumn2 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents DataGridTextBoxColumn3 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents btQt As System.Windows.Forms.Button
    Friend WithEvents PainelNS As System.Windows.Forms.Panel
    Friend WithEvents lblNS As System.Windows.Forms.Label
    Friend WithEvents EcrNS As System.Windows.Forms.TextBox
    Friend WithEvents btInserir As System.Windows.Forms.Button
    Friend WithEvents btRemover As System.Windows.Forms.Button
    Friend WithEvents ListNS As System.Windows.Forms.ListBox
    Friend WithEvents Botoes As System.Windows.Forms.Panel
    Friend WithEvents btClose As System.Windows.Forms.Button
#End Region

End Class
