<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFactura
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents InputPanel1 As Microsoft.WindowsCE.Forms.InputPanel

    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents Painel01 As System.Windows.Forms.Panel
    Friend WithEvents Painel02 As System.Windows.Forms.Panel
    Friend WithEvents lblEntidade As System.Windows.Forms.Label
    Friend WithEvents btCliente As System.Windows.Forms.Button
    Friend WithEvents lblNome As System.Windows.Forms.Label
    Friend WithEvents lblMora As System.Windows.Forms.Label
    Friend WithEvents lblLoca As System.Windows.Forms.Label
    Friend WithEvents lblCPostal As System.Windows.Forms.Label
    Friend WithEvents EcrOk As System.Windows.Forms.TextBox
    Friend WithEvents PanelOK As System.Windows.Forms.Panel
    Friend WithEvents btOK As System.Windows.Forms.Button
    Friend WithEvents EcrEntidade As System.Windows.Forms.TextBox
    Friend WithEvents btcancel As System.Windows.Forms.Button
    Friend WithEvents PanelCancel As System.Windows.Forms.Panel
    Friend WithEvents EcrCancel As System.Windows.Forms.TextBox
    Friend WithEvents btBack As System.Windows.Forms.Button
    Friend WithEvents PanBack As System.Windows.Forms.Panel
    Friend WithEvents EcrBack As System.Windows.Forms.TextBox
    Friend WithEvents lblCarga As System.Windows.Forms.Label
    Friend WithEvents btProduto As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents EcrProduto As System.Windows.Forms.TextBox
    Friend WithEvents btEnd As System.Windows.Forms.Button
    Friend WithEvents PanEnd As System.Windows.Forms.Panel
    Friend WithEvents EcrEnd As System.Windows.Forms.TextBox
    Friend WithEvents Painel03 As System.Windows.Forms.Panel
    Friend WithEvents lblBarra As System.Windows.Forms.Label
    Friend WithEvents lblProduto As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblLastQt As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents EcrArm As System.Windows.Forms.TextBox
    Friend WithEvents btGravar As System.Windows.Forms.Button
    Friend WithEvents PanGravar As System.Windows.Forms.Panel
    Friend WithEvents EcrGravar As System.Windows.Forms.TextBox
    Friend WithEvents btReturn As System.Windows.Forms.Button
    Friend WithEvents PanReturn As System.Windows.Forms.Panel
    Friend WithEvents EcrReturn As System.Windows.Forms.TextBox
    Friend WithEvents lblCargaFinal As System.Windows.Forms.Label
    Friend WithEvents LblInfoQt As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents EcrVol As System.Windows.Forms.TextBox
    Friend WithEvents ListExp As System.Windows.Forms.ListBox
    Friend WithEvents EcrExp As System.Windows.Forms.TextBox
    Friend WithEvents EcrTxtExp As System.Windows.Forms.TextBox
    Friend WithEvents chkGuia As System.Windows.Forms.CheckBox
    Friend WithEvents chkEtiq As System.Windows.Forms.CheckBox
    Friend WithEvents ChkDoc As System.Windows.Forms.CheckBox
    Friend WithEvents lblDoc As System.Windows.Forms.Label
    Friend WithEvents lblAntes As System.Windows.Forms.Label
    Friend WithEvents Painel04 As System.Windows.Forms.Panel
    Friend WithEvents lblLista As System.Windows.Forms.Label
    Friend WithEvents btLista As System.Windows.Forms.Button
    Friend WithEvents PanLista As System.Windows.Forms.Panel
    Friend WithEvents EcrLista As System.Windows.Forms.TextBox
    Friend WithEvents btClose As System.Windows.Forms.Button
    Friend WithEvents PanData As System.Windows.Forms.Panel
    Friend WithEvents chkBloq As System.Windows.Forms.CheckBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Btn_Enc As System.Windows.Forms.Button
    Friend WithEvents ecrDt As System.Windows.Forms.DateTimePicker
    Friend WithEvents EcrHr As System.Windows.Forms.DateTimePicker
    Friend WithEvents Painel05 As System.Windows.Forms.Panel
    Friend WithEvents lbl_Info As System.Windows.Forms.Label
    Friend WithEvents ListTextos As Renvaren.Controls.SmartGrid.SmartGrid
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents btn_Exit_texto As System.Windows.Forms.Button
    Friend WithEvents btn_Sel As System.Windows.Forms.Button
    Friend WithEvents btn_Down As System.Windows.Forms.Button
    Friend WithEvents btn_Up As System.Windows.Forms.Button
    Friend WithEvents Conferir As Renvaren.Controls.AdvancedList.AdvancedList
    Friend WithEvents btn_SelRef As System.Windows.Forms.Button
    Friend WithEvents chkTudo As System.Windows.Forms.CheckBox
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim Column1 As Renvaren.Controls.SmartGrid.Column = New Renvaren.Controls.SmartGrid.Column
        Dim Column2 As Renvaren.Controls.SmartGrid.Column = New Renvaren.Controls.SmartGrid.Column
        Dim Style3 As Renvaren.Controls.SmartGrid.Style = New Renvaren.Controls.SmartGrid.Style
        Dim Style4 As Renvaren.Controls.SmartGrid.Style = New Renvaren.Controls.SmartGrid.Style
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFactura))
        Dim RowTemplate1 As Renvaren.Controls.AdvancedList.RowTemplate = New Renvaren.Controls.AdvancedList.RowTemplate
        Dim TextCell1 As Renvaren.Controls.AdvancedList.TextCell = New Renvaren.Controls.AdvancedList.TextCell
        Dim RowTemplate2 As Renvaren.Controls.AdvancedList.RowTemplate = New Renvaren.Controls.AdvancedList.RowTemplate
        Dim TextCell2 As Renvaren.Controls.AdvancedList.TextCell = New Renvaren.Controls.AdvancedList.TextCell
        Dim TextCell3 As Renvaren.Controls.AdvancedList.TextCell = New Renvaren.Controls.AdvancedList.TextCell
        Dim TextCell4 As Renvaren.Controls.AdvancedList.TextCell = New Renvaren.Controls.AdvancedList.TextCell
        Dim TextCell5 As Renvaren.Controls.AdvancedList.TextCell = New Renvaren.Controls.AdvancedList.TextCell
        Dim RowTemplate3 As Renvaren.Controls.AdvancedList.RowTemplate = New Renvaren.Controls.AdvancedList.RowTemplate
        Dim TextCell6 As Renvaren.Controls.AdvancedList.TextCell = New Renvaren.Controls.AdvancedList.TextCell
        Dim TextCell7 As Renvaren.Controls.AdvancedList.TextCell = New Renvaren.Controls.AdvancedList.TextCell
        Dim TextCell8 As Renvaren.Controls.AdvancedList.TextCell = New Renvaren.Controls.AdvancedList.TextCell
        Dim TextCell9 As Renvaren.Controls.AdvancedList.TextCell = New Renvaren.Controls.AdvancedList.TextCell
        Me.InputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.Painel01 = New System.Windows.Forms.Panel
        Me.EcrEntidade = New System.Windows.Forms.TextBox
        Me.lblDoc = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.lblCPostal = New System.Windows.Forms.Label
        Me.lblLoca = New System.Windows.Forms.Label
        Me.lblMora = New System.Windows.Forms.Label
        Me.btCliente = New System.Windows.Forms.Button
        Me.lblEntidade = New System.Windows.Forms.Label
        Me.btcancel = New System.Windows.Forms.Button
        Me.PanelCancel = New System.Windows.Forms.Panel
        Me.EcrCancel = New System.Windows.Forms.TextBox
        Me.btOK = New System.Windows.Forms.Button
        Me.PanelOK = New System.Windows.Forms.Panel
        Me.EcrOk = New System.Windows.Forms.TextBox
        Me.lblNome = New System.Windows.Forms.Label
        Me.EcrArm = New System.Windows.Forms.TextBox
        Me.Painel02 = New System.Windows.Forms.Panel
        Me.Btn_Enc = New System.Windows.Forms.Button
        Me.btLista = New System.Windows.Forms.Button
        Me.PanLista = New System.Windows.Forms.Panel
        Me.EcrLista = New System.Windows.Forms.TextBox
        Me.LblInfoQt = New System.Windows.Forms.Label
        Me.lblLastQt = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.lblProduto = New System.Windows.Forms.Label
        Me.lblAntes = New System.Windows.Forms.Label
        Me.lblBarra = New System.Windows.Forms.Label
        Me.btProduto = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.EcrProduto = New System.Windows.Forms.TextBox
        Me.lblCarga = New System.Windows.Forms.Label
        Me.btBack = New System.Windows.Forms.Button
        Me.PanBack = New System.Windows.Forms.Panel
        Me.EcrBack = New System.Windows.Forms.TextBox
        Me.btEnd = New System.Windows.Forms.Button
        Me.PanEnd = New System.Windows.Forms.Panel
        Me.EcrEnd = New System.Windows.Forms.TextBox
        Me.Painel03 = New System.Windows.Forms.Panel
        Me.Button1 = New System.Windows.Forms.Button
        Me.chkBloq = New System.Windows.Forms.CheckBox
        Me.PanData = New System.Windows.Forms.Panel
        Me.EcrHr = New System.Windows.Forms.DateTimePicker
        Me.Label3 = New System.Windows.Forms.Label
        Me.ecrDt = New System.Windows.Forms.DateTimePicker
        Me.Label5 = New System.Windows.Forms.Label
        Me.chkGuia = New System.Windows.Forms.CheckBox
        Me.chkEtiq = New System.Windows.Forms.CheckBox
        Me.ChkDoc = New System.Windows.Forms.CheckBox
        Me.EcrTxtExp = New System.Windows.Forms.TextBox
        Me.EcrExp = New System.Windows.Forms.TextBox
        Me.ListExp = New System.Windows.Forms.ListBox
        Me.EcrVol = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.lblCargaFinal = New System.Windows.Forms.Label
        Me.btReturn = New System.Windows.Forms.Button
        Me.PanReturn = New System.Windows.Forms.Panel
        Me.EcrReturn = New System.Windows.Forms.TextBox
        Me.btGravar = New System.Windows.Forms.Button
        Me.PanGravar = New System.Windows.Forms.Panel
        Me.EcrGravar = New System.Windows.Forms.TextBox
        Me.Painel04 = New System.Windows.Forms.Panel
        Me.chkTudo = New System.Windows.Forms.CheckBox
        Me.lblLista = New System.Windows.Forms.Label
        Me.btClose = New System.Windows.Forms.Button
        Me.Painel05 = New System.Windows.Forms.Panel
        Me.btn_Sel = New System.Windows.Forms.Button
        Me.btn_Down = New System.Windows.Forms.Button
        Me.btn_Up = New System.Windows.Forms.Button
        Me.btn_Exit_texto = New System.Windows.Forms.Button
        Me.ListTextos = New Renvaren.Controls.SmartGrid.SmartGrid
        Me.lbl_Info = New System.Windows.Forms.Label
        Me.Conferir = New Renvaren.Controls.AdvancedList.AdvancedList
        Me.btn_SelRef = New System.Windows.Forms.Button
        Me.Painel01.SuspendLayout()
        Me.Painel02.SuspendLayout()
        Me.Painel03.SuspendLayout()
        Me.PanData.SuspendLayout()
        Me.Painel04.SuspendLayout()
        Me.Painel05.SuspendLayout()
        Me.SuspendLayout()
        '
        'InputPanel1
        '
        '
        'Painel01
        '
        Me.Painel01.Controls.Add(Me.EcrEntidade)
        Me.Painel01.Controls.Add(Me.lblDoc)
        Me.Painel01.Controls.Add(Me.Label2)
        Me.Painel01.Controls.Add(Me.lblCPostal)
        Me.Painel01.Controls.Add(Me.lblLoca)
        Me.Painel01.Controls.Add(Me.lblMora)
        Me.Painel01.Controls.Add(Me.btCliente)
        Me.Painel01.Controls.Add(Me.lblEntidade)
        Me.Painel01.Controls.Add(Me.btcancel)
        Me.Painel01.Controls.Add(Me.PanelCancel)
        Me.Painel01.Controls.Add(Me.EcrCancel)
        Me.Painel01.Controls.Add(Me.btOK)
        Me.Painel01.Controls.Add(Me.PanelOK)
        Me.Painel01.Controls.Add(Me.EcrOk)
        Me.Painel01.Controls.Add(Me.lblNome)
        Me.Painel01.Controls.Add(Me.EcrArm)
        Me.Painel01.Location = New System.Drawing.Point(4, 6)
        Me.Painel01.Name = "Painel01"
        Me.Painel01.Size = New System.Drawing.Size(232, 194)
        '
        'EcrEntidade
        '
        Me.EcrEntidade.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.EcrEntidade.Location = New System.Drawing.Point(62, 25)
        Me.EcrEntidade.Name = "EcrEntidade"
        Me.EcrEntidade.Size = New System.Drawing.Size(120, 19)
        Me.EcrEntidade.TabIndex = 15
        '
        'lblDoc
        '
        Me.lblDoc.Location = New System.Drawing.Point(6, 125)
        Me.lblDoc.Name = "lblDoc"
        Me.lblDoc.Size = New System.Drawing.Size(216, 21)
        Me.lblDoc.Text = "..."
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label2.Location = New System.Drawing.Point(5, 6)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(54, 18)
        Me.Label2.Text = "Armazem"
        '
        'lblCPostal
        '
        Me.lblCPostal.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular)
        Me.lblCPostal.Location = New System.Drawing.Point(6, 108)
        Me.lblCPostal.Name = "lblCPostal"
        Me.lblCPostal.Size = New System.Drawing.Size(216, 14)
        Me.lblCPostal.Text = "..."
        '
        'lblLoca
        '
        Me.lblLoca.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular)
        Me.lblLoca.Location = New System.Drawing.Point(6, 94)
        Me.lblLoca.Name = "lblLoca"
        Me.lblLoca.Size = New System.Drawing.Size(216, 14)
        Me.lblLoca.Text = "..."
        '
        'lblMora
        '
        Me.lblMora.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular)
        Me.lblMora.Location = New System.Drawing.Point(6, 80)
        Me.lblMora.Name = "lblMora"
        Me.lblMora.Size = New System.Drawing.Size(216, 14)
        Me.lblMora.Text = "dddd"
        '
        'btCliente
        '
        Me.btCliente.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.btCliente.Location = New System.Drawing.Point(183, 25)
        Me.btCliente.Name = "btCliente"
        Me.btCliente.Size = New System.Drawing.Size(38, 19)
        Me.btCliente.TabIndex = 13
        Me.btCliente.Text = "OK"
        '
        'lblEntidade
        '
        Me.lblEntidade.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblEntidade.Location = New System.Drawing.Point(5, 26)
        Me.lblEntidade.Name = "lblEntidade"
        Me.lblEntidade.Size = New System.Drawing.Size(54, 18)
        Me.lblEntidade.Text = "Cliente"
        '
        'btcancel
        '
        Me.btcancel.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.btcancel.Location = New System.Drawing.Point(8, 153)
        Me.btcancel.Name = "btcancel"
        Me.btcancel.Size = New System.Drawing.Size(93, 24)
        Me.btcancel.TabIndex = 3
        Me.btcancel.Text = "Sair"
        '
        'PanelCancel
        '
        Me.PanelCancel.BackColor = System.Drawing.Color.Olive
        Me.PanelCancel.Location = New System.Drawing.Point(5, 150)
        Me.PanelCancel.Name = "PanelCancel"
        Me.PanelCancel.Size = New System.Drawing.Size(100, 30)
        Me.PanelCancel.Visible = False
        '
        'EcrCancel
        '
        Me.EcrCancel.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.EcrCancel.Location = New System.Drawing.Point(35, 156)
        Me.EcrCancel.Name = "EcrCancel"
        Me.EcrCancel.Size = New System.Drawing.Size(20, 18)
        Me.EcrCancel.TabIndex = 5
        Me.EcrCancel.Text = "TextBox2"
        '
        'btOK
        '
        Me.btOK.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.btOK.Location = New System.Drawing.Point(128, 154)
        Me.btOK.Name = "btOK"
        Me.btOK.Size = New System.Drawing.Size(90, 22)
        Me.btOK.TabIndex = 6
        Me.btOK.Text = "Confirmar"
        '
        'PanelOK
        '
        Me.PanelOK.BackColor = System.Drawing.Color.Green
        Me.PanelOK.Location = New System.Drawing.Point(122, 150)
        Me.PanelOK.Name = "PanelOK"
        Me.PanelOK.Size = New System.Drawing.Size(100, 30)
        Me.PanelOK.Visible = False
        '
        'EcrOk
        '
        Me.EcrOk.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.EcrOk.Location = New System.Drawing.Point(166, 154)
        Me.EcrOk.Name = "EcrOk"
        Me.EcrOk.Size = New System.Drawing.Size(26, 18)
        Me.EcrOk.TabIndex = 8
        Me.EcrOk.Text = "TextBox2"
        '
        'lblNome
        '
        Me.lblNome.Location = New System.Drawing.Point(6, 46)
        Me.lblNome.Name = "lblNome"
        Me.lblNome.Size = New System.Drawing.Size(216, 34)
        Me.lblNome.Text = "..."
        '
        'EcrArm
        '
        Me.EcrArm.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.EcrArm.Location = New System.Drawing.Point(62, 4)
        Me.EcrArm.Name = "EcrArm"
        Me.EcrArm.Size = New System.Drawing.Size(74, 19)
        Me.EcrArm.TabIndex = 1
        Me.EcrArm.Text = "01"
        '
        'Painel02
        '
        Me.Painel02.Controls.Add(Me.Btn_Enc)
        Me.Painel02.Controls.Add(Me.btLista)
        Me.Painel02.Controls.Add(Me.PanLista)
        Me.Painel02.Controls.Add(Me.EcrLista)
        Me.Painel02.Controls.Add(Me.LblInfoQt)
        Me.Painel02.Controls.Add(Me.lblLastQt)
        Me.Painel02.Controls.Add(Me.Panel1)
        Me.Painel02.Controls.Add(Me.lblProduto)
        Me.Painel02.Controls.Add(Me.lblAntes)
        Me.Painel02.Controls.Add(Me.lblBarra)
        Me.Painel02.Controls.Add(Me.btProduto)
        Me.Painel02.Controls.Add(Me.Label1)
        Me.Painel02.Controls.Add(Me.EcrProduto)
        Me.Painel02.Controls.Add(Me.lblCarga)
        Me.Painel02.Controls.Add(Me.btBack)
        Me.Painel02.Controls.Add(Me.PanBack)
        Me.Painel02.Controls.Add(Me.EcrBack)
        Me.Painel02.Controls.Add(Me.btEnd)
        Me.Painel02.Controls.Add(Me.PanEnd)
        Me.Painel02.Controls.Add(Me.EcrEnd)
        Me.Painel02.Location = New System.Drawing.Point(25, 34)
        Me.Painel02.Name = "Painel02"
        Me.Painel02.Size = New System.Drawing.Size(232, 194)
        Me.Painel02.Visible = False
        '
        'Btn_Enc
        '
        Me.Btn_Enc.Enabled = False
        Me.Btn_Enc.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Btn_Enc.Location = New System.Drawing.Point(78, 124)
        Me.Btn_Enc.Name = "Btn_Enc"
        Me.Btn_Enc.Size = New System.Drawing.Size(65, 24)
        Me.Btn_Enc.TabIndex = 21
        Me.Btn_Enc.Text = "Carregar"
        '
        'btLista
        '
        Me.btLista.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.btLista.Location = New System.Drawing.Point(81, 154)
        Me.btLista.Name = "btLista"
        Me.btLista.Size = New System.Drawing.Size(59, 22)
        Me.btLista.TabIndex = 1
        Me.btLista.Text = "Conferir"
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
        Me.EcrLista.TabIndex = 3
        Me.EcrLista.Text = "TextBox2"
        '
        'LblInfoQt
        '
        Me.LblInfoQt.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.LblInfoQt.Location = New System.Drawing.Point(151, 129)
        Me.LblInfoQt.Name = "LblInfoQt"
        Me.LblInfoQt.Size = New System.Drawing.Size(74, 17)
        Me.LblInfoQt.Text = "..."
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
        Me.lblAntes.Location = New System.Drawing.Point(11, 129)
        Me.lblAntes.Name = "lblAntes"
        Me.lblAntes.Size = New System.Drawing.Size(68, 17)
        Me.lblAntes.Text = "100.00 +"
        Me.lblAntes.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblBarra
        '
        Me.lblBarra.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblBarra.Location = New System.Drawing.Point(8, 78)
        Me.lblBarra.Name = "lblBarra"
        Me.lblBarra.Size = New System.Drawing.Size(216, 16)
        Me.lblBarra.Text = "..."
        '
        'btProduto
        '
        Me.btProduto.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.btProduto.Location = New System.Drawing.Point(186, 55)
        Me.btProduto.Name = "btProduto"
        Me.btProduto.Size = New System.Drawing.Size(38, 19)
        Me.btProduto.TabIndex = 11
        Me.btProduto.Text = "OK"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label1.Location = New System.Drawing.Point(10, 59)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(54, 14)
        Me.Label1.Text = "Produto"
        '
        'EcrProduto
        '
        Me.EcrProduto.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.EcrProduto.Location = New System.Drawing.Point(66, 55)
        Me.EcrProduto.Name = "EcrProduto"
        Me.EcrProduto.Size = New System.Drawing.Size(118, 19)
        Me.EcrProduto.TabIndex = 13
        '
        'lblCarga
        '
        Me.lblCarga.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblCarga.Location = New System.Drawing.Point(8, 4)
        Me.lblCarga.Name = "lblCarga"
        Me.lblCarga.Size = New System.Drawing.Size(216, 18)
        Me.lblCarga.Text = "..."
        '
        'btBack
        '
        Me.btBack.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.btBack.Location = New System.Drawing.Point(8, 154)
        Me.btBack.Name = "btBack"
        Me.btBack.Size = New System.Drawing.Size(64, 22)
        Me.btBack.TabIndex = 15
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
        Me.EcrBack.TabIndex = 17
        Me.EcrBack.Text = "TextBox2"
        '
        'btEnd
        '
        Me.btEnd.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.btEnd.Location = New System.Drawing.Point(151, 154)
        Me.btEnd.Name = "btEnd"
        Me.btEnd.Size = New System.Drawing.Size(68, 22)
        Me.btEnd.TabIndex = 18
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
        Me.EcrEnd.TabIndex = 20
        Me.EcrEnd.Text = "TextBox2"
        '
        'Painel03
        '
        Me.Painel03.Controls.Add(Me.Button1)
        Me.Painel03.Controls.Add(Me.chkBloq)
        Me.Painel03.Controls.Add(Me.PanData)
        Me.Painel03.Controls.Add(Me.chkGuia)
        Me.Painel03.Controls.Add(Me.chkEtiq)
        Me.Painel03.Controls.Add(Me.ChkDoc)
        Me.Painel03.Controls.Add(Me.EcrTxtExp)
        Me.Painel03.Controls.Add(Me.EcrExp)
        Me.Painel03.Controls.Add(Me.ListExp)
        Me.Painel03.Controls.Add(Me.EcrVol)
        Me.Painel03.Controls.Add(Me.Label10)
        Me.Painel03.Controls.Add(Me.Label9)
        Me.Painel03.Controls.Add(Me.lblCargaFinal)
        Me.Painel03.Controls.Add(Me.btReturn)
        Me.Painel03.Controls.Add(Me.PanReturn)
        Me.Painel03.Controls.Add(Me.EcrReturn)
        Me.Painel03.Controls.Add(Me.btGravar)
        Me.Painel03.Controls.Add(Me.PanGravar)
        Me.Painel03.Controls.Add(Me.EcrGravar)
        Me.Painel03.Location = New System.Drawing.Point(125, 56)
        Me.Painel03.Name = "Painel03"
        Me.Painel03.Size = New System.Drawing.Size(232, 194)
        Me.Painel03.Visible = False
        '
        'Button1
        '
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Button1.Location = New System.Drawing.Point(122, 85)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(106, 19)
        Me.Button1.TabIndex = 18
        Me.Button1.Text = "Textos"
        '
        'chkBloq
        '
        Me.chkBloq.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkBloq.Location = New System.Drawing.Point(5, 31)
        Me.chkBloq.Name = "chkBloq"
        Me.chkBloq.Size = New System.Drawing.Size(214, 21)
        Me.chkBloq.TabIndex = 0
        Me.chkBloq.Text = "Fixar Data /Hora carga"
        '
        'PanData
        '
        Me.PanData.Controls.Add(Me.EcrHr)
        Me.PanData.Controls.Add(Me.Label3)
        Me.PanData.Controls.Add(Me.ecrDt)
        Me.PanData.Controls.Add(Me.Label5)
        Me.PanData.Enabled = False
        Me.PanData.Location = New System.Drawing.Point(8, 58)
        Me.PanData.Name = "PanData"
        Me.PanData.Size = New System.Drawing.Size(212, 23)
        '
        'EcrHr
        '
        Me.EcrHr.CalendarFont = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.EcrHr.CustomFormat = "HH:mm"
        Me.EcrHr.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.EcrHr.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.EcrHr.Location = New System.Drawing.Point(145, 2)
        Me.EcrHr.Name = "EcrHr"
        Me.EcrHr.ShowUpDown = True
        Me.EcrHr.Size = New System.Drawing.Size(67, 20)
        Me.EcrHr.TabIndex = 19
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label3.Location = New System.Drawing.Point(126, 4)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(18, 20)
        Me.Label3.Text = "H:"
        '
        'ecrDt
        '
        Me.ecrDt.CalendarFont = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.ecrDt.CustomFormat = "dd-MM-yyyy"
        Me.ecrDt.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.ecrDt.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.ecrDt.Location = New System.Drawing.Point(28, 2)
        Me.ecrDt.Name = "ecrDt"
        Me.ecrDt.ShowUpDown = True
        Me.ecrDt.Size = New System.Drawing.Size(92, 20)
        Me.ecrDt.TabIndex = 18
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label5.Location = New System.Drawing.Point(0, 4)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(22, 18)
        Me.Label5.Text = "Dt:"
        '
        'chkGuia
        '
        Me.chkGuia.Checked = True
        Me.chkGuia.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkGuia.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkGuia.Location = New System.Drawing.Point(98, 129)
        Me.chkGuia.Name = "chkGuia"
        Me.chkGuia.Size = New System.Drawing.Size(54, 18)
        Me.chkGuia.TabIndex = 2
        Me.chkGuia.Text = "Guia"
        '
        'chkEtiq
        '
        Me.chkEtiq.Checked = True
        Me.chkEtiq.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkEtiq.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkEtiq.Location = New System.Drawing.Point(158, 129)
        Me.chkEtiq.Name = "chkEtiq"
        Me.chkEtiq.Size = New System.Drawing.Size(68, 18)
        Me.chkEtiq.TabIndex = 3
        Me.chkEtiq.Text = "Etiquetas"
        '
        'ChkDoc
        '
        Me.ChkDoc.Checked = True
        Me.ChkDoc.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkDoc.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.ChkDoc.Location = New System.Drawing.Point(10, 129)
        Me.ChkDoc.Name = "ChkDoc"
        Me.ChkDoc.Size = New System.Drawing.Size(86, 18)
        Me.ChkDoc.TabIndex = 4
        Me.ChkDoc.Text = "Documento"
        '
        'EcrTxtExp
        '
        Me.EcrTxtExp.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.EcrTxtExp.Location = New System.Drawing.Point(110, 106)
        Me.EcrTxtExp.Name = "EcrTxtExp"
        Me.EcrTxtExp.Size = New System.Drawing.Size(118, 19)
        Me.EcrTxtExp.TabIndex = 5
        '
        'EcrExp
        '
        Me.EcrExp.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.EcrExp.Location = New System.Drawing.Point(86, 106)
        Me.EcrExp.Name = "EcrExp"
        Me.EcrExp.Size = New System.Drawing.Size(24, 19)
        Me.EcrExp.TabIndex = 6
        '
        'ListExp
        '
        Me.ListExp.Items.Add("VIATURA :")
        Me.ListExp.Location = New System.Drawing.Point(78, 192)
        Me.ListExp.Name = "ListExp"
        Me.ListExp.Size = New System.Drawing.Size(138, 2)
        Me.ListExp.TabIndex = 7
        Me.ListExp.Visible = False
        '
        'EcrVol
        '
        Me.EcrVol.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.EcrVol.Location = New System.Drawing.Point(86, 84)
        Me.EcrVol.Name = "EcrVol"
        Me.EcrVol.Size = New System.Drawing.Size(24, 19)
        Me.EcrVol.TabIndex = 8
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label10.Location = New System.Drawing.Point(10, 107)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(72, 18)
        Me.Label10.Text = "Expedição"
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label9.Location = New System.Drawing.Point(10, 85)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(72, 18)
        Me.Label9.Text = "Nº Volumes"
        '
        'lblCargaFinal
        '
        Me.lblCargaFinal.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblCargaFinal.Location = New System.Drawing.Point(8, 4)
        Me.lblCargaFinal.Name = "lblCargaFinal"
        Me.lblCargaFinal.Size = New System.Drawing.Size(216, 20)
        Me.lblCargaFinal.Text = "..."
        '
        'btReturn
        '
        Me.btReturn.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.btReturn.Location = New System.Drawing.Point(8, 154)
        Me.btReturn.Name = "btReturn"
        Me.btReturn.Size = New System.Drawing.Size(90, 22)
        Me.btReturn.TabIndex = 12
        Me.btReturn.Text = "Carga"
        '
        'PanReturn
        '
        Me.PanReturn.BackColor = System.Drawing.Color.Olive
        Me.PanReturn.Location = New System.Drawing.Point(2, 150)
        Me.PanReturn.Name = "PanReturn"
        Me.PanReturn.Size = New System.Drawing.Size(102, 30)
        Me.PanReturn.Visible = False
        '
        'EcrReturn
        '
        Me.EcrReturn.Location = New System.Drawing.Point(36, 154)
        Me.EcrReturn.Name = "EcrReturn"
        Me.EcrReturn.Size = New System.Drawing.Size(12, 21)
        Me.EcrReturn.TabIndex = 14
        Me.EcrReturn.Text = "TextBox2"
        '
        'btGravar
        '
        Me.btGravar.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.btGravar.Location = New System.Drawing.Point(128, 154)
        Me.btGravar.Name = "btGravar"
        Me.btGravar.Size = New System.Drawing.Size(90, 22)
        Me.btGravar.TabIndex = 15
        Me.btGravar.Text = "Gravar"
        '
        'PanGravar
        '
        Me.PanGravar.BackColor = System.Drawing.Color.Green
        Me.PanGravar.Location = New System.Drawing.Point(122, 150)
        Me.PanGravar.Name = "PanGravar"
        Me.PanGravar.Size = New System.Drawing.Size(100, 30)
        Me.PanGravar.Visible = False
        '
        'EcrGravar
        '
        Me.EcrGravar.Location = New System.Drawing.Point(170, 154)
        Me.EcrGravar.Name = "EcrGravar"
        Me.EcrGravar.Size = New System.Drawing.Size(22, 21)
        Me.EcrGravar.TabIndex = 17
        Me.EcrGravar.Text = "TextBox2"
        '
        'Painel04
        '
        Me.Painel04.Controls.Add(Me.btn_SelRef)
        Me.Painel04.Controls.Add(Me.Conferir)
        Me.Painel04.Controls.Add(Me.chkTudo)
        Me.Painel04.Controls.Add(Me.lblLista)
        Me.Painel04.Controls.Add(Me.btClose)
        Me.Painel04.Location = New System.Drawing.Point(263, 8)
        Me.Painel04.Name = "Painel04"
        Me.Painel04.Size = New System.Drawing.Size(112, 192)
        Me.Painel04.Visible = False
        '
        'chkTudo
        '
        Me.chkTudo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkTudo.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkTudo.Location = New System.Drawing.Point(12, 6)
        Me.chkTudo.Name = "chkTudo"
        Me.chkTudo.Size = New System.Drawing.Size(82, 16)
        Me.chkTudo.TabIndex = 0
        Me.chkTudo.Text = "Ver Tudo"
        '
        'lblLista
        '
        Me.lblLista.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblLista.Location = New System.Drawing.Point(8, 4)
        Me.lblLista.Name = "lblLista"
        Me.lblLista.Size = New System.Drawing.Size(4, 20)
        Me.lblLista.Text = "..."
        '
        'btClose
        '
        Me.btClose.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btClose.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.btClose.Location = New System.Drawing.Point(106, 154)
        Me.btClose.Name = "btClose"
        Me.btClose.Size = New System.Drawing.Size(3, 22)
        Me.btClose.TabIndex = 3
        Me.btClose.Text = "Fechar"
        '
        'Painel05
        '
        Me.Painel05.Controls.Add(Me.btn_Sel)
        Me.Painel05.Controls.Add(Me.btn_Down)
        Me.Painel05.Controls.Add(Me.btn_Up)
        Me.Painel05.Controls.Add(Me.btn_Exit_texto)
        Me.Painel05.Controls.Add(Me.ListTextos)
        Me.Painel05.Controls.Add(Me.lbl_Info)
        Me.Painel05.Location = New System.Drawing.Point(381, 8)
        Me.Painel05.Name = "Painel05"
        Me.Painel05.Size = New System.Drawing.Size(231, 208)
        Me.Painel05.Visible = False
        '
        'btn_Sel
        '
        Me.btn_Sel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_Sel.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.btn_Sel.Location = New System.Drawing.Point(81, 149)
        Me.btn_Sel.Name = "btn_Sel"
        Me.btn_Sel.Size = New System.Drawing.Size(88, 27)
        Me.btn_Sel.TabIndex = 8
        Me.btn_Sel.Text = "+ / -"
        '
        'btn_Down
        '
        Me.btn_Down.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_Down.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.btn_Down.Location = New System.Drawing.Point(42, 149)
        Me.btn_Down.Name = "btn_Down"
        Me.btn_Down.Size = New System.Drawing.Size(33, 27)
        Me.btn_Down.TabIndex = 7
        Me.btn_Down.Text = ">>"
        '
        'btn_Up
        '
        Me.btn_Up.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_Up.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.btn_Up.Location = New System.Drawing.Point(3, 149)
        Me.btn_Up.Name = "btn_Up"
        Me.btn_Up.Size = New System.Drawing.Size(33, 27)
        Me.btn_Up.TabIndex = 6
        Me.btn_Up.Text = "<<"
        '
        'btn_Exit_texto
        '
        Me.btn_Exit_texto.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_Exit_texto.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.btn_Exit_texto.Location = New System.Drawing.Point(175, 149)
        Me.btn_Exit_texto.Name = "btn_Exit_texto"
        Me.btn_Exit_texto.Size = New System.Drawing.Size(52, 27)
        Me.btn_Exit_texto.TabIndex = 4
        Me.btn_Exit_texto.Text = "Fechar"
        '
        'ListTextos
        '
        Me.ListTextos.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListTextos.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Column1.Alignment = Renvaren.Controls.SmartGrid.Alignment.MiddleCenter
        Column1.AlternatingStyle = "BOX"
        Column1.CellEdit = Renvaren.Controls.SmartGrid.CellEditType.CheckBoxEditor
        Column1.DataMember = "LinhaSel"
        Column1.EditMode = Renvaren.Controls.SmartGrid.EditMode.DirectEditing
        Column1.HeaderText = "S"
        Column1.SelectionStyle = "BOX"
        Column1.Style = "BOX"
        Column1.Width = 20
        Column2.Alignment = Renvaren.Controls.SmartGrid.Alignment.MiddleLeft
        Column2.AlternatingStyle = "ESQ"
        Column2.DataMember = "Texto"
        Column2.HeaderText = "Texto"
        Column2.SelectionStyle = "ESQ"
        Column2.Style = "ESQ"
        Column2.Width = 175
        Me.ListTextos.Columns.Add(Column1)
        Me.ListTextos.Columns.Add(Column2)
        Me.ListTextos.Location = New System.Drawing.Point(3, 26)
        Me.ListTextos.Name = "ListTextos"
        Me.ListTextos.Size = New System.Drawing.Size(224, 117)
        Style3.Name = "ESQ"
        Style3.TextAlignment = Renvaren.Controls.SmartGrid.Alignment.MiddleLeft
        Style4.Name = "BOX"
        Style4.TextAlignment = Renvaren.Controls.SmartGrid.Alignment.MiddleCenter
        Me.ListTextos.Styles.Add(Style3)
        Me.ListTextos.Styles.Add(Style4)
        Me.ListTextos.TabIndex = 2
        '
        'lbl_Info
        '
        Me.lbl_Info.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbl_Info.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lbl_Info.Location = New System.Drawing.Point(2, 2)
        Me.lbl_Info.Name = "lbl_Info"
        Me.lbl_Info.Size = New System.Drawing.Size(227, 20)
        Me.lbl_Info.Text = "..."
        '
        'Conferir
        '
        Me.Conferir.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Conferir.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Conferir.HeaderRow = New Renvaren.Controls.AdvancedList.HeaderRow(0, New String() {resources.GetString("Conferir.HeaderRow")})
        Me.Conferir.KeyNavigation = True
        Me.Conferir.Location = New System.Drawing.Point(8, 23)
        Me.Conferir.Name = "Conferir"
        Me.Conferir.ScrollbarWidth = 26
        Me.Conferir.SelectedTemplateIndex = 2
        Me.Conferir.ShowHeader = True
        Me.Conferir.Size = New System.Drawing.Size(101, 129)
        Me.Conferir.TabIndex = 4
        Me.Conferir.TemplateIndex = 1
        RowTemplate1.BackColor = System.Drawing.SystemColors.InactiveBorder
        TextCell1.Bounds = New System.Drawing.Rectangle(0, 0, -1, 16)
        TextCell1.CellSource.ConstantData = "Lista de Carga"
        TextCell1.Name = "Lista de Carga"
        RowTemplate1.CellTemplates.Add(TextCell1)
        RowTemplate1.Name = "TITULO"
        TextCell2.Alignment = Renvaren.Controls.AdvancedList.Alignment.MiddleCenter
        TextCell2.Bounds = New System.Drawing.Rectangle(0, 0, -1, 16)
        TextCell2.CellSource.ColumnName = "DescProduto"
        TextCell2.Name = "Designacao"
        TextCell3.Alignment = Renvaren.Controls.AdvancedList.Alignment.MiddleLeft
        TextCell3.Bounds = New System.Drawing.Rectangle(120, 16, -1, 16)
        TextCell3.CellSource.ColumnName = "RefProduto"
        TextCell3.Name = "Codigo"
        TextCell4.Alignment = Renvaren.Controls.AdvancedList.Alignment.MiddleRight
        TextCell4.Bounds = New System.Drawing.Rectangle(55, 16, 65, 16)
        TextCell4.CellSource.ColumnName = "QtCarga"
        TextCell4.FormatString = "{0:0.00}"
        TextCell4.Name = "QT"
        TextCell5.Alignment = Renvaren.Controls.AdvancedList.Alignment.MiddleCenter
        TextCell5.Bounds = New System.Drawing.Rectangle(0, 16, 55, 16)
        TextCell5.CellSource.ConstantData = "Qt.Carga:"
        TextCell5.Name = "Info"
        RowTemplate2.CellTemplates.Add(TextCell2)
        RowTemplate2.CellTemplates.Add(TextCell3)
        RowTemplate2.CellTemplates.Add(TextCell4)
        RowTemplate2.CellTemplates.Add(TextCell5)
        RowTemplate2.Height = 32
        RowTemplate2.Name = "DADOS"
        RowTemplate3.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        TextCell6.Alignment = Renvaren.Controls.AdvancedList.Alignment.MiddleCenter
        TextCell6.Bounds = New System.Drawing.Rectangle(0, 0, -1, 16)
        TextCell6.CellSource.ColumnName = "DescProduto"
        TextCell6.Name = "Designacao"
        TextCell7.Alignment = Renvaren.Controls.AdvancedList.Alignment.MiddleLeft
        TextCell7.Bounds = New System.Drawing.Rectangle(120, 16, -1, 16)
        TextCell7.CellSource.ColumnName = "RefProduto"
        TextCell7.Name = "Codigo"
        TextCell8.Alignment = Renvaren.Controls.AdvancedList.Alignment.MiddleRight
        TextCell8.Bounds = New System.Drawing.Rectangle(55, 16, 65, 16)
        TextCell8.CellSource.ColumnName = "QtCarga"
        TextCell8.FormatString = "{0:0.00}"
        TextCell8.Name = "QT"
        TextCell9.Alignment = Renvaren.Controls.AdvancedList.Alignment.MiddleCenter
        TextCell9.Bounds = New System.Drawing.Rectangle(0, 16, 55, 16)
        TextCell9.CellSource.ConstantData = "Qt.Carga:"
        TextCell9.Name = "Info"
        RowTemplate3.CellTemplates.Add(TextCell6)
        RowTemplate3.CellTemplates.Add(TextCell7)
        RowTemplate3.CellTemplates.Add(TextCell8)
        RowTemplate3.CellTemplates.Add(TextCell9)
        RowTemplate3.Height = 32
        RowTemplate3.Name = "DADOS_s"
        Me.Conferir.Templates.Add(RowTemplate1)
        Me.Conferir.Templates.Add(RowTemplate2)
        Me.Conferir.Templates.Add(RowTemplate3)
        '
        'btn_SelRef
        '
        Me.btn_SelRef.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.btn_SelRef.Location = New System.Drawing.Point(8, 154)
        Me.btn_SelRef.Name = "btn_SelRef"
        Me.btn_SelRef.Size = New System.Drawing.Size(96, 22)
        Me.btn_SelRef.TabIndex = 5
        Me.btn_SelRef.Text = "Seleccionar"
        '
        'frmFactura
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.ClientSize = New System.Drawing.Size(893, 271)
        Me.ControlBox = False
        Me.Controls.Add(Me.Painel05)
        Me.Controls.Add(Me.Painel03)
        Me.Controls.Add(Me.Painel02)
        Me.Controls.Add(Me.Painel01)
        Me.Controls.Add(Me.Painel04)
        Me.Menu = Me.MainMenu1
        Me.MinimizeBox = False
        Me.Name = "frmFactura"
        Me.Text = "mFTa"
        Me.Painel01.ResumeLayout(False)
        Me.Painel02.ResumeLayout(False)
        Me.Painel03.ResumeLayout(False)
        Me.PanData.ResumeLayout(False)
        Me.Painel04.ResumeLayout(False)
        Me.Painel05.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
