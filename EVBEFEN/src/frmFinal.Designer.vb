Partial Class frmFinal
    Inherits System.Windows.Forms.Form

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

#Region " Windows Form Designer generated code "

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.InputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel
        Me.Painel01 = New System.Windows.Forms.Panel
        Me.lblTitulo = New System.Windows.Forms.Label
        Me.lblNome = New System.Windows.Forms.Label
        Me.EcrNome = New System.Windows.Forms.TextBox
        Me.lblMorada = New System.Windows.Forms.Label
        Me.EcrMorada = New System.Windows.Forms.TextBox
        Me.lblLocalidade = New System.Windows.Forms.Label
        Me.EcrLocalidade = New System.Windows.Forms.TextBox
        Me.lblCPostal = New System.Windows.Forms.Label
        Me.EcrCPostal = New System.Windows.Forms.TextBox
        Me.lblTelefone = New System.Windows.Forms.Label
        Me.EcrTelefone = New System.Windows.Forms.TextBox
        Me.lblNotas = New System.Windows.Forms.Label
        Me.EcrNotas = New System.Windows.Forms.TextBox
        Me.Botoes = New System.Windows.Forms.Panel
        Me.btcancel = New System.Windows.Forms.Button
        Me.btOK = New System.Windows.Forms.Button
        Me.Painel01.SuspendLayout()
        Me.Botoes.SuspendLayout()
        Me.SuspendLayout()
        '
        'Painel01
        '
        Me.Painel01.Controls.Add(Me.lblTitulo)
        Me.Painel01.Controls.Add(Me.lblNome)
        Me.Painel01.Controls.Add(Me.EcrNome)
        Me.Painel01.Controls.Add(Me.lblMorada)
        Me.Painel01.Controls.Add(Me.EcrMorada)
        Me.Painel01.Controls.Add(Me.lblLocalidade)
        Me.Painel01.Controls.Add(Me.EcrLocalidade)
        Me.Painel01.Controls.Add(Me.lblCPostal)
        Me.Painel01.Controls.Add(Me.EcrCPostal)
        Me.Painel01.Controls.Add(Me.lblTelefone)
        Me.Painel01.Controls.Add(Me.EcrTelefone)
        Me.Painel01.Controls.Add(Me.lblNotas)
        Me.Painel01.Controls.Add(Me.EcrNotas)
        Me.Painel01.Location = New System.Drawing.Point(0, 0)
        Me.Painel01.Name = "Painel01"
        Me.Painel01.Size = New System.Drawing.Size(238, 156)
        '
        'lblTitulo
        '
        Me.lblTitulo.BackColor = System.Drawing.Color.Black
        Me.lblTitulo.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblTitulo.ForeColor = System.Drawing.Color.White
        Me.lblTitulo.Location = New System.Drawing.Point(3, 1)
        Me.lblTitulo.Name = "lblTitulo"
        Me.lblTitulo.Size = New System.Drawing.Size(232, 16)
        Me.lblTitulo.Text = "Consumidor Final"
        '
        'lblNome
        '
        Me.lblNome.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblNome.Location = New System.Drawing.Point(5, 22)
        Me.lblNome.Name = "lblNome"
        Me.lblNome.Size = New System.Drawing.Size(68, 18)
        Me.lblNome.Text = "Nome"
        '
        'EcrNome
        '
        Me.EcrNome.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.EcrNome.Location = New System.Drawing.Point(76, 20)
        Me.EcrNome.MaxLength = 50
        Me.EcrNome.Name = "EcrNome"
        Me.EcrNome.Size = New System.Drawing.Size(155, 19)
        Me.EcrNome.TabIndex = 0
        '
        'lblMorada
        '
        Me.lblMorada.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblMorada.Location = New System.Drawing.Point(5, 44)
        Me.lblMorada.Name = "lblMorada"
        Me.lblMorada.Size = New System.Drawing.Size(68, 18)
        Me.lblMorada.Text = "Morada"
        '
        'EcrMorada
        '
        Me.EcrMorada.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.EcrMorada.Location = New System.Drawing.Point(76, 42)
        Me.EcrMorada.MaxLength = 100
        Me.EcrMorada.Name = "EcrMorada"
        Me.EcrMorada.Size = New System.Drawing.Size(155, 19)
        Me.EcrMorada.TabIndex = 1
        '
        'lblLocalidade
        '
        Me.lblLocalidade.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblLocalidade.Location = New System.Drawing.Point(5, 66)
        Me.lblLocalidade.Name = "lblLocalidade"
        Me.lblLocalidade.Size = New System.Drawing.Size(68, 18)
        Me.lblLocalidade.Text = "Localidade"
        '
        'EcrLocalidade
        '
        Me.EcrLocalidade.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.EcrLocalidade.Location = New System.Drawing.Point(76, 64)
        Me.EcrLocalidade.MaxLength = 50
        Me.EcrLocalidade.Name = "EcrLocalidade"
        Me.EcrLocalidade.Size = New System.Drawing.Size(155, 19)
        Me.EcrLocalidade.TabIndex = 2
        '
        'lblCPostal
        '
        Me.lblCPostal.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblCPostal.Location = New System.Drawing.Point(5, 88)
        Me.lblCPostal.Name = "lblCPostal"
        Me.lblCPostal.Size = New System.Drawing.Size(68, 18)
        Me.lblCPostal.Text = "C.Postal"
        '
        'EcrCPostal
        '
        Me.EcrCPostal.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.EcrCPostal.Location = New System.Drawing.Point(76, 86)
        Me.EcrCPostal.MaxLength = 20
        Me.EcrCPostal.Name = "EcrCPostal"
        Me.EcrCPostal.Size = New System.Drawing.Size(155, 19)
        Me.EcrCPostal.TabIndex = 3
        '
        'lblTelefone
        '
        Me.lblTelefone.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblTelefone.Location = New System.Drawing.Point(5, 110)
        Me.lblTelefone.Name = "lblTelefone"
        Me.lblTelefone.Size = New System.Drawing.Size(68, 18)
        Me.lblTelefone.Text = "Telefone"
        '
        'EcrTelefone
        '
        Me.EcrTelefone.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.EcrTelefone.Location = New System.Drawing.Point(76, 108)
        Me.EcrTelefone.MaxLength = 20
        Me.EcrTelefone.Name = "EcrTelefone"
        Me.EcrTelefone.Size = New System.Drawing.Size(155, 19)
        Me.EcrTelefone.TabIndex = 4
        '
        'lblNotas
        '
        Me.lblNotas.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblNotas.Location = New System.Drawing.Point(5, 132)
        Me.lblNotas.Name = "lblNotas"
        Me.lblNotas.Size = New System.Drawing.Size(68, 18)
        Me.lblNotas.Text = "Notas"
        '
        'EcrNotas
        '
        Me.EcrNotas.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.EcrNotas.Location = New System.Drawing.Point(76, 130)
        Me.EcrNotas.MaxLength = 250
        Me.EcrNotas.Name = "EcrNotas"
        Me.EcrNotas.Size = New System.Drawing.Size(155, 19)
        Me.EcrNotas.TabIndex = 5
        '
        'Botoes
        '
        Me.Botoes.Controls.Add(Me.btcancel)
        Me.Botoes.Controls.Add(Me.btOK)
        Me.Botoes.Location = New System.Drawing.Point(0, 158)
        Me.Botoes.Name = "Botoes"
        Me.Botoes.Size = New System.Drawing.Size(238, 31)
        '
        'btcancel
        '
        Me.btcancel.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.btcancel.Location = New System.Drawing.Point(5, 4)
        Me.btcancel.Name = "btcancel"
        Me.btcancel.Size = New System.Drawing.Size(94, 24)
        Me.btcancel.TabIndex = 7
        Me.btcancel.Text = "Sair"
        '
        'btOK
        '
        Me.btOK.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.btOK.Location = New System.Drawing.Point(139, 4)
        Me.btOK.Name = "btOK"
        Me.btOK.Size = New System.Drawing.Size(94, 24)
        Me.btOK.TabIndex = 6
        Me.btOK.Text = "Gravar"
        '
        'frmFinal
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.ClientSize = New System.Drawing.Size(240, 268)
        Me.ControlBox = False
        Me.Controls.Add(Me.Botoes)
        Me.Controls.Add(Me.Painel01)
        Me.MinimizeBox = False
        Me.Name = "frmFinal"
        Me.Text = "Consumidor"
        Me.Painel01.ResumeLayout(False)
        Me.Botoes.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region
