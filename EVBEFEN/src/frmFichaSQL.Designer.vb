<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFichaSQL
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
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
        Dim ItemTextBox1 As Renvaren.Controls.DetailView.ItemTextBox = New Renvaren.Controls.DetailView.ItemTextBox
        Dim ItemTextBox2 As Renvaren.Controls.DetailView.ItemTextBox = New Renvaren.Controls.DetailView.ItemTextBox
        Dim ItemTextBox3 As Renvaren.Controls.DetailView.ItemTextBox = New Renvaren.Controls.DetailView.ItemTextBox
        Dim ItemTextBox4 As Renvaren.Controls.DetailView.ItemTextBox = New Renvaren.Controls.DetailView.ItemTextBox
        Dim ItemTextBox5 As Renvaren.Controls.DetailView.ItemTextBox = New Renvaren.Controls.DetailView.ItemTextBox
        Dim ItemTextBox6 As Renvaren.Controls.DetailView.ItemTextBox = New Renvaren.Controls.DetailView.ItemTextBox
        Dim ItemTextBox7 As Renvaren.Controls.DetailView.ItemTextBox = New Renvaren.Controls.DetailView.ItemTextBox
        Dim ItemTextBox8 As Renvaren.Controls.DetailView.ItemTextBox = New Renvaren.Controls.DetailView.ItemTextBox
        Dim ItemTextBox9 As Renvaren.Controls.DetailView.ItemTextBox = New Renvaren.Controls.DetailView.ItemTextBox
        Dim ItemTextBox10 As Renvaren.Controls.DetailView.ItemTextBox = New Renvaren.Controls.DetailView.ItemTextBox
        Dim ItemTextBox11 As Renvaren.Controls.DetailView.ItemTextBox = New Renvaren.Controls.DetailView.ItemTextBox
        Dim ItemTextBox12 As Renvaren.Controls.DetailView.ItemTextBox = New Renvaren.Controls.DetailView.ItemTextBox
        Dim ItemTextBox13 As Renvaren.Controls.DetailView.ItemTextBox = New Renvaren.Controls.DetailView.ItemTextBox
        Dim ItemTextBox14 As Renvaren.Controls.DetailView.ItemTextBox = New Renvaren.Controls.DetailView.ItemTextBox
        Dim ItemTextBox15 As Renvaren.Controls.DetailView.ItemTextBox = New Renvaren.Controls.DetailView.ItemTextBox
        Dim ItemTextBox16 As Renvaren.Controls.DetailView.ItemTextBox = New Renvaren.Controls.DetailView.ItemTextBox
        Dim ItemTextBox17 As Renvaren.Controls.DetailView.ItemTextBox = New Renvaren.Controls.DetailView.ItemTextBox
        Dim ItemTextBox18 As Renvaren.Controls.DetailView.ItemTextBox = New Renvaren.Controls.DetailView.ItemTextBox
        Dim ItemTextBox19 As Renvaren.Controls.DetailView.ItemTextBox = New Renvaren.Controls.DetailView.ItemTextBox
        Dim ItemTextBox20 As Renvaren.Controls.DetailView.ItemTextBox = New Renvaren.Controls.DetailView.ItemTextBox
        Dim ItemTextBox21 As Renvaren.Controls.DetailView.ItemTextBox = New Renvaren.Controls.DetailView.ItemTextBox
        Dim ItemTextBox22 As Renvaren.Controls.DetailView.ItemTextBox = New Renvaren.Controls.DetailView.ItemTextBox
        Dim ItemTextBox23 As Renvaren.Controls.DetailView.ItemTextBox = New Renvaren.Controls.DetailView.ItemTextBox
        Dim ItemTextBox24 As Renvaren.Controls.DetailView.ItemTextBox = New Renvaren.Controls.DetailView.ItemTextBox
        Dim ItemTextBox25 As Renvaren.Controls.DetailView.ItemTextBox = New Renvaren.Controls.DetailView.ItemTextBox
        Me.mainMenu1 = New System.Windows.Forms.MainMenu
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.eTitulo = New System.Windows.Forms.Label
        Me.eView = New Renvaren.Controls.DetailView.DetailView
        Me.btn_Exit = New System.Windows.Forms.Button
        Me.lblFont = New System.Windows.Forms.Label
        Me.PanelBase = New System.Windows.Forms.Panel
        Me.Teclado = New Microsoft.WindowsCE.Forms.InputPanel
        Me.btn_Previous = New System.Windows.Forms.Button
        Me.btn_next = New System.Windows.Forms.Button
        Me.Panel1.SuspendLayout()
        Me.PanelBase.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BackColor = System.Drawing.Color.Maroon
        Me.Panel1.Controls.Add(Me.eTitulo)
        Me.Panel1.Location = New System.Drawing.Point(3, 3)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(393, 18)
        '
        'eTitulo
        '
        Me.eTitulo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.eTitulo.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.eTitulo.ForeColor = System.Drawing.Color.White
        Me.eTitulo.Location = New System.Drawing.Point(0, 0)
        Me.eTitulo.Name = "eTitulo"
        Me.eTitulo.Size = New System.Drawing.Size(393, 18)
        Me.eTitulo.Text = "Label1"
        Me.eTitulo.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'eView
        '
        Me.eView.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.eView.ArrowStyle = Renvaren.Controls.DetailView.RenvarenArrowStyle.Themes
        Me.eView.AutoScrollMargin = New System.Drawing.Size(3, 0)
        Me.eView.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        ItemTextBox1.AutoHeight = True
        ItemTextBox1.Border = True
        ItemTextBox1.Height = 17
        ItemTextBox1.Label = "Eu :"
        ItemTextBox1.LabelFont = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        ItemTextBox1.MultiLine = True
        ItemTextBox2.AutoHeight = True
        ItemTextBox2.Border = True
        ItemTextBox2.Height = 17
        ItemTextBox2.Label = "Designação :"
        Me.eView.Items.Add(ItemTextBox1)
        Me.eView.Items.Add(ItemTextBox2)
        Me.eView.Items.Add(ItemTextBox3)
        Me.eView.Items.Add(ItemTextBox4)
        Me.eView.Items.Add(ItemTextBox5)
        Me.eView.Items.Add(ItemTextBox6)
        Me.eView.Items.Add(ItemTextBox7)
        Me.eView.Items.Add(ItemTextBox8)
        Me.eView.Items.Add(ItemTextBox9)
        Me.eView.Items.Add(ItemTextBox10)
        Me.eView.Items.Add(ItemTextBox11)
        Me.eView.Items.Add(ItemTextBox12)
        Me.eView.Items.Add(ItemTextBox13)
        Me.eView.Items.Add(ItemTextBox14)
        Me.eView.Items.Add(ItemTextBox15)
        Me.eView.Items.Add(ItemTextBox16)
        Me.eView.Items.Add(ItemTextBox17)
        Me.eView.Items.Add(ItemTextBox18)
        Me.eView.Items.Add(ItemTextBox19)
        Me.eView.Items.Add(ItemTextBox20)
        Me.eView.Items.Add(ItemTextBox21)
        Me.eView.Items.Add(ItemTextBox22)
        Me.eView.Items.Add(ItemTextBox23)
        Me.eView.Items.Add(ItemTextBox24)
        Me.eView.Items.Add(ItemTextBox25)
        Me.eView.KeyNavigation = True
        Me.eView.LabelWidth = 70
        Me.eView.Location = New System.Drawing.Point(3, 21)
        Me.eView.Name = "eView"
        Me.eView.SeparatorWidth = 2
        Me.eView.Size = New System.Drawing.Size(393, 217)
        Me.eView.TabIndex = 1
        '
        'btn_Exit
        '
        Me.btn_Exit.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_Exit.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.btn_Exit.Location = New System.Drawing.Point(56, 244)
        Me.btn_Exit.Name = "btn_Exit"
        Me.btn_Exit.Size = New System.Drawing.Size(280, 22)
        Me.btn_Exit.TabIndex = 2
        Me.btn_Exit.Text = "Fechar"
        '
        'lblFont
        '
        Me.lblFont.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.lblFont.Location = New System.Drawing.Point(16, 68)
        Me.lblFont.Name = "lblFont"
        Me.lblFont.Size = New System.Drawing.Size(49, 22)
        Me.lblFont.Text = "Label1"
        Me.lblFont.Visible = False
        '
        'PanelBase
        '
        Me.PanelBase.Controls.Add(Me.btn_next)
        Me.PanelBase.Controls.Add(Me.btn_Previous)
        Me.PanelBase.Controls.Add(Me.Panel1)
        Me.PanelBase.Controls.Add(Me.lblFont)
        Me.PanelBase.Controls.Add(Me.eView)
        Me.PanelBase.Controls.Add(Me.btn_Exit)
        Me.PanelBase.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelBase.Location = New System.Drawing.Point(0, 0)
        Me.PanelBase.Name = "PanelBase"
        Me.PanelBase.Size = New System.Drawing.Size(399, 269)
        '
        'btn_Previous
        '
        Me.btn_Previous.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btn_Previous.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btn_Previous.Location = New System.Drawing.Point(4, 244)
        Me.btn_Previous.Name = "btn_Previous"
        Me.btn_Previous.Size = New System.Drawing.Size(46, 22)
        Me.btn_Previous.TabIndex = 3
        Me.btn_Previous.Text = "<<"
        '
        'btn_next
        '
        Me.btn_next.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_next.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btn_next.Location = New System.Drawing.Point(342, 244)
        Me.btn_next.Name = "btn_next"
        Me.btn_next.Size = New System.Drawing.Size(54, 22)
        Me.btn_next.TabIndex = 4
        Me.btn_next.Text = ">>"
        '
        'frmFichaSQL
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(399, 293)
        Me.ControlBox = False
        Me.Controls.Add(Me.PanelBase)
        Me.Menu = Me.mainMenu1
        Me.Name = "frmFicha"
        Me.Text = "vmFicha"
        Me.Panel1.ResumeLayout(False)
        Me.PanelBase.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents eTitulo As System.Windows.Forms.Label
    Friend WithEvents eView As Renvaren.Controls.DetailView.DetailView
    Friend WithEvents btn_Exit As System.Windows.Forms.Button
    Friend WithEvents lblFont As System.Windows.Forms.Label
    Friend WithEvents PanelBase As System.Windows.Forms.Panel
    Friend WithEvents Teclado As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents btn_next As System.Windows.Forms.Button
    Friend WithEvents btn_Previous As System.Windows.Forms.Button
End Class
