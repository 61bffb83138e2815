<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmCompra
    Inherits System.Windows.Forms.Form

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    'Do not modify the following code block by editor.
    Friend WithEvents InputPanel1 As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.InputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.Painel01 = New System.Windows.Forms.Panel
        Me.lblDoc = New System.Windows.Forms.Label
        Me.EcrArm = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.btcancel = New System.Windows.Forms.Button
        Me.PanelCancel = New System.Windows.Forms.Panel
        Me.EcrCancel = New System.Windows.Forms.TextBox
        Me.btOK = New System.Windows.Forms.Button
        Me.PanelOK = New System.Windows.Forms.Panel
        Me.EcrOk = New System.Windows.Forms.TextBox
        Me.lblLoca = New System.Windows.Forms.Label
        Me.lblMora = New System.Windows.Forms.Label
        Me.lblNome = New System.Windows.Forms.Label
        Me.btDocumento = New System.Windows.Forms.Button
        Me.lblCodDoc = New System.Windows.Forms.Label
        Me.EcrNumero = New System.Windows.Forms.TextBox
        Me.Painel02 = New System.Windows.Forms.Panel
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.lblQtCli = New System.Windows.Forms.Label
        Me.btLista = New System.Windows.Forms.Button
        Me.PanLista = New System.Windows.Forms.Panel
        Me.EcrLista = New System.Windows.Forms.TextBox
        Me.LblInfoQt = New System.Windows.Forms.Label
        Me.lblLastQt = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.lblProduto = New System.Windows.Forms.Label
        Me.lblAntes = New System.Windows.Forms.Label
        Me.EcrQt = New System.Windows.Forms.TextBox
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
        Me.EcrNotas = New System.Windows.Forms.TextBox
        Me.EcrExterna = New System.Windows.Forms.TextBox
        Me.chkGuia = New System.Windows.Forms.CheckBox
        Me.chkEtiq = New System.Windows.Forms.CheckBox
        Me.ChkDoc = New System.Windows.Forms.CheckBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.lblCargaFinal = New System.Windows.Forms.Label
        Me.btReturn = New System.Windows.Forms.Button
        Me.PanReturn = New System.Windows.Forms.Panel
        Me.EcrReturn = New System.Windows.Forms.TextBox
        Me.btGravar = New System.Windows.Forms.Button
        Me.PanGravar = New System.Windows.Forms.Panel
        Me.EcrGravar = New System.Windows.Forms.TextBox
        Me.Painel04 = New System.Windows.Forms.Panel
        Me.GridCarga = New System.Windows.Forms.DataGrid
        Me.dados = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTextBoxColumn1 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.DataGridTextBoxColumn2 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.DataGridTextBoxColumn3 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.lblLista = New System.Windows.Forms.Label
        Me.btClose = New System.Windows.Forms.Button
        Me.Painel01.SuspendLayout()
        Me.Painel02.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Painel03.SuspendLayout()
        Me.Painel04.SuspendLayout()
        Me.SuspendLayout()
        '
        'Painel01
        '
        Me.Painel01.Controls.Add(Me.lblDoc)
        Me.Painel01.Controls.Add(Me.EcrArm)
        Me.Painel01.Controls.Add(Me.Label2)
        Me.Painel01.Controls.Add(Me.lblLoca)
        Me.Painel01.Controls.Add(Me.lblMora)
        Me.Painel01.Controls.Add(Me.lblNome)
        Me.Painel01.Controls.Add(Me.btDocumento)
        Me.Painel01.Controls.Add(Me.lblCodDoc)
        Me.Painel01.Controls.Add(Me.EcrNumero)
        Me.Painel01.Controls.Add(Me.btcancel)
        Me.Painel01.Controls.Add(Me.PanelCancel)
        Me.Painel01.Controls.Add(Me.EcrCancel)
        Me.Painel01.Controls.Add(Me.btOK)
        Me.Painel01.Controls.Add(Me.PanelOK)
        Me.Painel01.Controls.Add(Me.EcrOk)
        Me.Painel01.Location = New System.Drawing.Point(0, 1)
        Me.Painel01.Name = "Painel01"
        Me.Painel01.Size = New System.Drawing.Size(232, 258)
        '
        'lblDoc
        '
        Me.lblDoc.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblDoc.Location = New System.Drawing.Point(6, 125)
        Me.lblDoc.Name = "lblDoc"
        Me.lblDoc.Size = New System.Drawing.Size(216, 21)
        Me.lblDoc.Text = "..."
        '
        'EcrArm
        '
        Me.EcrArm.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.EcrArm.Location = New System.Drawing.Point(62, 4)
        Me.EcrArm.Name = "EcrArm"
        Me.EcrArm.Size = New System.Drawing.Size(42, 19)
        Me.EcrArm.TabIndex = 1
        Me.EcrArm.Text = "01"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label2.Location = New System.Drawing.Point(5, 6)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(54, 18)
        Me.Label2.Text = "Armazem"
        '
        'btcancel
        '
        Me.btcancel.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.btcancel.Location = New System.Drawing.Point(11, 154)
        Me.btcancel.Name = "btcancel"
        Me.btcancel.Size = New System.Drawing.Size(90, 22)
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
        'lblLoca
        '
        Me.lblLoca.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblLoca.Location = New System.Drawing.Point(6, 101)
        Me.lblLoca.Name = "lblLoca"
        Me.lblLoca.Size = New System.Drawing.Size(216, 21)
        Me.lblLoca.Text = "..."
        '
        'lblMora
        '
        Me.lblMora.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblMora.Location = New System.Drawing.Point(6, 80)
        Me.lblMora.Name = "lblMora"
        Me.lblMora.Size = New System.Drawing.Size(216, 21)
        Me.lblMora.Text = "dddd"
        '
        'lblNome
        '
        Me.lblNome.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblNome.Location = New System.Drawing.Point(6, 46)
        Me.lblNome.Name = "lblNome"
        Me.lblNome.Size = New System.Drawing.Size(216, 34)
        Me.lblNome.Text = "..."
        '
        'btDocumento
        '
        Me.btDocumento.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.btDocumento.Location = New System.Drawing.Point(184, 25)
        Me.btDocumento.Name = "btDocumento"
        Me.btDocumento.Size = New System.Drawing.Size(38, 19)
        Me.btDocumento.TabIndex = 12
        Me.btDocumento.Text = "OK"
        '
        'lblCodDoc
        '
        Me.lblCodDoc.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblCodDoc.Location = New System.Drawing.Point(5, 26)
        Me.lblCodDoc.Name = "lblCodDoc"
        Me.lblCodDoc.Size = New System.Drawing.Size(55, 18)
        Me.lblCodDoc.Text = "REQ.Nº"
        '
        'EcrNumero
        '
        Me.EcrNumero.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.EcrNumero.Location = New System.Drawing.Point(62, 25)
        Me.EcrNumero.Name = "EcrNumero"
        Me.EcrNumero.Size = New System.Drawing.Size(120, 19)
        Me.EcrNumero.TabIndex = 14
        '
        'Painel02
        '
        Me.Painel02.Controls.Add(Me.Panel2)
        Me.Painel02.Controls.Add(Me.btLista)
        Me.Painel02.Controls.Add(Me.PanLista)
        Me.Painel02.Controls.Add(Me.EcrLista)
        Me.Painel02.Controls.Add(Me.LblInfoQt)
        Me.Painel02.Controls.Add(Me.lblLastQt)
        Me.Painel02.Controls.Add(Me.Panel1)
        Me.Painel02.Controls.Add(Me.lblProduto)
        Me.Painel02.Controls.Add(Me.lblAntes)
        Me.Painel02.Controls.Add(Me.EcrQt)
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
        Me.Painel02.Location = New System.Drawing.Point(214, 4)
        Me.Painel02.Name = "Painel02"
        Me.Painel02.Size = New System.Drawing.Size(232, 258)
        Me.Painel02.Visible = False
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Panel2.Controls.Add(Me.lblQtCli)
        Me.Panel2.Location = New System.Drawing.Point(141, 108)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(83, 20)
        '
        'lblQtCli
        '
        Me.lblQtCli.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblQtCli.Location = New System.Drawing.Point(0, 2)
        Me.lblQtCli.Name = "lblQtCli"
        Me.lblQtCli.Size = New System.Drawing.Size(82, 16)
        Me.lblQtCli.Text = "..."
        Me.lblQtCli.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'btLista
        '
        Me.btLista.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.btLista.Location = New System.Drawing.Point(81, 154)
        Me.btLista.Name = "btLista"
        Me.btLista.Size = New System.Drawing.Size(59, 22)
        Me.btLista.TabIndex = 1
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
        Me.EcrLista.TabIndex = 3
        Me.EcrLista.Text = "TextBox2"
        '
        'LblInfoQt
        '
        Me.LblInfoQt.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.LblInfoQt.Location = New System.Drawing.Point(140, 130)
        Me.LblInfoQt.Name = "LblInfoQt"
        Me.LblInfoQt.Size = New System.Drawing.Size(84, 19)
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
        Me.lblProduto.Location = New System.Drawing.Point(8, 76)
        Me.lblProduto.Name = "lblProduto"
        Me.lblProduto.Size = New System.Drawing.Size(216, 30)
        Me.lblProduto.Text = "..."
        '
        'lblAntes
        '
        Me.lblAntes.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblAntes.Location = New System.Drawing.Point(8, 130)
        Me.lblAntes.Name = "lblAntes"
        Me.lblAntes.Size = New System.Drawing.Size(72, 18)
        Me.lblAntes.Text = "100.00 +"
        Me.lblAntes.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'EcrQt
        '
        Me.EcrQt.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.EcrQt.Location = New System.Drawing.Point(81, 129)
        Me.EcrQt.Name = "EcrQt"
        Me.EcrQt.Size = New System.Drawing.Size(57, 19)
        Me.EcrQt.TabIndex = 9
        '
        'lblBarra
        '
        Me.lblBarra.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblBarra.Location = New System.Drawing.Point(8, 109)
        Me.lblBarra.Name = "lblBarra"
        Me.lblBarra.Size = New System.Drawing.Size(132, 16)
        Me.lblBarra.Text = "EAN:1234567890123"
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
        Me.Label1.Location = New System.Drawing.Point(8, 56)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(54, 18)
        Me.Label1.Text = "Produto"
        '
        'EcrProduto
        '
        Me.EcrProduto.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.EcrProduto.Location = New System.Drawing.Point(66, 55)
        Me.EcrProduto.Name = "EcrProduto"
        Me.EcrProduto.Size = New System.Drawing.Size(120, 19)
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
        Me.Painel03.Controls.Add(Me.EcrNotas)
        Me.Painel03.Controls.Add(Me.EcrExterna)
        Me.Painel03.Controls.Add(Me.chkGuia)
        Me.Painel03.Controls.Add(Me.chkEtiq)
        Me.Painel03.Controls.Add(Me.ChkDoc)
        Me.Painel03.Controls.Add(Me.Label8)
        Me.Painel03.Controls.Add(Me.Label5)
        Me.Painel03.Controls.Add(Me.lblCargaFinal)
        Me.Painel03.Controls.Add(Me.btReturn)
        Me.Painel03.Controls.Add(Me.PanReturn)
        Me.Painel03.Controls.Add(Me.EcrReturn)
        Me.Painel03.Controls.Add(Me.btGravar)
        Me.Painel03.Controls.Add(Me.PanGravar)
        Me.Painel03.Controls.Add(Me.EcrGravar)
        Me.Painel03.Location = New System.Drawing.Point(454, -2)
        Me.Painel03.Name = "Painel03"
        Me.Painel03.Size = New System.Drawing.Size(232, 258)
        Me.Painel03.Visible = False
        '
        'EcrNotas
        '
        Me.EcrNotas.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.EcrNotas.Location = New System.Drawing.Point(60, 74)
        Me.EcrNotas.Name = "EcrNotas"
        Me.EcrNotas.Size = New System.Drawing.Size(164, 19)
        Me.EcrNotas.TabIndex = 0
        Me.EcrNotas.Text = "TextBox2"
        '
        'EcrExterna
        '
        Me.EcrExterna.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.EcrExterna.Location = New System.Drawing.Point(60, 48)
        Me.EcrExterna.Name = "EcrExterna"
        Me.EcrExterna.Size = New System.Drawing.Size(164, 19)
        Me.EcrExterna.TabIndex = 1
        Me.EcrExterna.Text = "TextBox1"
        '
        'chkGuia
        '
        Me.chkGuia.Checked = True
        Me.chkGuia.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkGuia.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.chkGuia.Location = New System.Drawing.Point(98, 120)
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
        Me.chkEtiq.Location = New System.Drawing.Point(158, 120)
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
        Me.ChkDoc.Location = New System.Drawing.Point(10, 120)
        Me.ChkDoc.Name = "ChkDoc"
        Me.ChkDoc.Size = New System.Drawing.Size(86, 18)
        Me.ChkDoc.TabIndex = 4
        Me.ChkDoc.Text = "Documento"
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label8.Location = New System.Drawing.Point(10, 76)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(50, 18)
        Me.Label8.Text = "Notas"
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label5.Location = New System.Drawing.Point(10, 49)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(50, 18)
        Me.Label5.Text = "Ref. Ext."
        '
        'lblCargaFinal
        '
        Me.lblCargaFinal.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblCargaFinal.Location = New System.Drawing.Point(8, 4)
        Me.lblCargaFinal.Name = "lblCargaFinal"
        Me.lblCargaFinal.Size = New System.Drawing.Size(216, 40)
        Me.lblCargaFinal.Text = "..."
        '
        'btReturn
        '
        Me.btReturn.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.btReturn.Location = New System.Drawing.Point(8, 154)
        Me.btReturn.Name = "btReturn"
        Me.btReturn.Size = New System.Drawing.Size(90, 22)
        Me.btReturn.TabIndex = 8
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
        Me.EcrReturn.TabIndex = 10
        Me.EcrReturn.Text = "TextBox2"
        '
        'btGravar
        '
        Me.btGravar.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.btGravar.Location = New System.Drawing.Point(128, 154)
        Me.btGravar.Name = "btGravar"
        Me.btGravar.Size = New System.Drawing.Size(90, 22)
        Me.btGravar.TabIndex = 11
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
        Me.EcrGravar.TabIndex = 13
        Me.EcrGravar.Text = "TextBox2"
        '
        'Painel04
        '
        Me.Painel04.Controls.Add(Me.GridCarga)
        Me.Painel04.Controls.Add(Me.lblLista)
        Me.Painel04.Controls.Add(Me.btClose)
        Me.Painel04.Location = New System.Drawing.Point(630, 8)
        Me.Painel04.Name = "Painel04"
        Me.Painel04.Size = New System.Drawing.Size(232, 258)
        Me.Painel04.Visible = False
        '
        'GridCarga
        '
        Me.GridCarga.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.GridCarga.Location = New System.Drawing.Point(8, 24)
        Me.GridCarga.Name = "GridCarga"
        Me.GridCarga.Size = New System.Drawing.Size(216, 124)
        Me.GridCarga.TabIndex = 0
        Me.GridCarga.TableStyles.Add(Me.dados)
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
        Me.DataGridTextBoxColumn1.HeaderText = "QT"
        Me.DataGridTextBoxColumn1.MappingName = "C1"
        Me.DataGridTextBoxColumn1.Width = 45
        '
        'DataGridTextBoxColumn2
        '
        Me.DataGridTextBoxColumn2.HeaderText = "Enc.Cli."
        Me.DataGridTextBoxColumn2.MappingName = "C2"
        Me.DataGridTextBoxColumn2.Width = 45
        '
        'DataGridTextBoxColumn3
        '
        Me.DataGridTextBoxColumn3.HeaderText = "Designação"
        Me.DataGridTextBoxColumn3.MappingName = "C3"
        Me.DataGridTextBoxColumn3.Width = 250
        '
        'lblLista
        '
        Me.lblLista.Location = New System.Drawing.Point(8, 4)
        Me.lblLista.Name = "lblLista"
        Me.lblLista.Size = New System.Drawing.Size(216, 20)
        Me.lblLista.Text = "..."
        '
        'btClose
        '
        Me.btClose.Location = New System.Drawing.Point(8, 154)
        Me.btClose.Name = "btClose"
        Me.btClose.Size = New System.Drawing.Size(216, 22)
        Me.btClose.TabIndex = 2
        Me.btClose.Text = "Fechar"
        '
        'frmCompra
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.ClientSize = New System.Drawing.Size(774, 271)
        Me.ControlBox = False
        Me.Controls.Add(Me.Painel01)
        Me.Controls.Add(Me.Painel02)
        Me.Controls.Add(Me.Painel03)
        Me.Controls.Add(Me.Painel04)
        Me.Menu = Me.MainMenu1
        Me.MinimizeBox = False
        Me.Name = "frmCompra"
        Me.Text = "Registo de Compra"
        Me.Painel01.ResumeLayout(False)
        Me.Painel02.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Painel03.ResumeLayout(False)
        Me.Painel04.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Painel01 As System.Windows.Forms.Panel
    Friend WithEvents Painel02 As System.Windows.Forms.Panel
    Friend WithEvents lblNome As System.Windows.Forms.Label
    Friend WithEvents lblMora As System.Windows.Forms.Label
    Friend WithEvents lblLoca As System.Windows.Forms.Label
    Friend WithEvents EcrOk As System.Windows.Forms.TextBox
    Friend WithEvents PanelOK As System.Windows.Forms.Panel
    Friend WithEvents btOK As System.Windows.Forms.Button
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
    Friend WithEvents EcrQt As System.Windows.Forms.TextBox
    Friend WithEvents Painel03 As System.Windows.Forms.Panel
    Friend WithEvents lblBarra As System.Windows.Forms.Label
    Friend WithEvents lblProduto As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblLastQt As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents EcrArm As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents btGravar As System.Windows.Forms.Button
    Friend WithEvents PanGravar As System.Windows.Forms.Panel
    Friend WithEvents EcrGravar As System.Windows.Forms.TextBox
    Friend WithEvents btReturn As System.Windows.Forms.Button
    Friend WithEvents PanReturn As System.Windows.Forms.Panel
    Friend WithEvents EcrReturn As System.Windows.Forms.TextBox
    Friend WithEvents lblCargaFinal As System.Windows.Forms.Label
    Friend WithEvents LblInfoQt As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents chkGuia As System.Windows.Forms.CheckBox
    Friend WithEvents chkEtiq As System.Windows.Forms.CheckBox
    Friend WithEvents ChkDoc As System.Windows.Forms.CheckBox
    Friend WithEvents lblDoc As System.Windows.Forms.Label
    Friend WithEvents lblAntes As System.Windows.Forms.Label
    Friend WithEvents Painel04 As System.Windows.Forms.Panel
    Friend WithEvents lblLista As System.Windows.Forms.Label
    Friend WithEvents DataGridTextBoxColumn1 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents DataGridTextBoxColumn2 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents btLista As System.Windows.Forms.Button
    Friend WithEvents PanLista As System.Windows.Forms.Panel
    Friend WithEvents EcrLista As System.Windows.Forms.TextBox
    Friend WithEvents GridCarga As System.Windows.Forms.DataGrid
    Friend WithEvents dados As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents btClose As System.Windows.Forms.Button
    Friend WithEvents EcrNumero As System.Windows.Forms.TextBox
    Friend WithEvents lblCodDoc As System.Windows.Forms.Label
    Friend WithEvents btDocumento As System.Windows.Forms.Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents lblQtCli As System.Windows.Forms.Label
    Friend WithEvents EcrExterna As System.Windows.Forms.TextBox
    Friend WithEvents EcrNotas As System.Windows.Forms.TextBox
    Friend WithEvents DataGridTextBoxColumn3 As System.Windows.Forms.DataGridTextBoxColumn
End Class
