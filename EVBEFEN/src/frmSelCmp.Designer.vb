Partial Class frmSelCmp
    Inherits System.Windows.Forms.Form

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

#Region " Windows Form Designer generated code "

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.InputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel
        Me.Painel01 = New System.Windows.Forms.Panel
        Me.lblTitulo = New System.Windows.Forms.Label
        Me.lblLista = New System.Windows.Forms.Label
        Me.GridDoc = New System.Windows.Forms.DataGrid
        Me.dados = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTextBoxColumn1 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.DataGridTextBoxColumn2 = New System.Windows.Forms.DataGridTextBoxColumn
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
        Me.Painel01.Controls.Add(Me.lblLista)
        Me.Painel01.Controls.Add(Me.GridDoc)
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
        Me.lblTitulo.Text = "Documento de Compra"
        '
        'lblLista
        '
        Me.lblLista.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblLista.Location = New System.Drawing.Point(3, 19)
        Me.lblLista.Name = "lblLista"
        Me.lblLista.Size = New System.Drawing.Size(232, 16)
        Me.lblLista.Text = "..."
        '
        'GridDoc
        '
        Me.GridDoc.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.GridDoc.CaptionVisible = False
        Me.GridDoc.Location = New System.Drawing.Point(3, 37)
        Me.GridDoc.Name = "GridDoc"
        Me.GridDoc.ReadOnly = True
        Me.GridDoc.Size = New System.Drawing.Size(232, 116)
        Me.GridDoc.TabIndex = 0
        Me.GridDoc.TableStyles.Add(Me.dados)
        '
        'dados
        '
        Me.dados.GridColumnStyles.Add(Me.DataGridTextBoxColumn1)
        Me.dados.GridColumnStyles.Add(Me.DataGridTextBoxColumn2)
        Me.dados.MappingName = "LISTA"
        '
        'DataGridTextBoxColumn1
        '
        Me.DataGridTextBoxColumn1.HeaderText = "Documento"
        Me.DataGridTextBoxColumn1.MappingName = "C1"
        Me.DataGridTextBoxColumn1.Width = 120
        '
        'DataGridTextBoxColumn2
        '
        Me.DataGridTextBoxColumn2.Format = "dd-MM-yyyy"
        Me.DataGridTextBoxColumn2.HeaderText = "Data"
        Me.DataGridTextBoxColumn2.MappingName = "C2"
        Me.DataGridTextBoxColumn2.Width = 70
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
        Me.btcancel.TabIndex = 2
        Me.btcancel.Text = "Sair"
        '
        'btOK
        '
        Me.btOK.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.btOK.Location = New System.Drawing.Point(139, 4)
        Me.btOK.Name = "btOK"
        Me.btOK.Size = New System.Drawing.Size(94, 24)
        Me.btOK.TabIndex = 1
        Me.btOK.Text = "Seleccionar"
        '
        'frmSelCmp
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.ClientSize = New System.Drawing.Size(240, 268)
        Me.ControlBox = False
        Me.Controls.Add(Me.Botoes)
        Me.Controls.Add(Me.Painel01)
        Me.MinimizeBox = False
        Me.Name = "frmSelCmp"
        Me.Text = "Compra"
        Me.Painel01.ResumeLayout(False)
        Me.Botoes.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region
#Region "Form Objects"
    Friend WithEvents InputPanel1 As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents Painel01 As System.Windows.Forms.Panel
    Friend WithEvents lblTitulo As System.Windows.Forms.Label
    Friend WithEvents lblLista As System.Windows.Forms.Label
    Friend WithEvents GridDoc As System.Windows.Forms.DataGrid
    Friend WithEvents dados As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTextBoxColumn1 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents DataGridTextBoxColumn2 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents Botoes As System.Windows.Forms.Panel
    Friend WithEvents btcancel As System.Windows.Forms.Button
    Friend WithEvents btOK As System.Windows.Forms.Button
#End Region

End Class
