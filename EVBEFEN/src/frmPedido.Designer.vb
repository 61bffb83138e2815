Partial Class frmPedido
    Inherits System.Windows.Forms.Form

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

#Region " Windows Form Designer generated code "

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.InputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.Painel01 = New System.Windows.Forms.Panel
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.EcrConsumidor = New System.Windows.Forms.TextBox
        Me.Button1 = New System.Windows.Forms.Button
        Me.btCliente = New System.Windows.Forms.Button
        Me.EcrEntidade = New System.Windows.Forms.TextBox
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.EcrInterna = New System.Windows.Forms.TextBox
        Me.EcrExterna = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.lblEntidade = New System.Windows.Forms.Label
        Me.lblLastPedido = New System.Windows.Forms.Label
        Me.lblNome = New System.Windows.Forms.Label
        Me.btcancel = New System.Windows.Forms.Button
        Me.PanelCancel = New System.Windows.Forms.Panel
        Me.EcrCancel = New System.Windows.Forms.TextBox
        Me.btOK = New System.Windows.Forms.Button
        Me.PanelOK = New System.Windows.Forms.Panel
        Me.EcrOk = New System.Windows.Forms.TextBox
        Me.Painel02 = New System.Windows.Forms.Panel
        Me.Label4 = New System.Windows.Forms.Label
        Me.EcrDesign = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.EcrModelo = New System.Windows.Forms.TextBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.lblProduto = New System.Windows.Forms.Label
        Me.LblSerie = New System.Windows.Forms.Label
        Me.EcrSerie = New System.Windows.Forms.TextBox
        Me.lblBarra = New System.Windows.Forms.Label
        Me.btProduto = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.EcrProduto = New System.Windows.Forms.TextBox
        Me.lblCliente = New System.Windows.Forms.Label
        Me.Painel03 = New System.Windows.Forms.Panel
        Me.Panel5 = New System.Windows.Forms.Panel
        Me.EcrInfo1 = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.lblInfoProduto = New System.Windows.Forms.Label
        Me.lblClienteFinal = New System.Windows.Forms.Label
        Me.chkEtiq = New System.Windows.Forms.CheckBox
        Me.ChkDoc = New System.Windows.Forms.CheckBox
        Me.dados = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTextBoxColumn1 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.DataGridTextBoxColumn2 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.Botoes = New System.Windows.Forms.Panel
        Me.Painel05 = New System.Windows.Forms.Panel
        Me.ListSolucao = New System.Windows.Forms.ComboBox
        Me.btn_reparar = New System.Windows.Forms.Button
        Me.Panel7 = New System.Windows.Forms.Panel
        Me.EcrReparador = New System.Windows.Forms.TextBox
        Me.OptPedido3 = New System.Windows.Forms.RadioButton
        Me.OptPedido2 = New System.Windows.Forms.RadioButton
        Me.OptPedido1 = New System.Windows.Forms.RadioButton
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.lblInfoProd = New System.Windows.Forms.Label
        Me.lblInfoCli = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Panel6 = New System.Windows.Forms.Panel
        Me.ChkGarantia = New System.Windows.Forms.CheckBox
        Me.Painel04 = New System.Windows.Forms.Panel
        Me.chkDocAgente = New System.Windows.Forms.CheckBox
        Me.PainelNosso = New System.Windows.Forms.Panel
        Me.btn_pesq = New System.Windows.Forms.Button
        Me.Label6 = New System.Windows.Forms.Label
        Me.DtFTNossa = New System.Windows.Forms.DateTimePicker
        Me.EcrFTNossa = New System.Windows.Forms.TextBox
        Me.ChkDocNosso = New System.Windows.Forms.CheckBox
        Me.Panel8 = New System.Windows.Forms.Panel
        Me.lblProd04 = New System.Windows.Forms.Label
        Me.lblCli04 = New System.Windows.Forms.Label
        Me.PainelAgente = New System.Windows.Forms.Panel
        Me.DtFTAgente = New System.Windows.Forms.DateTimePicker
        Me.EcrFTAgente = New System.Windows.Forms.TextBox
        Me.Painel01.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Painel02.SuspendLayout()
        Me.Painel03.SuspendLayout()
        Me.Botoes.SuspendLayout()
        Me.Painel05.SuspendLayout()
        Me.Panel7.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.Painel04.SuspendLayout()
        Me.PainelNosso.SuspendLayout()
        Me.PainelAgente.SuspendLayout()
        Me.SuspendLayout()
        '
        'Painel01
        '
        Me.Painel01.Controls.Add(Me.Panel4)
        Me.Painel01.Controls.Add(Me.Button1)
        Me.Painel01.Controls.Add(Me.btCliente)
        Me.Painel01.Controls.Add(Me.EcrEntidade)
        Me.Painel01.Controls.Add(Me.Panel2)
        Me.Painel01.Controls.Add(Me.EcrInterna)
        Me.Painel01.Controls.Add(Me.EcrExterna)
        Me.Painel01.Controls.Add(Me.Label3)
        Me.Painel01.Controls.Add(Me.Label2)
        Me.Painel01.Controls.Add(Me.lblEntidade)
        Me.Painel01.Controls.Add(Me.lblLastPedido)
        Me.Painel01.Controls.Add(Me.lblNome)
        Me.Painel01.Location = New System.Drawing.Point(0, 0)
        Me.Painel01.Name = "Painel01"
        Me.Painel01.Size = New System.Drawing.Size(238, 156)
        '
        'Panel4
        '
        Me.Panel4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel4.Controls.Add(Me.EcrConsumidor)
        Me.Panel4.Enabled = False
        Me.Panel4.Location = New System.Drawing.Point(76, 116)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(159, 37)
        '
        'EcrConsumidor
        '
        Me.EcrConsumidor.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EcrConsumidor.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.EcrConsumidor.Location = New System.Drawing.Point(0, 0)
        Me.EcrConsumidor.MaxLength = 30
        Me.EcrConsumidor.Name = "EcrConsumidor"
        Me.EcrConsumidor.Size = New System.Drawing.Size(155, 19)
        Me.EcrConsumidor.TabIndex = 2
        '
        'Button1
        '
        Me.Button1.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.Button1.Location = New System.Drawing.Point(6, 116)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(67, 19)
        Me.Button1.TabIndex = 21
        Me.Button1.Text = "Consumidor"
        '
        'btCliente
        '
        Me.btCliente.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btCliente.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.btCliente.Location = New System.Drawing.Point(194, 18)
        Me.btCliente.Name = "btCliente"
        Me.btCliente.Size = New System.Drawing.Size(37, 20)
        Me.btCliente.TabIndex = 12
        Me.btCliente.Text = "OK"
        '
        'EcrEntidade
        '
        Me.EcrEntidade.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EcrEntidade.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.EcrEntidade.Location = New System.Drawing.Point(76, 19)
        Me.EcrEntidade.MaxLength = 10
        Me.EcrEntidade.Name = "EcrEntidade"
        Me.EcrEntidade.Size = New System.Drawing.Size(112, 19)
        Me.EcrEntidade.TabIndex = 14
        '
        'Panel2
        '
        Me.Panel2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel2.BackColor = System.Drawing.Color.Black
        Me.Panel2.Location = New System.Drawing.Point(3, 66)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(228, 2)
        '
        'EcrInterna
        '
        Me.EcrInterna.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EcrInterna.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.EcrInterna.Location = New System.Drawing.Point(76, 94)
        Me.EcrInterna.MaxLength = 30
        Me.EcrInterna.Name = "EcrInterna"
        Me.EcrInterna.Size = New System.Drawing.Size(154, 19)
        Me.EcrInterna.TabIndex = 1
        '
        'EcrExterna
        '
        Me.EcrExterna.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EcrExterna.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.EcrExterna.Location = New System.Drawing.Point(76, 71)
        Me.EcrExterna.MaxLength = 30
        Me.EcrExterna.Name = "EcrExterna"
        Me.EcrExterna.Size = New System.Drawing.Size(155, 19)
        Me.EcrExterna.TabIndex = 2
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label3.Location = New System.Drawing.Point(6, 95)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(68, 18)
        Me.Label3.Text = "N/ Ref. "
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label2.Location = New System.Drawing.Point(5, 74)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(68, 18)
        Me.Label2.Text = "Ref. Cliente"
        '
        'lblEntidade
        '
        Me.lblEntidade.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblEntidade.Location = New System.Drawing.Point(3, 20)
        Me.lblEntidade.Name = "lblEntidade"
        Me.lblEntidade.Size = New System.Drawing.Size(71, 18)
        Me.lblEntidade.Text = "Cliente"
        '
        'lblLastPedido
        '
        Me.lblLastPedido.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblLastPedido.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblLastPedido.Location = New System.Drawing.Point(3, 0)
        Me.lblLastPedido.Name = "lblLastPedido"
        Me.lblLastPedido.Size = New System.Drawing.Size(332, 20)
        Me.lblLastPedido.Text = "Armazem"
        '
        'lblNome
        '
        Me.lblNome.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblNome.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblNome.Location = New System.Drawing.Point(3, 38)
        Me.lblNome.Name = "lblNome"
        Me.lblNome.Size = New System.Drawing.Size(228, 25)
        Me.lblNome.Text = "..."
        '
        'btcancel
        '
        Me.btcancel.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.btcancel.Location = New System.Drawing.Point(5, 4)
        Me.btcancel.Name = "btcancel"
        Me.btcancel.Size = New System.Drawing.Size(94, 24)
        Me.btcancel.TabIndex = 5
        Me.btcancel.Text = "Sair"
        '
        'PanelCancel
        '
        Me.PanelCancel.BackColor = System.Drawing.Color.Olive
        Me.PanelCancel.Location = New System.Drawing.Point(3, 2)
        Me.PanelCancel.Name = "PanelCancel"
        Me.PanelCancel.Size = New System.Drawing.Size(98, 28)
        Me.PanelCancel.Visible = False
        '
        'EcrCancel
        '
        Me.EcrCancel.Font = New System.Drawing.Font("Tahoma", 6.0!, System.Drawing.FontStyle.Regular)
        Me.EcrCancel.Location = New System.Drawing.Point(42, 10)
        Me.EcrCancel.Name = "EcrCancel"
        Me.EcrCancel.Size = New System.Drawing.Size(20, 16)
        Me.EcrCancel.TabIndex = 7
        Me.EcrCancel.Text = "TextBox2"
        '
        'btOK
        '
        Me.btOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btOK.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.btOK.Location = New System.Drawing.Point(906, 4)
        Me.btOK.Name = "btOK"
        Me.btOK.Size = New System.Drawing.Size(94, 24)
        Me.btOK.TabIndex = 8
        Me.btOK.Text = "Confirmar"
        '
        'PanelOK
        '
        Me.PanelOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelOK.BackColor = System.Drawing.Color.Green
        Me.PanelOK.Location = New System.Drawing.Point(904, 2)
        Me.PanelOK.Name = "PanelOK"
        Me.PanelOK.Size = New System.Drawing.Size(98, 28)
        Me.PanelOK.Visible = False
        '
        'EcrOk
        '
        Me.EcrOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EcrOk.Font = New System.Drawing.Font("Tahoma", 6.0!, System.Drawing.FontStyle.Regular)
        Me.EcrOk.Location = New System.Drawing.Point(947, 10)
        Me.EcrOk.Name = "EcrOk"
        Me.EcrOk.Size = New System.Drawing.Size(26, 16)
        Me.EcrOk.TabIndex = 10
        Me.EcrOk.Text = "TextBox2"
        '
        'Painel02
        '
        Me.Painel02.Controls.Add(Me.Label4)
        Me.Painel02.Controls.Add(Me.EcrDesign)
        Me.Painel02.Controls.Add(Me.Label11)
        Me.Painel02.Controls.Add(Me.EcrModelo)
        Me.Painel02.Controls.Add(Me.Panel1)
        Me.Painel02.Controls.Add(Me.lblProduto)
        Me.Painel02.Controls.Add(Me.LblSerie)
        Me.Painel02.Controls.Add(Me.EcrSerie)
        Me.Painel02.Controls.Add(Me.lblBarra)
        Me.Painel02.Controls.Add(Me.btProduto)
        Me.Painel02.Controls.Add(Me.Label1)
        Me.Painel02.Controls.Add(Me.EcrProduto)
        Me.Painel02.Controls.Add(Me.lblCliente)
        Me.Painel02.Location = New System.Drawing.Point(244, 0)
        Me.Painel02.Name = "Painel02"
        Me.Painel02.Size = New System.Drawing.Size(131, 155)
        Me.Painel02.Visible = False
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label4.Location = New System.Drawing.Point(8, 88)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(49, 18)
        Me.Label4.Text = "Design."
        '
        'EcrDesign
        '
        Me.EcrDesign.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EcrDesign.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.EcrDesign.Location = New System.Drawing.Point(60, 87)
        Me.EcrDesign.MaxLength = 50
        Me.EcrDesign.Name = "EcrDesign"
        Me.EcrDesign.Size = New System.Drawing.Size(63, 19)
        Me.EcrDesign.TabIndex = 12
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label11.Location = New System.Drawing.Point(8, 133)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(49, 18)
        Me.Label11.Text = "Modelo"
        '
        'EcrModelo
        '
        Me.EcrModelo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EcrModelo.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.EcrModelo.Location = New System.Drawing.Point(60, 132)
        Me.EcrModelo.MaxLength = 30
        Me.EcrModelo.Name = "EcrModelo"
        Me.EcrModelo.Size = New System.Drawing.Size(63, 19)
        Me.EcrModelo.TabIndex = 1
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BackColor = System.Drawing.Color.Black
        Me.Panel1.Location = New System.Drawing.Point(4, 18)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(119, 2)
        '
        'lblProduto
        '
        Me.lblProduto.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblProduto.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblProduto.Location = New System.Drawing.Point(8, 62)
        Me.lblProduto.Name = "lblProduto"
        Me.lblProduto.Size = New System.Drawing.Size(115, 26)
        Me.lblProduto.Text = "..."
        '
        'LblSerie
        '
        Me.LblSerie.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.LblSerie.Location = New System.Drawing.Point(8, 111)
        Me.LblSerie.Name = "LblSerie"
        Me.LblSerie.Size = New System.Drawing.Size(49, 18)
        Me.LblSerie.Text = "NºSérie"
        '
        'EcrSerie
        '
        Me.EcrSerie.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EcrSerie.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.EcrSerie.Location = New System.Drawing.Point(60, 110)
        Me.EcrSerie.MaxLength = 25
        Me.EcrSerie.Name = "EcrSerie"
        Me.EcrSerie.Size = New System.Drawing.Size(63, 19)
        Me.EcrSerie.TabIndex = 5
        '
        'lblBarra
        '
        Me.lblBarra.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblBarra.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblBarra.Location = New System.Drawing.Point(8, 46)
        Me.lblBarra.Name = "lblBarra"
        Me.lblBarra.Size = New System.Drawing.Size(115, 16)
        Me.lblBarra.Text = "..."
        '
        'btProduto
        '
        Me.btProduto.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btProduto.Location = New System.Drawing.Point(81, 22)
        Me.btProduto.Name = "btProduto"
        Me.btProduto.Size = New System.Drawing.Size(42, 20)
        Me.btProduto.TabIndex = 7
        Me.btProduto.Text = "OK"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label1.Location = New System.Drawing.Point(3, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(54, 18)
        Me.Label1.Text = "Produto"
        '
        'EcrProduto
        '
        Me.EcrProduto.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EcrProduto.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.EcrProduto.Location = New System.Drawing.Point(60, 22)
        Me.EcrProduto.MaxLength = 15
        Me.EcrProduto.Name = "EcrProduto"
        Me.EcrProduto.Size = New System.Drawing.Size(19, 19)
        Me.EcrProduto.TabIndex = 9
        '
        'lblCliente
        '
        Me.lblCliente.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCliente.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.lblCliente.Location = New System.Drawing.Point(3, 1)
        Me.lblCliente.Name = "lblCliente"
        Me.lblCliente.Size = New System.Drawing.Size(246, 18)
        Me.lblCliente.Text = "..."
        '
        'Painel03
        '
        Me.Painel03.Controls.Add(Me.Panel5)
        Me.Painel03.Controls.Add(Me.EcrInfo1)
        Me.Painel03.Controls.Add(Me.Label8)
        Me.Painel03.Controls.Add(Me.lblInfoProduto)
        Me.Painel03.Controls.Add(Me.lblClienteFinal)
        Me.Painel03.Location = New System.Drawing.Point(381, 1)
        Me.Painel03.Name = "Painel03"
        Me.Painel03.Size = New System.Drawing.Size(99, 155)
        Me.Painel03.Visible = False
        '
        'Panel5
        '
        Me.Panel5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel5.BackColor = System.Drawing.Color.Black
        Me.Panel5.Location = New System.Drawing.Point(0, 36)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(92, 2)
        '
        'EcrInfo1
        '
        Me.EcrInfo1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EcrInfo1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.EcrInfo1.Location = New System.Drawing.Point(3, 59)
        Me.EcrInfo1.MaxLength = 250
        Me.EcrInfo1.Multiline = True
        Me.EcrInfo1.Name = "EcrInfo1"
        Me.EcrInfo1.Size = New System.Drawing.Size(90, 92)
        Me.EcrInfo1.TabIndex = 2
        '
        'Label8
        '
        Me.Label8.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label8.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label8.Location = New System.Drawing.Point(3, 41)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(90, 18)
        Me.Label8.Text = "Descrição da Avaria"
        '
        'lblInfoProduto
        '
        Me.lblInfoProduto.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblInfoProduto.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.lblInfoProduto.Location = New System.Drawing.Point(0, 18)
        Me.lblInfoProduto.Name = "lblInfoProduto"
        Me.lblInfoProduto.Size = New System.Drawing.Size(183, 20)
        Me.lblInfoProduto.Text = "Produto..."
        '
        'lblClienteFinal
        '
        Me.lblClienteFinal.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblClienteFinal.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.lblClienteFinal.Location = New System.Drawing.Point(0, 0)
        Me.lblClienteFinal.Name = "lblClienteFinal"
        Me.lblClienteFinal.Size = New System.Drawing.Size(227, 18)
        Me.lblClienteFinal.Text = "Cliente ..."
        '
        'chkEtiq
        '
        Me.chkEtiq.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkEtiq.Checked = True
        Me.chkEtiq.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkEtiq.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkEtiq.Location = New System.Drawing.Point(140, 3)
        Me.chkEtiq.Name = "chkEtiq"
        Me.chkEtiq.Size = New System.Drawing.Size(80, 20)
        Me.chkEtiq.TabIndex = 3
        Me.chkEtiq.Text = "Etiquetas"
        '
        'ChkDoc
        '
        Me.ChkDoc.Checked = True
        Me.ChkDoc.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkDoc.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.ChkDoc.Location = New System.Drawing.Point(3, 3)
        Me.ChkDoc.Name = "ChkDoc"
        Me.ChkDoc.Size = New System.Drawing.Size(85, 18)
        Me.ChkDoc.TabIndex = 4
        Me.ChkDoc.Text = "Documento"
        '
        'dados
        '
        Me.dados.GridColumnStyles.Add(Me.DataGridTextBoxColumn1)
        Me.dados.GridColumnStyles.Add(Me.DataGridTextBoxColumn2)
        Me.dados.MappingName = "LISTA"
        '
        'DataGridTextBoxColumn1
        '
        Me.DataGridTextBoxColumn1.HeaderText = "QT"
        Me.DataGridTextBoxColumn1.MappingName = "C1"
        Me.DataGridTextBoxColumn1.Width = 60
        '
        'DataGridTextBoxColumn2
        '
        Me.DataGridTextBoxColumn2.HeaderText = "Designação"
        Me.DataGridTextBoxColumn2.MappingName = "C2"
        Me.DataGridTextBoxColumn2.Width = 250
        '
        'Botoes
        '
        Me.Botoes.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Botoes.Controls.Add(Me.btOK)
        Me.Botoes.Controls.Add(Me.EcrOk)
        Me.Botoes.Controls.Add(Me.PanelOK)
        Me.Botoes.Controls.Add(Me.btcancel)
        Me.Botoes.Controls.Add(Me.EcrCancel)
        Me.Botoes.Controls.Add(Me.PanelCancel)
        Me.Botoes.Location = New System.Drawing.Point(0, 158)
        Me.Botoes.Name = "Botoes"
        Me.Botoes.Size = New System.Drawing.Size(1003, 31)
        '
        'Painel05
        '
        Me.Painel05.Controls.Add(Me.ListSolucao)
        Me.Painel05.Controls.Add(Me.btn_reparar)
        Me.Painel05.Controls.Add(Me.Panel7)
        Me.Painel05.Controls.Add(Me.OptPedido3)
        Me.Painel05.Controls.Add(Me.OptPedido2)
        Me.Painel05.Controls.Add(Me.OptPedido1)
        Me.Painel05.Controls.Add(Me.Panel3)
        Me.Painel05.Controls.Add(Me.lblInfoProd)
        Me.Painel05.Controls.Add(Me.lblInfoCli)
        Me.Painel05.Controls.Add(Me.Label5)
        Me.Painel05.Controls.Add(Me.Panel6)
        Me.Painel05.Controls.Add(Me.ChkGarantia)
        Me.Painel05.Location = New System.Drawing.Point(751, 1)
        Me.Painel05.Name = "Painel05"
        Me.Painel05.Size = New System.Drawing.Size(238, 154)
        '
        'ListSolucao
        '
        Me.ListSolucao.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListSolucao.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.ListSolucao.Location = New System.Drawing.Point(64, 57)
        Me.ListSolucao.Name = "ListSolucao"
        Me.ListSolucao.Size = New System.Drawing.Size(170, 20)
        Me.ListSolucao.TabIndex = 11
        '
        'btn_reparar
        '
        Me.btn_reparar.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.btn_reparar.Location = New System.Drawing.Point(7, 80)
        Me.btn_reparar.Name = "btn_reparar"
        Me.btn_reparar.Size = New System.Drawing.Size(51, 19)
        Me.btn_reparar.TabIndex = 19
        Me.btn_reparar.Text = "Reparador"
        '
        'Panel7
        '
        Me.Panel7.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel7.Controls.Add(Me.EcrReparador)
        Me.Panel7.Enabled = False
        Me.Panel7.Location = New System.Drawing.Point(58, 80)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(177, 25)
        '
        'EcrReparador
        '
        Me.EcrReparador.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EcrReparador.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.EcrReparador.Location = New System.Drawing.Point(6, 0)
        Me.EcrReparador.MaxLength = 30
        Me.EcrReparador.Name = "EcrReparador"
        Me.EcrReparador.Size = New System.Drawing.Size(170, 19)
        Me.EcrReparador.TabIndex = 3
        '
        'OptPedido3
        '
        Me.OptPedido3.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.OptPedido3.Location = New System.Drawing.Point(146, 105)
        Me.OptPedido3.Name = "OptPedido3"
        Me.OptPedido3.Size = New System.Drawing.Size(78, 24)
        Me.OptPedido3.TabIndex = 16
        Me.OptPedido3.Text = "Resolvido"
        '
        'OptPedido2
        '
        Me.OptPedido2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.OptPedido2.Location = New System.Drawing.Point(67, 105)
        Me.OptPedido2.Name = "OptPedido2"
        Me.OptPedido2.Size = New System.Drawing.Size(73, 24)
        Me.OptPedido2.TabIndex = 15
        Me.OptPedido2.Text = "Em Curso"
        '
        'OptPedido1
        '
        Me.OptPedido1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.OptPedido1.Location = New System.Drawing.Point(8, 105)
        Me.OptPedido1.Name = "OptPedido1"
        Me.OptPedido1.Size = New System.Drawing.Size(72, 24)
        Me.OptPedido1.TabIndex = 14
        Me.OptPedido1.Text = "Aberto"
        '
        'Panel3
        '
        Me.Panel3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel3.BackColor = System.Drawing.Color.Black
        Me.Panel3.Location = New System.Drawing.Point(3, 37)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(232, 2)
        '
        'lblInfoProd
        '
        Me.lblInfoProd.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblInfoProd.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.lblInfoProd.Location = New System.Drawing.Point(3, 19)
        Me.lblInfoProd.Name = "lblInfoProd"
        Me.lblInfoProd.Size = New System.Drawing.Size(387, 20)
        Me.lblInfoProd.Text = "Produto..."
        '
        'lblInfoCli
        '
        Me.lblInfoCli.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblInfoCli.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.lblInfoCli.Location = New System.Drawing.Point(3, 1)
        Me.lblInfoCli.Name = "lblInfoCli"
        Me.lblInfoCli.Size = New System.Drawing.Size(375, 18)
        Me.lblInfoCli.Text = "Cliente ..."
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label5.Location = New System.Drawing.Point(7, 59)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(51, 14)
        Me.Label5.Text = "Solução"
        '
        'Panel6
        '
        Me.Panel6.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel6.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Panel6.Controls.Add(Me.ChkDoc)
        Me.Panel6.Controls.Add(Me.chkEtiq)
        Me.Panel6.Location = New System.Drawing.Point(8, 130)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(226, 24)
        '
        'ChkGarantia
        '
        Me.ChkGarantia.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.ChkGarantia.Location = New System.Drawing.Point(3, 38)
        Me.ChkGarantia.Name = "ChkGarantia"
        Me.ChkGarantia.Size = New System.Drawing.Size(212, 20)
        Me.ChkGarantia.TabIndex = 10
        Me.ChkGarantia.Text = "Produto em Garantia"
        '
        'Painel04
        '
        Me.Painel04.Controls.Add(Me.chkDocAgente)
        Me.Painel04.Controls.Add(Me.PainelNosso)
        Me.Painel04.Controls.Add(Me.ChkDocNosso)
        Me.Painel04.Controls.Add(Me.Panel8)
        Me.Painel04.Controls.Add(Me.lblProd04)
        Me.Painel04.Controls.Add(Me.lblCli04)
        Me.Painel04.Controls.Add(Me.PainelAgente)
        Me.Painel04.Location = New System.Drawing.Point(486, 0)
        Me.Painel04.Name = "Painel04"
        Me.Painel04.Size = New System.Drawing.Size(238, 156)
        '
        'chkDocAgente
        '
        Me.chkDocAgente.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkDocAgente.Location = New System.Drawing.Point(3, 103)
        Me.chkDocAgente.Name = "chkDocAgente"
        Me.chkDocAgente.Size = New System.Drawing.Size(227, 18)
        Me.chkDocAgente.TabIndex = 1
        Me.chkDocAgente.Text = "Documento de Venda pelo Agente"
        '
        'PainelNosso
        '
        Me.PainelNosso.Controls.Add(Me.btn_pesq)
        Me.PainelNosso.Controls.Add(Me.Label6)
        Me.PainelNosso.Controls.Add(Me.DtFTNossa)
        Me.PainelNosso.Controls.Add(Me.EcrFTNossa)
        Me.PainelNosso.Enabled = False
        Me.PainelNosso.Location = New System.Drawing.Point(3, 60)
        Me.PainelNosso.Name = "PainelNosso"
        Me.PainelNosso.Size = New System.Drawing.Size(230, 42)
        '
        'btn_pesq
        '
        Me.btn_pesq.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.btn_pesq.Location = New System.Drawing.Point(184, 0)
        Me.btn_pesq.Name = "btn_pesq"
        Me.btn_pesq.Size = New System.Drawing.Size(45, 41)
        Me.btn_pesq.TabIndex = 2
        Me.btn_pesq.Text = "..."
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label6.Location = New System.Drawing.Point(30, 23)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(62, 17)
        Me.Label6.Text = "Emitido em"
        '
        'DtFTNossa
        '
        Me.DtFTNossa.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DtFTNossa.CalendarFont = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.DtFTNossa.CustomFormat = "yyyy-MM-dd"
        Me.DtFTNossa.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.DtFTNossa.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DtFTNossa.Location = New System.Drawing.Point(98, 20)
        Me.DtFTNossa.Name = "DtFTNossa"
        Me.DtFTNossa.Size = New System.Drawing.Size(82, 20)
        Me.DtFTNossa.TabIndex = 1
        '
        'EcrFTNossa
        '
        Me.EcrFTNossa.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EcrFTNossa.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.EcrFTNossa.Location = New System.Drawing.Point(3, 0)
        Me.EcrFTNossa.Name = "EcrFTNossa"
        Me.EcrFTNossa.Size = New System.Drawing.Size(177, 19)
        Me.EcrFTNossa.TabIndex = 0
        Me.EcrFTNossa.Text = "TextBox1"
        '
        'ChkDocNosso
        '
        Me.ChkDocNosso.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.ChkDocNosso.Location = New System.Drawing.Point(3, 41)
        Me.ChkDocNosso.Name = "ChkDocNosso"
        Me.ChkDocNosso.Size = New System.Drawing.Size(208, 18)
        Me.ChkDocNosso.TabIndex = 0
        Me.ChkDocNosso.Text = "Documento de Compra"
        '
        'Panel8
        '
        Me.Panel8.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel8.BackColor = System.Drawing.Color.Black
        Me.Panel8.Location = New System.Drawing.Point(3, 36)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Size = New System.Drawing.Size(230, 2)
        '
        'lblProd04
        '
        Me.lblProd04.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblProd04.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.lblProd04.Location = New System.Drawing.Point(3, 18)
        Me.lblProd04.Name = "lblProd04"
        Me.lblProd04.Size = New System.Drawing.Size(329, 20)
        Me.lblProd04.Text = "Produto..."
        '
        'lblCli04
        '
        Me.lblCli04.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCli04.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.lblCli04.Location = New System.Drawing.Point(3, 0)
        Me.lblCli04.Name = "lblCli04"
        Me.lblCli04.Size = New System.Drawing.Size(320, 18)
        Me.lblCli04.Text = "Cliente ..."
        '
        'PainelAgente
        '
        Me.PainelAgente.Controls.Add(Me.DtFTAgente)
        Me.PainelAgente.Controls.Add(Me.EcrFTAgente)
        Me.PainelAgente.Enabled = False
        Me.PainelAgente.Location = New System.Drawing.Point(3, 121)
        Me.PainelAgente.Name = "PainelAgente"
        Me.PainelAgente.Size = New System.Drawing.Size(230, 35)
        '
        'DtFTAgente
        '
        Me.DtFTAgente.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DtFTAgente.CalendarFont = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.DtFTAgente.CustomFormat = "yyyy-MM-dd"
        Me.DtFTAgente.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.DtFTAgente.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DtFTAgente.Location = New System.Drawing.Point(148, 6)
        Me.DtFTAgente.Name = "DtFTAgente"
        Me.DtFTAgente.Size = New System.Drawing.Size(82, 20)
        Me.DtFTAgente.TabIndex = 1
        '
        'EcrFTAgente
        '
        Me.EcrFTAgente.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EcrFTAgente.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.EcrFTAgente.Location = New System.Drawing.Point(3, 6)
        Me.EcrFTAgente.Name = "EcrFTAgente"
        Me.EcrFTAgente.Size = New System.Drawing.Size(142, 19)
        Me.EcrFTAgente.TabIndex = 0
        Me.EcrFTAgente.Text = "TextBox2"
        '
        'frmPedido
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.ClientSize = New System.Drawing.Size(1004, 271)
        Me.ControlBox = False
        Me.Controls.Add(Me.Painel04)
        Me.Controls.Add(Me.Painel05)
        Me.Controls.Add(Me.Botoes)
        Me.Controls.Add(Me.Painel02)
        Me.Controls.Add(Me.Painel03)
        Me.Controls.Add(Me.Painel01)
        Me.Menu = Me.MainMenu1
        Me.MinimizeBox = False
        Me.Name = "frmPedido"
        Me.Text = "Pedido"
        Me.Painel01.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.Painel02.ResumeLayout(False)
        Me.Painel03.ResumeLayout(False)
        Me.Botoes.ResumeLayout(False)
        Me.Painel05.ResumeLayout(False)
        Me.Panel7.ResumeLayout(False)
        Me.Panel6.ResumeLayout(False)
        Me.Painel04.ResumeLayout(False)
        Me.PainelNosso.ResumeLayout(False)
        Me.PainelAgente.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region
#Region "Form Objects"
    Friend WithEvents InputPanel1 As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents Painel01 As System.Windows.Forms.Panel
    Friend WithEvents Painel02 As System.Windows.Forms.Panel
    Friend WithEvents lblEntidade As System.Windows.Forms.Label
    Friend WithEvents btCliente As System.Windows.Forms.Button
    Friend WithEvents lblNome As System.Windows.Forms.Label
    Friend WithEvents EcrOk As System.Windows.Forms.TextBox
    Friend WithEvents PanelOK As System.Windows.Forms.Panel
    Friend WithEvents btOK As System.Windows.Forms.Button
    Friend WithEvents EcrEntidade As System.Windows.Forms.TextBox
    Friend WithEvents btcancel As System.Windows.Forms.Button
    Public WithEvents PanelCancel As System.Windows.Forms.Panel
    Friend WithEvents EcrCancel As System.Windows.Forms.TextBox
    Friend WithEvents btProduto As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents EcrProduto As System.Windows.Forms.TextBox
    Friend WithEvents Painel03 As System.Windows.Forms.Panel
    Friend WithEvents lblBarra As System.Windows.Forms.Label
    Friend WithEvents lblProduto As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents chkEtiq As System.Windows.Forms.CheckBox
    Friend WithEvents ChkDoc As System.Windows.Forms.CheckBox
    Friend WithEvents DataGridTextBoxColumn1 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents DataGridTextBoxColumn2 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents dados As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents lblLastPedido As System.Windows.Forms.Label
    Friend WithEvents LblSerie As System.Windows.Forms.Label
    Friend WithEvents EcrSerie As System.Windows.Forms.TextBox
    Friend WithEvents lblCliente As System.Windows.Forms.Label
    Friend WithEvents lblInfoProduto As System.Windows.Forms.Label
    Friend WithEvents lblClienteFinal As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents EcrExterna As System.Windows.Forms.TextBox
    Friend WithEvents EcrInterna As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents EcrModelo As System.Windows.Forms.TextBox
    Friend WithEvents EcrInfo1 As System.Windows.Forms.TextBox
    Friend WithEvents Botoes As System.Windows.Forms.Panel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents EcrDesign As System.Windows.Forms.TextBox
    Friend WithEvents ChkGarantia As System.Windows.Forms.CheckBox
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents Painel05 As System.Windows.Forms.Panel
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents ListSolucao As System.Windows.Forms.ComboBox
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents lblInfoProd As System.Windows.Forms.Label
    Friend WithEvents lblInfoCli As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents EcrConsumidor As System.Windows.Forms.TextBox
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents OptPedido3 As System.Windows.Forms.RadioButton
    Friend WithEvents OptPedido2 As System.Windows.Forms.RadioButton
    Friend WithEvents OptPedido1 As System.Windows.Forms.RadioButton
    Friend WithEvents btn_reparar As System.Windows.Forms.Button
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents EcrReparador As System.Windows.Forms.TextBox
    Friend WithEvents Painel04 As System.Windows.Forms.Panel
    Friend WithEvents ChkDocNosso As System.Windows.Forms.CheckBox
    Friend WithEvents Panel8 As System.Windows.Forms.Panel
    Friend WithEvents lblProd04 As System.Windows.Forms.Label
    Friend WithEvents lblCli04 As System.Windows.Forms.Label
    Friend WithEvents PainelNosso As System.Windows.Forms.Panel
    Friend WithEvents btn_pesq As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents DtFTNossa As System.Windows.Forms.DateTimePicker
    Friend WithEvents EcrFTNossa As System.Windows.Forms.TextBox
    Friend WithEvents chkDocAgente As System.Windows.Forms.CheckBox
    Friend WithEvents PainelAgente As System.Windows.Forms.Panel
    Friend WithEvents DtFTAgente As System.Windows.Forms.DateTimePicker
    Friend WithEvents EcrFTAgente As System.Windows.Forms.TextBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
#End Region

End Class
