Partial Class frmGuia
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.InputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.Painel01 = New System.Windows.Forms.Panel
        Me.ListaOP = New System.Windows.Forms.ComboBox
        Me.EcrCodDoc = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.EcrArm = New System.Windows.Forms.TextBox
        Me.pInfo = New System.Windows.Forms.PictureBox
        Me.lblEntidade = New System.Windows.Forms.Label
        Me.EcrEntidade = New System.Windows.Forms.TextBox
        Me.btCliente = New System.Windows.Forms.Button
        Me.PanCli = New System.Windows.Forms.Panel
        Me.EdtNome = New System.Windows.Forms.TextBox
        Me.EdtMora = New System.Windows.Forms.TextBox
        Me.EdtLoca = New System.Windows.Forms.TextBox
        Me.EdtCPostal = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.EdtNif = New System.Windows.Forms.TextBox
        Me.btcancel = New System.Windows.Forms.Button
        Me.PanelCancel = New System.Windows.Forms.Panel
        Me.EcrCancel = New System.Windows.Forms.TextBox
        Me.btOK = New System.Windows.Forms.Button
        Me.PanelOK = New System.Windows.Forms.Panel
        Me.EcrOk = New System.Windows.Forms.TextBox
        Me.Painel02 = New System.Windows.Forms.Panel
        Me.lblCarga = New System.Windows.Forms.Label
        Me.lblLastQt = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Label1 = New System.Windows.Forms.Label
        Me.EcrProduto = New System.Windows.Forms.TextBox
        Me.btProduto = New System.Windows.Forms.Button
        Me.lblBarra = New System.Windows.Forms.Label
        Me.lblProduto = New System.Windows.Forms.Label
        Me.lblAntes = New System.Windows.Forms.Label
        Me.EcrQt = New System.Windows.Forms.TextBox
        Me.LblInfoQt = New System.Windows.Forms.Label
        Me.EcrPA = New System.Windows.Forms.TextBox
        Me.pReturn = New System.Windows.Forms.PictureBox
        Me.btBack = New System.Windows.Forms.Button
        Me.PanBack = New System.Windows.Forms.Panel
        Me.EcrBack = New System.Windows.Forms.TextBox
        Me.btLista = New System.Windows.Forms.Button
        Me.PanLista = New System.Windows.Forms.Panel
        Me.EcrLista = New System.Windows.Forms.TextBox
        Me.btEnd = New System.Windows.Forms.Button
        Me.PanEnd = New System.Windows.Forms.Panel
        Me.EcrEnd = New System.Windows.Forms.TextBox
        Me.Painel03 = New System.Windows.Forms.Panel
        Me.lblCargaFinal = New System.Windows.Forms.Label
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Tab01 = New System.Windows.Forms.TabControl
        Me.Pag01 = New System.Windows.Forms.TabPage
        Me.Label8 = New System.Windows.Forms.Label
        Me.EcrVol = New System.Windows.Forms.TextBox
        Me.chkBloq = New System.Windows.Forms.CheckBox
        Me.PanData = New System.Windows.Forms.Panel
        Me.Label4 = New System.Windows.Forms.Label
        Me.EcrMes = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.EcrDia = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.EcrAno = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.EcrHora = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.EcrMin = New System.Windows.Forms.TextBox
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.Label10 = New System.Windows.Forms.Label
        Me.EcrExp = New System.Windows.Forms.TextBox
        Me.EcrTxtExp = New System.Windows.Forms.TextBox
        Me.ListExp = New System.Windows.Forms.ListBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.EcrExterna = New System.Windows.Forms.TextBox
        Me.ChkDoc = New System.Windows.Forms.CheckBox
        Me.chkGuia = New System.Windows.Forms.CheckBox
        Me.chkEtiq = New System.Windows.Forms.CheckBox
        Me.Pag02 = New System.Windows.Forms.TabPage
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.Label12 = New System.Windows.Forms.Label
        Me.EcrDescarga = New System.Windows.Forms.TextBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.EcrObs1 = New System.Windows.Forms.TextBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.EcrObs2 = New System.Windows.Forms.TextBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.EcrObs3 = New System.Windows.Forms.TextBox
        Me.Pag03 = New System.Windows.Forms.TabPage
        Me.ChkImprimir = New System.Windows.Forms.CheckBox
        Me.btReturn = New System.Windows.Forms.Button
        Me.PanReturn = New System.Windows.Forms.Panel
        Me.EcrReturn = New System.Windows.Forms.TextBox
        Me.btGravar = New System.Windows.Forms.Button
        Me.PanGravar = New System.Windows.Forms.Panel
        Me.EcrGravar = New System.Windows.Forms.TextBox
        Me.Painel04 = New System.Windows.Forms.Panel
        Me.lblLista = New System.Windows.Forms.Label
        Me.GridCarga = New System.Windows.Forms.DataGrid
        Me.dados = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTextBoxColumn1 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.DataGridTextBoxColumn2 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.DataGridTextBoxColumn3 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.DataGridTextBoxColumn4 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.btDel = New System.Windows.Forms.Button
        Me.btClose = New System.Windows.Forms.Button
        Me.PanColorON = New System.Windows.Forms.Panel
        Me.PanColorOFF = New System.Windows.Forms.Panel
        Me.Painel01.SuspendLayout()
        Me.PanCli.SuspendLayout()
        Me.Painel02.SuspendLayout()
        Me.Painel03.SuspendLayout()
        Me.Tab01.SuspendLayout()
        Me.Pag01.SuspendLayout()
        Me.PanData.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Pag02.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Pag03.SuspendLayout()
        Me.Painel04.SuspendLayout()
        Me.SuspendLayout()
        '
        'Painel01
        '
        Me.Painel01.Controls.Add(Me.ListaOP)
        Me.Painel01.Controls.Add(Me.EcrCodDoc)
        Me.Painel01.Controls.Add(Me.Label2)
        Me.Painel01.Controls.Add(Me.EcrArm)
        Me.Painel01.Controls.Add(Me.pInfo)
        Me.Painel01.Controls.Add(Me.lblEntidade)
        Me.Painel01.Controls.Add(Me.EcrEntidade)
        Me.Painel01.Controls.Add(Me.btCliente)
        Me.Painel01.Controls.Add(Me.PanCli)
        Me.Painel01.Controls.Add(Me.btcancel)
        Me.Painel01.Controls.Add(Me.PanelCancel)
        Me.Painel01.Controls.Add(Me.EcrCancel)
        Me.Painel01.Controls.Add(Me.btOK)
        Me.Painel01.Controls.Add(Me.PanelOK)
        Me.Painel01.Controls.Add(Me.EcrOk)
        Me.Painel01.Location = New System.Drawing.Point(4, 4)
        Me.Painel01.Name = "Painel01"
        Me.Painel01.Size = New System.Drawing.Size(232, 258)
        '
        'ListaOP
        '
        Me.ListaOP.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ListaOP.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.ListaOP.Location = New System.Drawing.Point(5, 3)
        Me.ListaOP.Name = "ListaOP"
        Me.ListaOP.Size = New System.Drawing.Size(150, 20)
        Me.ListaOP.TabIndex = 0
        '
        'EcrCodDoc
        '
        Me.EcrCodDoc.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.EcrCodDoc.Location = New System.Drawing.Point(160, 3)
        Me.EcrCodDoc.Name = "EcrCodDoc"
        Me.EcrCodDoc.Size = New System.Drawing.Size(64, 19)
        Me.EcrCodDoc.TabIndex = 1
        Me.EcrCodDoc.Text = ""
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label2.Location = New System.Drawing.Point(5, 28)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(54, 18)
        Me.Label2.Text = "Armazem"
        '
        'EcrArm
        '
        Me.EcrArm.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.EcrArm.Location = New System.Drawing.Point(62, 26)
        Me.EcrArm.Name = "EcrArm"
        Me.EcrArm.Size = New System.Drawing.Size(42, 19)
        Me.EcrArm.TabIndex = 2
        Me.EcrArm.Text = "01"
        '
        'pInfo
        '
        Me.pInfo.BackColor = System.Drawing.Color.SteelBlue
        Me.pInfo.Location = New System.Drawing.Point(202, 25)
        Me.pInfo.Name = "pInfo"
        Me.pInfo.Size = New System.Drawing.Size(22, 20)
        '
        'lblEntidade
        '
        Me.lblEntidade.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblEntidade.Location = New System.Drawing.Point(5, 50)
        Me.lblEntidade.Name = "lblEntidade"
        Me.lblEntidade.Size = New System.Drawing.Size(54, 18)
        Me.lblEntidade.Text = "Cliente"
        '
        'EcrEntidade
        '
        Me.EcrEntidade.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.EcrEntidade.Location = New System.Drawing.Point(62, 48)
        Me.EcrEntidade.Name = "EcrEntidade"
        Me.EcrEntidade.Size = New System.Drawing.Size(120, 19)
        Me.EcrEntidade.TabIndex = 3
        Me.EcrEntidade.Text = ""
        '
        'btCliente
        '
        Me.btCliente.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.btCliente.Location = New System.Drawing.Point(184, 48)
        Me.btCliente.Name = "btCliente"
        Me.btCliente.Size = New System.Drawing.Size(38, 19)
        Me.btCliente.TabIndex = 4
        Me.btCliente.Text = "OK"
        '
        'PanCli
        '
        Me.PanCli.Controls.Add(Me.EdtNome)
        Me.PanCli.Controls.Add(Me.EdtMora)
        Me.PanCli.Controls.Add(Me.EdtLoca)
        Me.PanCli.Controls.Add(Me.EdtCPostal)
        Me.PanCli.Controls.Add(Me.Label3)
        Me.PanCli.Controls.Add(Me.EdtNif)
        Me.PanCli.BackColor = System.Drawing.Color.Gainsboro
        Me.PanCli.Location = New System.Drawing.Point(5, 70)
        Me.PanCli.Name = "PanCli"
        Me.PanCli.Size = New System.Drawing.Size(222, 88)
        Me.PanCli.Enabled = False
        '
        'EdtNome
        '
        Me.EdtNome.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.EdtNome.Location = New System.Drawing.Point(2, 2)
        Me.EdtNome.Name = "EdtNome"
        Me.EdtNome.Size = New System.Drawing.Size(218, 19)
        Me.EdtNome.TabIndex = 0
        Me.EdtNome.Text = ""
        '
        'EdtMora
        '
        Me.EdtMora.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.EdtMora.Location = New System.Drawing.Point(2, 23)
        Me.EdtMora.Name = "EdtMora"
        Me.EdtMora.Size = New System.Drawing.Size(218, 19)
        Me.EdtMora.TabIndex = 1
        Me.EdtMora.Text = ""
        '
        'EdtLoca
        '
        Me.EdtLoca.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.EdtLoca.Location = New System.Drawing.Point(2, 44)
        Me.EdtLoca.Name = "EdtLoca"
        Me.EdtLoca.Size = New System.Drawing.Size(218, 19)
        Me.EdtLoca.TabIndex = 2
        Me.EdtLoca.Text = ""
        '
        'EdtCPostal
        '
        Me.EdtCPostal.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.EdtCPostal.Location = New System.Drawing.Point(2, 65)
        Me.EdtCPostal.Name = "EdtCPostal"
        Me.EdtCPostal.Size = New System.Drawing.Size(90, 19)
        Me.EdtCPostal.TabIndex = 3
        Me.EdtCPostal.Text = ""
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label3.Location = New System.Drawing.Point(96, 67)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(26, 18)
        Me.Label3.Text = "NIF"
        '
        'EdtNif
        '
        Me.EdtNif.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.EdtNif.Location = New System.Drawing.Point(124, 65)
        Me.EdtNif.Name = "EdtNif"
        Me.EdtNif.Size = New System.Drawing.Size(96, 19)
        Me.EdtNif.TabIndex = 4
        Me.EdtNif.Text = ""
        '
        'btcancel
        '
        Me.btcancel.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.btcancel.Location = New System.Drawing.Point(10, 170)
        Me.btcancel.Name = "btcancel"
        Me.btcancel.Size = New System.Drawing.Size(90, 22)
        Me.btcancel.TabIndex = 5
        Me.btcancel.Text = "Sair"
        '
        'PanelCancel
        '
        Me.PanelCancel.BackColor = System.Drawing.Color.Olive
        Me.PanelCancel.Location = New System.Drawing.Point(5, 166)
        Me.PanelCancel.Name = "PanelCancel"
        Me.PanelCancel.Size = New System.Drawing.Size(100, 30)
        Me.PanelCancel.Visible = False
        '
        'EcrCancel
        '
        Me.EcrCancel.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.EcrCancel.Location = New System.Drawing.Point(35, 172)
        Me.EcrCancel.Name = "EcrCancel"
        Me.EcrCancel.Size = New System.Drawing.Size(20, 18)
        Me.EcrCancel.TabIndex = 6
        Me.EcrCancel.Text = "TextBox2"
        '
        'btOK
        '
        Me.btOK.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.btOK.Location = New System.Drawing.Point(127, 170)
        Me.btOK.Name = "btOK"
        Me.btOK.Size = New System.Drawing.Size(90, 22)
        Me.btOK.TabIndex = 7
        Me.btOK.Text = "Confirmar"
        Me.btOK.Enabled = False
        '
        'PanelOK
        '
        Me.PanelOK.BackColor = System.Drawing.Color.Green
        Me.PanelOK.Location = New System.Drawing.Point(122, 166)
        Me.PanelOK.Name = "PanelOK"
        Me.PanelOK.Size = New System.Drawing.Size(100, 30)
        Me.PanelOK.Visible = False
        '
        'EcrOk
        '
        Me.EcrOk.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.EcrOk.Location = New System.Drawing.Point(166, 172)
        Me.EcrOk.Name = "EcrOk"
        Me.EcrOk.Size = New System.Drawing.Size(26, 18)
        Me.EcrOk.TabIndex = 8
        Me.EcrOk.Text = "TextBox2"
        Me.EcrOk.Enabled = False
        '
        'Painel02
        '
        Me.Painel02.Controls.Add(Me.lblCarga)
        Me.Painel02.Controls.Add(Me.lblLastQt)
        Me.Painel02.Controls.Add(Me.Panel1)
        Me.Painel02.Controls.Add(Me.Label1)
        Me.Painel02.Controls.Add(Me.EcrProduto)
        Me.Painel02.Controls.Add(Me.btProduto)
        Me.Painel02.Controls.Add(Me.lblBarra)
        Me.Painel02.Controls.Add(Me.lblProduto)
        Me.Painel02.Controls.Add(Me.lblAntes)
        Me.Painel02.Controls.Add(Me.EcrQt)
        Me.Painel02.Controls.Add(Me.LblInfoQt)
        Me.Painel02.Controls.Add(Me.EcrPA)
        Me.Painel02.Controls.Add(Me.pReturn)
        Me.Painel02.Controls.Add(Me.btBack)
        Me.Painel02.Controls.Add(Me.PanBack)
        Me.Painel02.Controls.Add(Me.EcrBack)
        Me.Painel02.Controls.Add(Me.btLista)
        Me.Painel02.Controls.Add(Me.PanLista)
        Me.Painel02.Controls.Add(Me.EcrLista)
        Me.Painel02.Controls.Add(Me.btEnd)
        Me.Painel02.Controls.Add(Me.PanEnd)
        Me.Painel02.Controls.Add(Me.EcrEnd)
        Me.Painel02.Location = New System.Drawing.Point(4, 4)
        Me.Painel02.Name = "Painel02"
        Me.Painel02.Size = New System.Drawing.Size(232, 258)
        Me.Painel02.Visible = False
        '
        'lblCarga
        '
        Me.lblCarga.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblCarga.Location = New System.Drawing.Point(8, 4)
        Me.lblCarga.Name = "lblCarga"
        Me.lblCarga.Size = New System.Drawing.Size(216, 18)
        Me.lblCarga.Text = "..."
        '
        'lblLastQt
        '
        Me.lblLastQt.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblLastQt.Location = New System.Drawing.Point(8, 22)
        Me.lblLastQt.Name = "lblLastQt"
        Me.lblLastQt.Size = New System.Drawing.Size(216, 28)
        Me.lblLastQt.Text = "..."
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Black
        Me.Panel1.Location = New System.Drawing.Point(8, 50)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(216, 3)
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label1.Location = New System.Drawing.Point(8, 58)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(54, 18)
        Me.Label1.Text = "Produto"
        '
        'EcrProduto
        '
        Me.EcrProduto.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.EcrProduto.Location = New System.Drawing.Point(66, 55)
        Me.EcrProduto.Name = "EcrProduto"
        Me.EcrProduto.Size = New System.Drawing.Size(118, 19)
        Me.EcrProduto.TabIndex = 0
        Me.EcrProduto.Text = ""
        '
        'btProduto
        '
        Me.btProduto.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.btProduto.Location = New System.Drawing.Point(186, 55)
        Me.btProduto.Name = "btProduto"
        Me.btProduto.Size = New System.Drawing.Size(38, 19)
        Me.btProduto.TabIndex = 1
        Me.btProduto.Text = "OK"
        '
        'lblBarra
        '
        Me.lblBarra.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblBarra.Location = New System.Drawing.Point(8, 78)
        Me.lblBarra.Name = "lblBarra"
        Me.lblBarra.Size = New System.Drawing.Size(216, 16)
        Me.lblBarra.Text = "..."
        '
        'lblProduto
        '
        Me.lblProduto.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblProduto.Location = New System.Drawing.Point(8, 96)
        Me.lblProduto.Name = "lblProduto"
        Me.lblProduto.Size = New System.Drawing.Size(216, 30)
        Me.lblProduto.Text = "..."
        '
        'lblAntes
        '
        Me.lblAntes.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblAntes.Location = New System.Drawing.Point(4, 130)
        Me.lblAntes.Name = "lblAntes"
        Me.lblAntes.Size = New System.Drawing.Size(64, 18)
        Me.lblAntes.Text = " QT. = "
        Me.lblAntes.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'EcrQt
        '
        Me.EcrQt.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.EcrQt.Location = New System.Drawing.Point(70, 129)
        Me.EcrQt.Name = "EcrQt"
        Me.EcrQt.Size = New System.Drawing.Size(46, 19)
        Me.EcrQt.TabIndex = 2
        Me.EcrQt.Text = ""
        '
        'LblInfoQt
        '
        Me.LblInfoQt.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.LblInfoQt.Location = New System.Drawing.Point(118, 130)
        Me.LblInfoQt.Name = "LblInfoQt"
        Me.LblInfoQt.Size = New System.Drawing.Size(28, 18)
        Me.LblInfoQt.Text = "P.A."
        '
        'EcrPA
        '
        Me.EcrPA.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.EcrPA.Location = New System.Drawing.Point(146, 129)
        Me.EcrPA.Name = "EcrPA"
        Me.EcrPA.Size = New System.Drawing.Size(56, 19)
        Me.EcrPA.TabIndex = 3
        Me.EcrPA.Text = ""
        '
        'pReturn
        '
        Me.pReturn.BackColor = System.Drawing.Color.Green
        Me.pReturn.Location = New System.Drawing.Point(204, 128)
        Me.pReturn.Name = "pReturn"
        Me.pReturn.Size = New System.Drawing.Size(20, 20)
        '
        'btBack
        '
        Me.btBack.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.btBack.Location = New System.Drawing.Point(8, 154)
        Me.btBack.Name = "btBack"
        Me.btBack.Size = New System.Drawing.Size(64, 22)
        Me.btBack.TabIndex = 4
        Me.btBack.Text = "Anular"
        '
        'PanBack
        '
        Me.PanBack.BackColor = System.Drawing.Color.Olive
        Me.PanBack.Location = New System.Drawing.Point(2, 150)
        Me.PanBack.Name = "PanBack"
        Me.PanBack.Size = New System.Drawing.Size(74, 30)
        Me.PanBack.Visible = False
        '
        'EcrBack
        '
        Me.EcrBack.Location = New System.Drawing.Point(46, 154)
        Me.EcrBack.Name = "EcrBack"
        Me.EcrBack.Size = New System.Drawing.Size(18, 21)
        Me.EcrBack.TabIndex = 5
        Me.EcrBack.Text = "TextBox2"
        '
        'btLista
        '
        Me.btLista.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.btLista.Location = New System.Drawing.Point(81, 154)
        Me.btLista.Name = "btLista"
        Me.btLista.Size = New System.Drawing.Size(59, 22)
        Me.btLista.TabIndex = 6
        Me.btLista.Text = "Lista"
        '
        'PanLista
        '
        Me.PanLista.BackColor = System.Drawing.Color.CornflowerBlue
        Me.PanLista.Location = New System.Drawing.Point(78, 150)
        Me.PanLista.Name = "PanLista"
        Me.PanLista.Size = New System.Drawing.Size(65, 30)
        Me.PanLista.Visible = False
        '
        'EcrLista
        '
        Me.EcrLista.Location = New System.Drawing.Point(104, 154)
        Me.EcrLista.Name = "EcrLista"
        Me.EcrLista.Size = New System.Drawing.Size(14, 21)
        Me.EcrLista.TabIndex = 7
        Me.EcrLista.Text = "TextBox2"
        '
        'btEnd
        '
        Me.btEnd.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.btEnd.Location = New System.Drawing.Point(151, 154)
        Me.btEnd.Name = "btEnd"
        Me.btEnd.Size = New System.Drawing.Size(68, 22)
        Me.btEnd.TabIndex = 8
        Me.btEnd.Text = "Concluir"
        '
        'PanEnd
        '
        Me.PanEnd.BackColor = System.Drawing.Color.Green
        Me.PanEnd.Location = New System.Drawing.Point(145, 150)
        Me.PanEnd.Name = "PanEnd"
        Me.PanEnd.Size = New System.Drawing.Size(78, 30)
        Me.PanEnd.Visible = False
        '
        'EcrEnd
        '
        Me.EcrEnd.Location = New System.Drawing.Point(179, 155)
        Me.EcrEnd.Name = "EcrEnd"
        Me.EcrEnd.Size = New System.Drawing.Size(14, 21)
        Me.EcrEnd.TabIndex = 9
        Me.EcrEnd.Text = "TextBox2"
        '
        'Painel03
        '
        Me.Painel03.Controls.Add(Me.lblCargaFinal)
        Me.Painel03.Controls.Add(Me.Panel2)
        Me.Painel03.Controls.Add(Me.Tab01)
        Me.Painel03.Controls.Add(Me.btReturn)
        Me.Painel03.Controls.Add(Me.PanReturn)
        Me.Painel03.Controls.Add(Me.EcrReturn)
        Me.Painel03.Controls.Add(Me.btGravar)
        Me.Painel03.Controls.Add(Me.PanGravar)
        Me.Painel03.Controls.Add(Me.EcrGravar)
        Me.Painel03.Location = New System.Drawing.Point(4, 4)
        Me.Painel03.Name = "Painel03"
        Me.Painel03.Size = New System.Drawing.Size(232, 258)
        Me.Painel03.Visible = False
        '
        'lblCargaFinal
        '
        Me.lblCargaFinal.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblCargaFinal.Location = New System.Drawing.Point(8, 2)
        Me.lblCargaFinal.Name = "lblCargaFinal"
        Me.lblCargaFinal.Size = New System.Drawing.Size(216, 18)
        Me.lblCargaFinal.Text = "..."
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.Black
        Me.Panel2.Location = New System.Drawing.Point(8, 21)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(216, 2)
        '
        'Tab01
        '
        Me.Tab01.Controls.Add(Me.Pag01)
        Me.Tab01.Controls.Add(Me.Pag02)
        Me.Tab01.Controls.Add(Me.Pag03)
        Me.Tab01.ItemSize = New System.Drawing.Size(72, 18)
        Me.Tab01.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
        Me.Tab01.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Tab01.Location = New System.Drawing.Point(0, 25)
        Me.Tab01.Name = "Tab01"
        Me.Tab01.Size = New System.Drawing.Size(232, 145)
        Me.Tab01.TabIndex = 0
        Me.Tab01.SelectedIndex = 0
        '
        'Pag01
        '
        Me.Pag01.Controls.Add(Me.Label8)
        Me.Pag01.Controls.Add(Me.EcrVol)
        Me.Pag01.Controls.Add(Me.chkBloq)
        Me.Pag01.Controls.Add(Me.PanData)
        Me.Pag01.Controls.Add(Me.Panel3)
        Me.Pag01.Controls.Add(Me.ChkDoc)
        Me.Pag01.Controls.Add(Me.chkGuia)
        Me.Pag01.Controls.Add(Me.chkEtiq)
        Me.Pag01.Location = New System.Drawing.Point(0, 0)
        Me.Pag01.Name = "Pag01"
        Me.Pag01.Size = New System.Drawing.Size(224, 119)
        Me.Pag01.Text = "Geral"
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label8.Location = New System.Drawing.Point(2, 5)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(60, 18)
        Me.Label8.Text = "Volumes"
        '
        'EcrVol
        '
        Me.EcrVol.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.EcrVol.Location = New System.Drawing.Point(62, 3)
        Me.EcrVol.Name = "EcrVol"
        Me.EcrVol.Size = New System.Drawing.Size(30, 19)
        Me.EcrVol.TabIndex = 0
        Me.EcrVol.Text = ""
        '
        'chkBloq
        '
        Me.chkBloq.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkBloq.Location = New System.Drawing.Point(98, 3)
        Me.chkBloq.Name = "chkBloq"
        Me.chkBloq.Size = New System.Drawing.Size(124, 18)
        Me.chkBloq.TabIndex = 1
        Me.chkBloq.Text = "Fixar Data/Hora"
        '
        'PanData
        '
        Me.PanData.Controls.Add(Me.Label4)
        Me.PanData.Controls.Add(Me.EcrMes)
        Me.PanData.Controls.Add(Me.Label5)
        Me.PanData.Controls.Add(Me.EcrDia)
        Me.PanData.Controls.Add(Me.Label6)
        Me.PanData.Controls.Add(Me.EcrAno)
        Me.PanData.Controls.Add(Me.Label7)
        Me.PanData.Controls.Add(Me.EcrHora)
        Me.PanData.Controls.Add(Me.Label9)
        Me.PanData.Controls.Add(Me.EcrMin)
        Me.PanData.Location = New System.Drawing.Point(0, 25)
        Me.PanData.Name = "PanData"
        Me.PanData.Size = New System.Drawing.Size(224, 22)
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label4.Location = New System.Drawing.Point(2, 3)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(30, 18)
        Me.Label4.Text = "Data"
        '
        'EcrMes
        '
        Me.EcrMes.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.EcrMes.Location = New System.Drawing.Point(32, 1)
        Me.EcrMes.Name = "EcrMes"
        Me.EcrMes.Size = New System.Drawing.Size(22, 19)
        Me.EcrMes.TabIndex = 0
        Me.EcrMes.Text = ""
        Me.EcrMes.MaxLength = 2
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label5.Location = New System.Drawing.Point(55, 3)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(8, 18)
        Me.Label5.Text = "/"
        '
        'EcrDia
        '
        Me.EcrDia.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.EcrDia.Location = New System.Drawing.Point(63, 1)
        Me.EcrDia.Name = "EcrDia"
        Me.EcrDia.Size = New System.Drawing.Size(22, 19)
        Me.EcrDia.TabIndex = 1
        Me.EcrDia.Text = ""
        Me.EcrDia.MaxLength = 2
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label6.Location = New System.Drawing.Point(86, 3)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(8, 18)
        Me.Label6.Text = "/"
        '
        'EcrAno
        '
        Me.EcrAno.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.EcrAno.Location = New System.Drawing.Point(94, 1)
        Me.EcrAno.Name = "EcrAno"
        Me.EcrAno.Size = New System.Drawing.Size(36, 19)
        Me.EcrAno.TabIndex = 2
        Me.EcrAno.Text = ""
        Me.EcrAno.MaxLength = 4
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label7.Location = New System.Drawing.Point(134, 3)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(30, 18)
        Me.Label7.Text = "Hora"
        '
        'EcrHora
        '
        Me.EcrHora.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.EcrHora.Location = New System.Drawing.Point(164, 1)
        Me.EcrHora.Name = "EcrHora"
        Me.EcrHora.Size = New System.Drawing.Size(22, 19)
        Me.EcrHora.TabIndex = 3
        Me.EcrHora.Text = ""
        Me.EcrHora.MaxLength = 2
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label9.Location = New System.Drawing.Point(187, 3)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(8, 18)
        Me.Label9.Text = ":"
        '
        'EcrMin
        '
        Me.EcrMin.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.EcrMin.Location = New System.Drawing.Point(195, 1)
        Me.EcrMin.Name = "EcrMin"
        Me.EcrMin.Size = New System.Drawing.Size(22, 19)
        Me.EcrMin.TabIndex = 4
        Me.EcrMin.Text = ""
        Me.EcrMin.MaxLength = 2
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.Label10)
        Me.Panel3.Controls.Add(Me.EcrExp)
        Me.Panel3.Controls.Add(Me.EcrTxtExp)
        Me.Panel3.Controls.Add(Me.ListExp)
        Me.Panel3.Controls.Add(Me.Label11)
        Me.Panel3.Controls.Add(Me.EcrExterna)
        Me.Panel3.Location = New System.Drawing.Point(0, 49)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(224, 44)
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label10.Location = New System.Drawing.Point(2, 3)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(60, 18)
        Me.Label10.Text = "Expedição"
        '
        'EcrExp
        '
        Me.EcrExp.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.EcrExp.Location = New System.Drawing.Point(62, 1)
        Me.EcrExp.Name = "EcrExp"
        Me.EcrExp.Size = New System.Drawing.Size(24, 19)
        Me.EcrExp.TabIndex = 0
        Me.EcrExp.Text = ""
        Me.EcrExp.MaxLength = 2
        '
        'EcrTxtExp
        '
        Me.EcrTxtExp.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.EcrTxtExp.Location = New System.Drawing.Point(88, 1)
        Me.EcrTxtExp.Name = "EcrTxtExp"
        Me.EcrTxtExp.Size = New System.Drawing.Size(134, 19)
        Me.EcrTxtExp.TabIndex = 1
        Me.EcrTxtExp.Text = ""
        '
        'ListExp
        '
        Me.ListExp.Location = New System.Drawing.Point(88, 22)
        Me.ListExp.Name = "ListExp"
        Me.ListExp.Size = New System.Drawing.Size(134, 2)
        Me.ListExp.TabIndex = 4
        Me.ListExp.Visible = False
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label11.Location = New System.Drawing.Point(2, 25)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(60, 18)
        Me.Label11.Text = "Ref. Ext."
        '
        'EcrExterna
        '
        Me.EcrExterna.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.EcrExterna.Location = New System.Drawing.Point(62, 23)
        Me.EcrExterna.Name = "EcrExterna"
        Me.EcrExterna.Size = New System.Drawing.Size(160, 19)
        Me.EcrExterna.TabIndex = 2
        Me.EcrExterna.Text = ""
        '
        'ChkDoc
        '
        Me.ChkDoc.Checked = True
        Me.ChkDoc.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkDoc.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.ChkDoc.Location = New System.Drawing.Point(2, 97)
        Me.ChkDoc.Name = "ChkDoc"
        Me.ChkDoc.Size = New System.Drawing.Size(86, 18)
        Me.ChkDoc.TabIndex = 3
        Me.ChkDoc.Text = "Documento"
        '
        'chkGuia
        '
        Me.chkGuia.Checked = True
        Me.chkGuia.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkGuia.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkGuia.Location = New System.Drawing.Point(90, 97)
        Me.chkGuia.Name = "chkGuia"
        Me.chkGuia.Size = New System.Drawing.Size(54, 18)
        Me.chkGuia.TabIndex = 4
        Me.chkGuia.Text = "Guia"
        '
        'chkEtiq
        '
        Me.chkEtiq.Checked = True
        Me.chkEtiq.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkEtiq.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkEtiq.Location = New System.Drawing.Point(146, 97)
        Me.chkEtiq.Name = "chkEtiq"
        Me.chkEtiq.Size = New System.Drawing.Size(76, 18)
        Me.chkEtiq.TabIndex = 5
        Me.chkEtiq.Text = "Etiquetas"
        '
        'Pag02
        '
        Me.Pag02.Controls.Add(Me.Panel4)
        Me.Pag02.Location = New System.Drawing.Point(0, 0)
        Me.Pag02.Name = "Pag02"
        Me.Pag02.Size = New System.Drawing.Size(224, 119)
        Me.Pag02.Text = "Notas"
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.Label12)
        Me.Panel4.Controls.Add(Me.EcrDescarga)
        Me.Panel4.Controls.Add(Me.Label13)
        Me.Panel4.Controls.Add(Me.EcrObs1)
        Me.Panel4.Controls.Add(Me.Label14)
        Me.Panel4.Controls.Add(Me.EcrObs2)
        Me.Panel4.Controls.Add(Me.Label15)
        Me.Panel4.Controls.Add(Me.EcrObs3)
        Me.Panel4.Location = New System.Drawing.Point(0, 3)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(224, 92)
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label12.Location = New System.Drawing.Point(2, 3)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(60, 18)
        Me.Label12.Text = "Descarga"
        '
        'EcrDescarga
        '
        Me.EcrDescarga.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.EcrDescarga.Location = New System.Drawing.Point(62, 1)
        Me.EcrDescarga.Name = "EcrDescarga"
        Me.EcrDescarga.Size = New System.Drawing.Size(160, 19)
        Me.EcrDescarga.TabIndex = 0
        Me.EcrDescarga.Text = ""
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label13.Location = New System.Drawing.Point(2, 26)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(60, 18)
        Me.Label13.Text = "Obs. 1"
        '
        'EcrObs1
        '
        Me.EcrObs1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.EcrObs1.Location = New System.Drawing.Point(62, 24)
        Me.EcrObs1.Name = "EcrObs1"
        Me.EcrObs1.Size = New System.Drawing.Size(160, 19)
        Me.EcrObs1.TabIndex = 1
        Me.EcrObs1.Text = ""
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label14.Location = New System.Drawing.Point(2, 49)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(60, 18)
        Me.Label14.Text = "Obs. 2"
        '
        'EcrObs2
        '
        Me.EcrObs2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.EcrObs2.Location = New System.Drawing.Point(62, 47)
        Me.EcrObs2.Name = "EcrObs2"
        Me.EcrObs2.Size = New System.Drawing.Size(160, 19)
        Me.EcrObs2.TabIndex = 2
        Me.EcrObs2.Text = ""
        '
        'Label15
        '
        Me.Label15.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label15.Location = New System.Drawing.Point(2, 72)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(60, 18)
        Me.Label15.Text = "Obs. 3"
        '
        'EcrObs3
        '
        Me.EcrObs3.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.EcrObs3.Location = New System.Drawing.Point(62, 70)
        Me.EcrObs3.Name = "EcrObs3"
        Me.EcrObs3.Size = New System.Drawing.Size(160, 19)
        Me.EcrObs3.TabIndex = 3
        Me.EcrObs3.Text = ""
        '
        'Pag03
        '
        Me.Pag03.Controls.Add(Me.ChkImprimir)
        Me.Pag03.Location = New System.Drawing.Point(0, 0)
        Me.Pag03.Name = "Pag03"
        Me.Pag03.Size = New System.Drawing.Size(224, 119)
        Me.Pag03.Text = "Pedido"
        '
        'ChkImprimir
        '
        Me.ChkImprimir.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.ChkImprimir.Location = New System.Drawing.Point(8, 10)
        Me.ChkImprimir.Name = "ChkImprimir"
        Me.ChkImprimir.Size = New System.Drawing.Size(200, 18)
        Me.ChkImprimir.TabIndex = 0
        Me.ChkImprimir.Text = "Imprimir"
        '
        'btReturn
        '
        Me.btReturn.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.btReturn.Location = New System.Drawing.Point(8, 176)
        Me.btReturn.Name = "btReturn"
        Me.btReturn.Size = New System.Drawing.Size(90, 22)
        Me.btReturn.TabIndex = 1
        Me.btReturn.Text = "Carga"
        '
        'PanReturn
        '
        Me.PanReturn.BackColor = System.Drawing.Color.Olive
        Me.PanReturn.Location = New System.Drawing.Point(2, 172)
        Me.PanReturn.Name = "PanReturn"
        Me.PanReturn.Size = New System.Drawing.Size(102, 30)
        Me.PanReturn.Visible = False
        '
        'EcrReturn
        '
        Me.EcrReturn.Location = New System.Drawing.Point(36, 176)
        Me.EcrReturn.Name = "EcrReturn"
        Me.EcrReturn.Size = New System.Drawing.Size(12, 21)
        Me.EcrReturn.TabIndex = 2
        Me.EcrReturn.Text = "TextBox2"
        '
        'btGravar
        '
        Me.btGravar.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.btGravar.Location = New System.Drawing.Point(128, 176)
        Me.btGravar.Name = "btGravar"
        Me.btGravar.Size = New System.Drawing.Size(90, 22)
        Me.btGravar.TabIndex = 3
        Me.btGravar.Text = "Gravar"
        '
        'PanGravar
        '
        Me.PanGravar.BackColor = System.Drawing.Color.Green
        Me.PanGravar.Location = New System.Drawing.Point(122, 172)
        Me.PanGravar.Name = "PanGravar"
        Me.PanGravar.Size = New System.Drawing.Size(100, 30)
        Me.PanGravar.Visible = False
        '
        'EcrGravar
        '
        Me.EcrGravar.Location = New System.Drawing.Point(170, 176)
        Me.EcrGravar.Name = "EcrGravar"
        Me.EcrGravar.Size = New System.Drawing.Size(22, 21)
        Me.EcrGravar.TabIndex = 4
        Me.EcrGravar.Text = "TextBox2"
        '
        'Painel04
        '
        Me.Painel04.Controls.Add(Me.lblLista)
        Me.Painel04.Controls.Add(Me.GridCarga)
        Me.Painel04.Controls.Add(Me.btDel)
        Me.Painel04.Controls.Add(Me.btClose)
        Me.Painel04.Location = New System.Drawing.Point(4, 4)
        Me.Painel04.Name = "Painel04"
        Me.Painel04.Size = New System.Drawing.Size(232, 258)
        Me.Painel04.Visible = False
        '
        'lblLista
        '
        Me.lblLista.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblLista.Location = New System.Drawing.Point(8, 4)
        Me.lblLista.Name = "lblLista"
        Me.lblLista.Size = New System.Drawing.Size(216, 20)
        Me.lblLista.Text = "..."
        '
        'GridCarga
        '
        Me.GridCarga.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.GridCarga.Location = New System.Drawing.Point(8, 24)
        Me.GridCarga.Name = "GridCarga"
        Me.GridCarga.Size = New System.Drawing.Size(216, 124)
        Me.GridCarga.TabIndex = 0
        Me.GridCarga.CaptionVisible = False
        Me.GridCarga.ReadOnly = True
        Me.GridCarga.TableStyles.Add(Me.dados)
        '
        'dados
        '
        Me.dados.GridColumnStyles.Add(Me.DataGridTextBoxColumn1)
        Me.dados.GridColumnStyles.Add(Me.DataGridTextBoxColumn4)
        Me.dados.GridColumnStyles.Add(Me.DataGridTextBoxColumn3)
        Me.dados.GridColumnStyles.Add(Me.DataGridTextBoxColumn2)
        Me.dados.MappingName = "LISTA"
        '
        'DataGridTextBoxColumn1
        '
        Me.DataGridTextBoxColumn1.HeaderText = "QT"
        Me.DataGridTextBoxColumn1.MappingName = "C1"
        Me.DataGridTextBoxColumn1.Width = 45
        '
        'DataGridTextBoxColumn2
        '
        Me.DataGridTextBoxColumn2.HeaderText = "Designação"
        Me.DataGridTextBoxColumn2.MappingName = "C2"
        Me.DataGridTextBoxColumn2.Width = 250
        '
        'DataGridTextBoxColumn3
        '
        Me.DataGridTextBoxColumn3.HeaderText = "Ref."
        Me.DataGridTextBoxColumn3.MappingName = "C3"
        Me.DataGridTextBoxColumn3.Width = 70
        '
        'DataGridTextBoxColumn4
        '
        Me.DataGridTextBoxColumn4.HeaderText = "Pedido"
        Me.DataGridTextBoxColumn4.MappingName = "C4"
        Me.DataGridTextBoxColumn4.Width = 50
        '
        'btDel
        '
        Me.btDel.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.btDel.Location = New System.Drawing.Point(8, 154)
        Me.btDel.Name = "btDel"
        Me.btDel.Size = New System.Drawing.Size(100, 22)
        Me.btDel.TabIndex = 1
        Me.btDel.Text = "Eliminar"
        '
        'btClose
        '
        Me.btClose.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.btClose.Location = New System.Drawing.Point(124, 154)
        Me.btClose.Name = "btClose"
        Me.btClose.Size = New System.Drawing.Size(100, 22)
        Me.btClose.TabIndex = 2
        Me.btClose.Text = "Fechar"
        '
        'PanColorON
        '
        Me.PanColorON.BackColor = System.Drawing.Color.White
        Me.PanColorON.Location = New System.Drawing.Point(0, 0)
        Me.PanColorON.Name = "PanColorON"
        Me.PanColorON.Size = New System.Drawing.Size(10, 10)
        Me.PanColorON.Visible = False
        '
        'PanColorOFF
        '
        Me.PanColorOFF.BackColor = System.Drawing.Color.Gainsboro
        Me.PanColorOFF.Location = New System.Drawing.Point(10, 0)
        Me.PanColorOFF.Name = "PanColorOFF"
        Me.PanColorOFF.Size = New System.Drawing.Size(10, 10)
        Me.PanColorOFF.Visible = False
        '
        'frmGuia
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.ClientSize = New System.Drawing.Size(240, 268)
        Me.ControlBox = False
        Me.Controls.Add(Me.Painel01)
        Me.Controls.Add(Me.Painel02)
        Me.Controls.Add(Me.Painel03)
        Me.Controls.Add(Me.Painel04)
        Me.Controls.Add(Me.PanColorON)
        Me.Controls.Add(Me.PanColorOFF)
        Me.Menu = Me.MainMenu1
        Me.MinimizeBox = False
        Me.Name = "frmGuia"
        Me.Text = "Guia"
        Me.Painel01.ResumeLayout(False)
        Me.PanCli.ResumeLayout(False)
        Me.Painel02.ResumeLayout(False)
        Me.Painel03.ResumeLayout(False)
        Me.Tab01.ResumeLayout(False)
        Me.Pag01.ResumeLayout(False)
        Me.PanData.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Pag02.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.Pag03.ResumeLayout(False)
        Me.Painel04.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