#Region "Form Objects"
    Friend WithEvents InputPanel1 As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents Painel01 As System.Windows.Forms.Panel
    Friend WithEvents lblTitulo As System.Windows.Forms.Label
    Friend WithEvents lblNome As System.Windows.Forms.Label
    Friend WithEvents EcrNome As System.Windows.Forms.TextBox
    Friend WithEvents lblMorada As System.Windows.Forms.Label
    Friend WithEvents EcrMorada As System.Windows.Forms.TextBox
    Friend WithEvents lblLocalidade As System.Windows.Forms.Label
    Friend WithEvents EcrLocalidade As System.Windows.Forms.TextBox
    Friend WithEvents lblCPostal As System.Windows.Forms.Label
    Friend WithEvents EcrCPostal As System.Windows.Forms.TextBox
    Friend WithEvents lblTelefone As System.Windows.Forms.Label
    Friend WithEvents EcrTelefone As System.Windows.Forms.TextBox
    Friend WithEvents lblNotas As System.Windows.Forms.Label
    Friend WithEvents EcrNotas As System.Windows.Forms.TextBox
    Friend WithEvents Botoes As System.Windows.Forms.Panel
    Friend WithEvents btcancel As System.Windows.Forms.Button
    Friend WithEvents btOK As System.Windows.Forms.Button
#End Region

End Class
