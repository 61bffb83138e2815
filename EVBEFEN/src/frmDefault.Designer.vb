Partial Class frmDefault
    Inherits System.Windows.Forms.Form

	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		MyBase.Dispose(disposing)
	End Sub

#Region " Windows Form Designer generated code "

	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.Label1 = New System.Windows.Forms.Label
		Me.Label2 = New System.Windows.Forms.Label
		Me.EcrArm = New System.Windows.Forms.TextBox
		Me.EcrEncForn = New System.Windows.Forms.TextBox
		Me.Label3 = New System.Windows.Forms.Label
		Me.EcrGuiaForn = New System.Windows.Forms.TextBox
		Me.Label4 = New System.Windows.Forms.Label
		Me.EcrGuiaCli = New System.Windows.Forms.TextBox
		Me.Label5 = New System.Windows.Forms.Label
		Me.EcrFactura = New System.Windows.Forms.TextBox
		Me.Label6 = New System.Windows.Forms.Label
		Me.BtOk = New System.Windows.Forms.Button
		Me.BtCancel = New System.Windows.Forms.Button
		Me.MainMenu1 = New System.Windows.Forms.MainMenu
		Me.InputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel
		Me.EcrDescarga = New System.Windows.Forms.TextBox
		Me.Label7 = New System.Windows.Forms.Label
		Me.Linha1 = New System.Windows.Forms.Panel
		Me.EcrNum = New System.Windows.Forms.TextBox
		Me.Label8 = New System.Windows.Forms.Label
		Me.Panel3 = New System.Windows.Forms.Panel
		Me.EcrTab = New System.Windows.Forms.TabControl
		Me.PagCli = New System.Windows.Forms.TabPage
		Me.PagFor = New System.Windows.Forms.TabPage
		Me.PagPed = New System.Windows.Forms.TabPage
		Me.Panel1 = New System.Windows.Forms.Panel
		'
		'Label1
		'
		Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
		Me.Label1.Location = New System.Drawing.Point(4, 4)
		Me.Label1.Size = New System.Drawing.Size(238, 22)
		Me.Label1.Text = "Valores por defeito"
		Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopCenter
		'
		'Label2
		'
		Me.Label2.Location = New System.Drawing.Point(6, 6)
		Me.Label2.Size = New System.Drawing.Size(146, 22)
		Me.Label2.Text = "Armazem de Referência"
		'
		'EcrArm
		'
		Me.EcrArm.Location = New System.Drawing.Point(152, 6)
		Me.EcrArm.Size = New System.Drawing.Size(80, 20)
		Me.EcrArm.Text = "TextBox1"
		'
		'EcrEncForn
		'
		Me.EcrEncForn.Location = New System.Drawing.Point(154, 6)
		Me.EcrEncForn.Size = New System.Drawing.Size(76, 20)
		Me.EcrEncForn.Text = "TextBox1"
		'
		'Label3
		'
		Me.Label3.Location = New System.Drawing.Point(6, 4)
		Me.Label3.Size = New System.Drawing.Size(146, 22)
		Me.Label3.Text = "Encomenda Fornecedor"
		'
		'EcrGuiaForn
		'
		Me.EcrGuiaForn.Location = New System.Drawing.Point(154, 30)
		Me.EcrGuiaForn.Size = New System.Drawing.Size(76, 20)
		Me.EcrGuiaForn.Text = "TextBox2"
		'
		'Label4
		'
		Me.Label4.Location = New System.Drawing.Point(6, 30)
		Me.Label4.Size = New System.Drawing.Size(146, 22)
		Me.Label4.Text = "Guia de Fornecedor"
		'
		'EcrGuiaCli
		'
		Me.EcrGuiaCli.Location = New System.Drawing.Point(156, 28)
		Me.EcrGuiaCli.Size = New System.Drawing.Size(74, 20)
		Me.EcrGuiaCli.Text = "TextBox3"
		'
		'Label5
		'
		Me.Label5.Location = New System.Drawing.Point(6, 28)
		Me.Label5.Size = New System.Drawing.Size(146, 22)
		Me.Label5.Text = "Doc(s). de Transporte"
		'
		'EcrFactura
		'
		Me.EcrFactura.Location = New System.Drawing.Point(156, 4)
		Me.EcrFactura.Size = New System.Drawing.Size(74, 20)
		Me.EcrFactura.Text = "TextBox4"
		'
		'Label6
		'
		Me.Label6.Location = New System.Drawing.Point(6, 4)
		Me.Label6.Size = New System.Drawing.Size(146, 20)
		Me.Label6.Text = "Factura "
		'
		'BtOk
		'
		Me.BtOk.Location = New System.Drawing.Point(8, 162)
		Me.BtOk.Size = New System.Drawing.Size(98, 22)
		Me.BtOk.Text = "Ok"
		'
		'BtCancel
		'
		Me.BtCancel.Location = New System.Drawing.Point(129, 162)
		Me.BtCancel.Size = New System.Drawing.Size(99, 22)
		Me.BtCancel.Text = "Cancelar"
		'
		'EcrDescarga
		'
		Me.EcrDescarga.Location = New System.Drawing.Point(74, 62)
		Me.EcrDescarga.Size = New System.Drawing.Size(156, 20)
		Me.EcrDescarga.Text = "TextBox2"
		'
		'Label7
		'
		Me.Label7.Location = New System.Drawing.Point(8, 62)
		Me.Label7.Size = New System.Drawing.Size(64, 20)
		Me.Label7.Text = "Descarga"
		'
		'Linha1
		'
		Me.Linha1.BackColor = System.Drawing.SystemColors.ActiveCaption
		Me.Linha1.Location = New System.Drawing.Point(4, 54)
		Me.Linha1.Size = New System.Drawing.Size(226, 4)
		'
		'EcrNum
		'
		Me.EcrNum.Location = New System.Drawing.Point(152, 38)
		Me.EcrNum.Size = New System.Drawing.Size(80, 20)
		Me.EcrNum.Text = "TextBox3"
		'
		'Label8
		'
		Me.Label8.Location = New System.Drawing.Point(6, 38)
		Me.Label8.Size = New System.Drawing.Size(146, 20)
		Me.Label8.Text = "Nº Ult. Pedido"
		'
		'Panel3
		'
		Me.Panel3.Controls.Add(Me.EcrTab)
		Me.Panel3.Location = New System.Drawing.Point(0, 30)
		Me.Panel3.Size = New System.Drawing.Size(500, 128)
		'
		'EcrTab
		'
		Me.EcrTab.Controls.Add(Me.PagCli)
		Me.EcrTab.Controls.Add(Me.PagFor)
		Me.EcrTab.Controls.Add(Me.PagPed)
		Me.EcrTab.SelectedIndex = 0
		Me.EcrTab.Size = New System.Drawing.Size(618, 122)
		'
		'PagCli
		'
		Me.PagCli.Controls.Add(Me.Label5)
		Me.PagCli.Controls.Add(Me.EcrGuiaCli)
		Me.PagCli.Controls.Add(Me.Linha1)
		Me.PagCli.Controls.Add(Me.Label7)
		Me.PagCli.Controls.Add(Me.EcrDescarga)
		Me.PagCli.Controls.Add(Me.Label6)
		Me.PagCli.Controls.Add(Me.EcrFactura)
		Me.PagCli.Location = New System.Drawing.Point(4, 4)
		Me.PagCli.Size = New System.Drawing.Size(610, 96)
		Me.PagCli.Text = "Clientes"
		'
		'PagFor
		'
		Me.PagFor.Controls.Add(Me.Label3)
		Me.PagFor.Controls.Add(Me.EcrEncForn)
		Me.PagFor.Controls.Add(Me.Label4)
		Me.PagFor.Controls.Add(Me.EcrGuiaForn)
		Me.PagFor.Location = New System.Drawing.Point(4, 4)
		Me.PagFor.Size = New System.Drawing.Size(610, 96)
		Me.PagFor.Text = "Fornecedores"
		'
		'PagPed
		'
		Me.PagPed.Controls.Add(Me.Label2)
		Me.PagPed.Controls.Add(Me.EcrArm)
		Me.PagPed.Controls.Add(Me.Label8)
		Me.PagPed.Controls.Add(Me.EcrNum)
		Me.PagPed.Location = New System.Drawing.Point(4, 4)
		Me.PagPed.Size = New System.Drawing.Size(610, 96)
		Me.PagPed.Text = "Outros"
		'
		'Panel1
		'
		Me.Panel1.BackColor = System.Drawing.SystemColors.ActiveCaption
		Me.Panel1.Location = New System.Drawing.Point(-12, 23)
		Me.Panel1.Size = New System.Drawing.Size(440, 2)
		'
		'frmDefault
		'
		Me.ClientSize = New System.Drawing.Size(618, 270)
		Me.Controls.Add(Me.Panel1)
		Me.Controls.Add(Me.Panel3)
		Me.Controls.Add(Me.BtOk)
		Me.Controls.Add(Me.BtCancel)
		Me.Controls.Add(Me.Label1)
		Me.Menu = Me.MainMenu1
		Me.Text = "CFG"

	End Sub
#End Region

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents EcrArm As System.Windows.Forms.TextBox
    Friend WithEvents EcrEncForn As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents EcrGuiaForn As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents EcrGuiaCli As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents BtOk As System.Windows.Forms.Button
    Friend WithEvents BtCancel As System.Windows.Forms.Button
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents InputPanel1 As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents EcrDescarga As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents EcrNum As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents EcrFactura As System.Windows.Forms.TextBox
    Friend WithEvents EcrTab As System.Windows.Forms.TabControl
    Friend WithEvents PagCli As System.Windows.Forms.TabPage
    Friend WithEvents PagFor As System.Windows.Forms.TabPage
    Friend WithEvents PagPed As System.Windows.Forms.TabPage
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Linha1 As System.Windows.Forms.Panel

End Class
