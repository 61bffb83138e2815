<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmGrelhaSQL
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Private mainMenu1 As System.Windows.Forms.MainMenu

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim Column1 As Renvaren.Controls.SmartGrid.Column = New Renvaren.Controls.SmartGrid.Column
        Dim Style1 As Renvaren.Controls.SmartGrid.Style = New Renvaren.Controls.SmartGrid.Style
        Dim Style2 As Renvaren.Controls.SmartGrid.Style = New Renvaren.Controls.SmartGrid.Style
        Dim Style3 As Renvaren.Controls.SmartGrid.Style = New Renvaren.Controls.SmartGrid.Style
        Dim Style4 As Renvaren.Controls.SmartGrid.Style = New Renvaren.Controls.SmartGrid.Style
        Dim Style5 As Renvaren.Controls.SmartGrid.Style = New Renvaren.Controls.SmartGrid.Style
        Me.mainMenu1 = New System.Windows.Forms.MainMenu
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.GoMenuSave = New System.Windows.Forms.MenuItem
        Me.MenuItem5 = New System.Windows.Forms.MenuItem
        Me.goMenuCancel = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.goMenuIns = New System.Windows.Forms.MenuItem
        Me.goMenuDel = New System.Windows.Forms.MenuItem
        Me.MenuItem9 = New System.Windows.Forms.MenuItem
        Me.GoMenuUp = New System.Windows.Forms.MenuItem
        Me.GoMenuDown = New System.Windows.Forms.MenuItem
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.eTitulo = New System.Windows.Forms.Label
        Me.CbEstilos = New System.Windows.Forms.ComboBox
        Me.CbFields = New System.Windows.Forms.ComboBox
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.tp1 = New System.Windows.Forms.TabPage
        Me.NumCol = New System.Windows.Forms.NumericUpDown
        Me.btn_Del = New System.Windows.Forms.Button
        Me.btn_Ins = New System.Windows.Forms.Button
        Me.btn_down = New System.Windows.Forms.Button
        Me.btn_Up = New System.Windows.Forms.Button
        Me.SmartGrid1 = New Renvaren.Controls.SmartGrid.SmartGrid
        Me.tp2 = New System.Windows.Forms.TabPage
        Me.ChkSel = New System.Windows.Forms.CheckBox
        Me.ChkCabLin = New System.Windows.Forms.CheckBox
        Me.UpDnLt = New System.Windows.Forms.NumericUpDown
        Me.Label5 = New System.Windows.Forms.Label
        Me.UpDnLin = New System.Windows.Forms.NumericUpDown
        Me.Label4 = New System.Windows.Forms.Label
        Me.UpDnHd = New System.Windows.Forms.NumericUpDown
        Me.Label3 = New System.Windows.Forms.Label
        Me.UpDnColFx = New System.Windows.Forms.NumericUpDown
        Me.Label2 = New System.Windows.Forms.Label
        Me.tp3 = New System.Windows.Forms.TabPage
        Me.Button10 = New System.Windows.Forms.Button
        Me.Button9 = New System.Windows.Forms.Button
        Me.Button8 = New System.Windows.Forms.Button
        Me.Button7 = New System.Windows.Forms.Button
        Me.Button6 = New System.Windows.Forms.Button
        Me.Button5 = New System.Windows.Forms.Button
        Me.Button4 = New System.Windows.Forms.Button
        Me.Button3 = New System.Windows.Forms.Button
        Me.Teclado = New Microsoft.WindowsCE.Forms.InputPanel
        Me.PanelBase = New System.Windows.Forms.Panel
        Me.Panel1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.tp1.SuspendLayout()
        Me.tp2.SuspendLayout()
        Me.tp3.SuspendLayout()
        Me.PanelBase.SuspendLayout()
        Me.SuspendLayout()
        '
        'mainMenu1
        '
        Me.mainMenu1.MenuItems.Add(Me.MenuItem1)
        Me.mainMenu1.MenuItems.Add(Me.MenuItem2)
        '
        'MenuItem1
        '
        Me.MenuItem1.MenuItems.Add(Me.GoMenuSave)
        Me.MenuItem1.MenuItems.Add(Me.MenuItem5)
        Me.MenuItem1.MenuItems.Add(Me.goMenuCancel)
        Me.MenuItem1.Text = "Sair"
        '
        'GoMenuSave
        '
        Me.GoMenuSave.Text = "Gravar Configurações"
        '
        'MenuItem5
        '
        Me.MenuItem5.Text = "-"
        '
        'goMenuCancel
        '
        Me.goMenuCancel.Text = "Cancelar Alterações"
        '
        'MenuItem2
        '
        Me.MenuItem2.MenuItems.Add(Me.goMenuIns)
        Me.MenuItem2.MenuItems.Add(Me.goMenuDel)
        Me.MenuItem2.MenuItems.Add(Me.MenuItem9)
        Me.MenuItem2.MenuItems.Add(Me.GoMenuUp)
        Me.MenuItem2.MenuItems.Add(Me.GoMenuDown)
        Me.MenuItem2.Text = "Configurar"
        '
        'goMenuIns
        '
        Me.goMenuIns.Text = "Inserir"
        '
        'goMenuDel
        '
        Me.goMenuDel.Text = "Eliminar"
        '
        'MenuItem9
        '
        Me.MenuItem9.Text = "-"
        '
        'GoMenuUp
        '
        Me.GoMenuUp.Text = "Subir"
        '
        'GoMenuDown
        '
        Me.GoMenuDown.Text = "Descer"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Maroon
        Me.Panel1.Controls.Add(Me.eTitulo)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(307, 17)
        '
        'eTitulo
        '
        Me.eTitulo.BackColor = System.Drawing.Color.Maroon
        Me.eTitulo.Dock = System.Windows.Forms.DockStyle.Top
        Me.eTitulo.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.eTitulo.ForeColor = System.Drawing.Color.White
        Me.eTitulo.Location = New System.Drawing.Point(0, 0)
        Me.eTitulo.Name = "eTitulo"
        Me.eTitulo.Size = New System.Drawing.Size(307, 17)
        Me.eTitulo.Text = "Configurar Lista de dados"
        Me.eTitulo.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'CbEstilos
        '
        Me.CbEstilos.Location = New System.Drawing.Point(115, 86)
        Me.CbEstilos.Name = "CbEstilos"
        Me.CbEstilos.Size = New System.Drawing.Size(60, 22)
        Me.CbEstilos.TabIndex = 11
        Me.CbEstilos.Visible = False
        '
        'CbFields
        '
        Me.CbFields.Location = New System.Drawing.Point(35, 101)
        Me.CbFields.Name = "CbFields"
        Me.CbFields.Size = New System.Drawing.Size(60, 22)
        Me.CbFields.TabIndex = 14
        Me.CbFields.Visible = False
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.tp1)
        Me.TabControl1.Controls.Add(Me.tp2)
        Me.TabControl1.Controls.Add(Me.tp3)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.None
        Me.TabControl1.Location = New System.Drawing.Point(0, 20)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(307, 272)
        Me.TabControl1.TabIndex = 9
        '
        'tp1
        '
        Me.tp1.Controls.Add(Me.CbFields)
        Me.tp1.Controls.Add(Me.CbEstilos)
        Me.tp1.Controls.Add(Me.NumCol)
        Me.tp1.Controls.Add(Me.btn_Del)
        Me.tp1.Controls.Add(Me.btn_Ins)
        Me.tp1.Controls.Add(Me.btn_down)
        Me.tp1.Controls.Add(Me.btn_Up)
        Me.tp1.Controls.Add(Me.SmartGrid1)
        Me.tp1.Location = New System.Drawing.Point(0, 0)
        Me.tp1.Name = "tp1"
        Me.tp1.Size = New System.Drawing.Size(307, 249)
        Me.tp1.Text = "Colunas"
        '
        'NumCol
        '
        Me.NumCol.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.NumCol.Location = New System.Drawing.Point(35, 61)
        Me.NumCol.Name = "NumCol"
        Me.NumCol.Size = New System.Drawing.Size(56, 20)
        Me.NumCol.TabIndex = 11
        Me.NumCol.Visible = False
        '
        'btn_Del
        '
        Me.btn_Del.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_Del.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btn_Del.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.btn_Del.ForeColor = System.Drawing.Color.Navy
        Me.btn_Del.Location = New System.Drawing.Point(263, 86)
        Me.btn_Del.Name = "btn_Del"
        Me.btn_Del.Size = New System.Drawing.Size(39, 22)
        Me.btn_Del.TabIndex = 10
        Me.btn_Del.Text = "Eliminar"
        Me.btn_Del.Visible = False
        '
        'btn_Ins
        '
        Me.btn_Ins.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_Ins.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btn_Ins.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.btn_Ins.ForeColor = System.Drawing.Color.Navy
        Me.btn_Ins.Location = New System.Drawing.Point(263, 6)
        Me.btn_Ins.Name = "btn_Ins"
        Me.btn_Ins.Size = New System.Drawing.Size(39, 22)
        Me.btn_Ins.TabIndex = 9
        Me.btn_Ins.Text = "Inserir"
        Me.btn_Ins.Visible = False
        '
        'btn_down
        '
        Me.btn_down.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_down.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btn_down.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.btn_down.ForeColor = System.Drawing.Color.Navy
        Me.btn_down.Location = New System.Drawing.Point(263, 59)
        Me.btn_down.Name = "btn_down"
        Me.btn_down.Size = New System.Drawing.Size(39, 22)
        Me.btn_down.TabIndex = 8
        Me.btn_down.Text = "Descer"
        Me.btn_down.Visible = False
        '
        'btn_Up
        '
        Me.btn_Up.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_Up.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btn_Up.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.btn_Up.ForeColor = System.Drawing.Color.Navy
        Me.btn_Up.Location = New System.Drawing.Point(263, 31)
        Me.btn_Up.Name = "btn_Up"
        Me.btn_Up.Size = New System.Drawing.Size(39, 22)
        Me.btn_Up.TabIndex = 7
        Me.btn_Up.Text = "Subir"
        Me.btn_Up.Visible = False
        '
        'SmartGrid1
        '
        Me.SmartGrid1.AlternatingBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.SmartGrid1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SmartGrid1.AutoScroll = True
        Me.SmartGrid1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.SmartGrid1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Column1.CellEdit = Renvaren.Controls.SmartGrid.CellEditType.ComboBox
        Column1.EditMode = Renvaren.Controls.SmartGrid.EditMode.ClickAndOne
        Column1.HeaderText = "New Column"
        Me.SmartGrid1.Columns.Add(Column1)
        Me.SmartGrid1.FullRowSelect = True
        Me.SmartGrid1.HeaderBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.SmartGrid1.HeaderForeColor = System.Drawing.Color.White
        Me.SmartGrid1.KeyNavigation = True
        Me.SmartGrid1.Location = New System.Drawing.Point(3, 6)
        Me.SmartGrid1.Name = "SmartGrid1"
        Me.SmartGrid1.RowHeadersVisible = True
        Me.SmartGrid1.RowHeight = 19
        Me.SmartGrid1.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.SmartGrid1.SelectionForeColor = System.Drawing.SystemColors.ControlText
        Me.SmartGrid1.Size = New System.Drawing.Size(301, 240)
        Style1.Name = "CENTRADO"
        Style2.Name = "DIREITA"
        Style3.FormatString = "#,##0.00 ""€"""
        Style3.Name = "NUMERO"
        Style3.TextAlignment = Renvaren.Controls.SmartGrid.Alignment.right
        Style4.Name = "NORMAL"
        Style4.TextAlignment = Renvaren.Controls.SmartGrid.Alignment.left
        Style5.Name = "New Style"
        Me.SmartGrid1.Styles.Add(Style1)
        Me.SmartGrid1.Styles.Add(Style2)
        Me.SmartGrid1.Styles.Add(Style3)
        Me.SmartGrid1.Styles.Add(Style4)
        Me.SmartGrid1.Styles.Add(Style5)
        Me.SmartGrid1.TabIndex = 6
        '
        'tp2
        '
        Me.tp2.Controls.Add(Me.ChkSel)
        Me.tp2.Controls.Add(Me.ChkCabLin)
        Me.tp2.Controls.Add(Me.UpDnLt)
        Me.tp2.Controls.Add(Me.Label5)
        Me.tp2.Controls.Add(Me.UpDnLin)
        Me.tp2.Controls.Add(Me.Label4)
        Me.tp2.Controls.Add(Me.UpDnHd)
        Me.tp2.Controls.Add(Me.Label3)
        Me.tp2.Controls.Add(Me.UpDnColFx)
        Me.tp2.Controls.Add(Me.Label2)
        Me.tp2.Location = New System.Drawing.Point(0, 0)
        Me.tp2.Name = "tp2"
        Me.tp2.Size = New System.Drawing.Size(299, 246)
        Me.tp2.Text = "Outros"
        '
        'ChkSel
        '
        Me.ChkSel.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.ChkSel.Location = New System.Drawing.Point(144, 33)
        Me.ChkSel.Name = "ChkSel"
        Me.ChkSel.Size = New System.Drawing.Size(89, 20)
        Me.ChkSel.TabIndex = 19
        Me.ChkSel.Text = "Sel. Linha"
        '
        'ChkCabLin
        '
        Me.ChkCabLin.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.ChkCabLin.Location = New System.Drawing.Point(144, 6)
        Me.ChkCabLin.Name = "ChkCabLin"
        Me.ChkCabLin.Size = New System.Drawing.Size(89, 20)
        Me.ChkCabLin.TabIndex = 14
        Me.ChkCabLin.Text = "Cab.Linhas"
        '
        'UpDnLt
        '
        Me.UpDnLt.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.UpDnLt.Location = New System.Drawing.Point(78, 85)
        Me.UpDnLt.Name = "UpDnLt"
        Me.UpDnLt.Size = New System.Drawing.Size(60, 20)
        Me.UpDnLt.TabIndex = 9
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label5.Location = New System.Drawing.Point(3, 88)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(78, 17)
        Me.Label5.Text = "Tamanho Letra"
        '
        'UpDnLin
        '
        Me.UpDnLin.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.UpDnLin.Location = New System.Drawing.Point(78, 59)
        Me.UpDnLin.Name = "UpDnLin"
        Me.UpDnLin.Size = New System.Drawing.Size(60, 20)
        Me.UpDnLin.TabIndex = 6
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label4.Location = New System.Drawing.Point(3, 62)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(78, 17)
        Me.Label4.Text = "Alt. Linhas"
        '
        'UpDnHd
        '
        Me.UpDnHd.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.UpDnHd.Location = New System.Drawing.Point(78, 33)
        Me.UpDnHd.Name = "UpDnHd"
        Me.UpDnHd.Size = New System.Drawing.Size(60, 20)
        Me.UpDnHd.TabIndex = 4
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label3.Location = New System.Drawing.Point(3, 36)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(78, 17)
        Me.Label3.Text = "Alt. Cabeçalho"
        '
        'UpDnColFx
        '
        Me.UpDnColFx.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.UpDnColFx.Location = New System.Drawing.Point(78, 6)
        Me.UpDnColFx.Name = "UpDnColFx"
        Me.UpDnColFx.Size = New System.Drawing.Size(60, 20)
        Me.UpDnColFx.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label2.Location = New System.Drawing.Point(3, 9)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(78, 17)
        Me.Label2.Text = "Colunas Fixas"
        '
        'tp3
        '
        Me.tp3.Controls.Add(Me.Button10)
        Me.tp3.Controls.Add(Me.Button9)
        Me.tp3.Controls.Add(Me.Button8)
        Me.tp3.Controls.Add(Me.Button7)
        Me.tp3.Controls.Add(Me.Button6)
        Me.tp3.Controls.Add(Me.Button5)
        Me.tp3.Controls.Add(Me.Button4)
        Me.tp3.Controls.Add(Me.Button3)
        Me.tp3.Location = New System.Drawing.Point(0, 0)
        Me.tp3.Name = "tp3"
        Me.tp3.Size = New System.Drawing.Size(299, 246)
        Me.tp3.Text = "Cores"
        '
        'Button10
        '
        Me.Button10.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button10.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Button10.Location = New System.Drawing.Point(236, 84)
        Me.Button10.Name = "Button10"
        Me.Button10.Size = New System.Drawing.Size(56, 21)
        Me.Button10.TabIndex = 31
        Me.Button10.Text = "Letra"
        '
        'Button9
        '
        Me.Button9.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button9.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Button9.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Button9.Location = New System.Drawing.Point(3, 84)
        Me.Button9.Name = "Button9"
        Me.Button9.Size = New System.Drawing.Size(227, 21)
        Me.Button9.TabIndex = 30
        Me.Button9.Text = "Linha Selecionada"
        '
        'Button8
        '
        Me.Button8.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button8.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Button8.Location = New System.Drawing.Point(236, 30)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(56, 48)
        Me.Button8.TabIndex = 29
        Me.Button8.Text = "Letra"
        '
        'Button7
        '
        Me.Button7.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button7.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Button7.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Button7.Location = New System.Drawing.Point(3, 57)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(227, 21)
        Me.Button7.TabIndex = 28
        Me.Button7.Text = "Fundo alternativo - Linhas dados"
        '
        'Button6
        '
        Me.Button6.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button6.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Button6.Location = New System.Drawing.Point(236, 41)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(56, 21)
        Me.Button6.TabIndex = 27
        Me.Button6.Text = "Letra"
        Me.Button6.Visible = False
        '
        'Button5
        '
        Me.Button5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button5.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Button5.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Button5.Location = New System.Drawing.Point(3, 30)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(227, 21)
        Me.Button5.TabIndex = 26
        Me.Button5.Text = "Fundo - Linhas de dados"
        '
        'Button4
        '
        Me.Button4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button4.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Button4.Location = New System.Drawing.Point(236, 3)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(56, 21)
        Me.Button4.TabIndex = 25
        Me.Button4.Text = "Letra"
        '
        'Button3
        '
        Me.Button3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button3.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Button3.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Button3.Location = New System.Drawing.Point(3, 3)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(227, 21)
        Me.Button3.TabIndex = 24
        Me.Button3.Text = "Titulos das colunas"
        '
        'Teclado
        '
        '
        'PanelBase
        '
        Me.PanelBase.Controls.Add(Me.TabControl1)
        Me.PanelBase.Controls.Add(Me.Panel1)
        Me.PanelBase.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelBase.Location = New System.Drawing.Point(0, 0)
        Me.PanelBase.Name = "PanelBase"
        Me.PanelBase.Size = New System.Drawing.Size(307, 295)
        '
        'FrmGrelhaSQL
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(307, 298)
        Me.ControlBox = False
        Me.Controls.Add(Me.PanelBase)
        Me.Menu = Me.mainMenu1
        Me.Name = "FrmGrelhaSQL"
        Me.Text = "vcCFG"
        Me.Panel1.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.tp1.ResumeLayout(False)
        Me.tp2.ResumeLayout(False)
        Me.tp3.ResumeLayout(False)
        Me.PanelBase.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents eTitulo As System.Windows.Forms.Label
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents tp1 As System.Windows.Forms.TabPage
    Friend WithEvents btn_Del As System.Windows.Forms.Button
    Friend WithEvents btn_Ins As System.Windows.Forms.Button
    Friend WithEvents btn_down As System.Windows.Forms.Button
    Friend WithEvents btn_Up As System.Windows.Forms.Button
    Friend WithEvents SmartGrid1 As Renvaren.Controls.SmartGrid.SmartGrid
    Friend WithEvents tp2 As System.Windows.Forms.TabPage
    Friend WithEvents UpDnColFx As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents UpDnLt As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents UpDnLin As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents UpDnHd As System.Windows.Forms.NumericUpDown
    Friend WithEvents ChkCabLin As System.Windows.Forms.CheckBox
    Friend WithEvents CbEstilos As System.Windows.Forms.ComboBox
    Friend WithEvents ChkSel As System.Windows.Forms.CheckBox
    Friend WithEvents CbFields As System.Windows.Forms.ComboBox
    Friend WithEvents Teclado As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents NumCol As System.Windows.Forms.NumericUpDown
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents tp3 As System.Windows.Forms.TabPage
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button10 As System.Windows.Forms.Button
    Friend WithEvents Button9 As System.Windows.Forms.Button
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents PanelBase As System.Windows.Forms.Panel
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents GoMenuSave As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents goMenuCancel As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents goMenuIns As System.Windows.Forms.MenuItem
    Friend WithEvents goMenuDel As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem9 As System.Windows.Forms.MenuItem
    Friend WithEvents GoMenuUp As System.Windows.Forms.MenuItem
    Friend WithEvents GoMenuDown As System.Windows.Forms.MenuItem
End Class
