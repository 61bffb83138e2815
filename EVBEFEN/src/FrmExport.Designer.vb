<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmExport
    Inherits System.Windows.Forms.Form
#Region " Windows Form Designer generated code "

    '/// <summary>
    '/// Required method for Designer support - do not modify
    '/// the contents of this method with the code editor.
    '/// </summary>
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblINV = New System.Windows.Forms.Label()
        Me.btExport = New System.Windows.Forms.Button()
        Me.btCancel = New System.Windows.Forms.Button()
        Me.PanExecute = New System.Windows.Forms.Panel()
        Me.Lblmsg = New System.Windows.Forms.Label()
        Me.Barra = New System.Windows.Forms.ProgressBar()
        Me.MainMenu1 = New System.Windows.Forms.MainMenu()
        Me.ChkExport = New System.Windows.Forms.CheckBox()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(22, 8)
        Me.Label1.Size = New System.Drawing.Size(198, 40)
        Me.Label1.Text = "EXPORTAÇÃO DE CONTAGEM PARA O SISTEMA CENTRAL"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblINV
        '
        Me.lblINV.Location = New System.Drawing.Point(22, 52)
        Me.lblINV.Size = New System.Drawing.Size(198, 26)
        Me.lblINV.Text = "..."
        Me.lblINV.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'btExport
        '
        Me.btExport.Location = New System.Drawing.Point(22, 153)
        Me.btExport.Size = New System.Drawing.Size(198, 36)
        Me.btExport.Text = "Executar"
        '
        'btCancel
        '
        Me.btCancel.Location = New System.Drawing.Point(22, 192)
        Me.btCancel.Size = New System.Drawing.Size(198, 36)
        Me.btCancel.Text = "Cancelar"
        '
        'PanExecute
        '
        Me.PanExecute.Controls.Add(Me.Lblmsg)
        Me.PanExecute.Controls.Add(Me.Barra)
        Me.PanExecute.Location = New System.Drawing.Point(18, 100)
        Me.PanExecute.Size = New System.Drawing.Size(206, 44)
        Me.PanExecute.Visible = False
        '
        'Lblmsg
        '
        Me.Lblmsg.Location = New System.Drawing.Point(8, 4)
        Me.Lblmsg.Size = New System.Drawing.Size(190, 14)
        Me.Lblmsg.Text = "Label2"
        '
        'Barra
        '
        Me.Barra.Location = New System.Drawing.Point(6, 24)
        Me.Barra.Size = New System.Drawing.Size(194, 14)
        '
        'ChkExport
        '
        Me.ChkExport.Location = New System.Drawing.Point(24, 78)
        Me.ChkExport.Size = New System.Drawing.Size(194, 20)
        Me.ChkExport.Text = "Enviar todas as contagens"
        '
        'FrmExport
        '
        Me.Controls.Add(Me.ChkExport)
        Me.Controls.Add(Me.PanExecute)
        Me.Controls.Add(Me.btCancel)
        Me.Controls.Add(Me.btExport)
        Me.Controls.Add(Me.lblINV)
        Me.Controls.Add(Me.Label1)
        Me.Menu = Me.MainMenu1
        Me.Text = "Exportar Inventário"

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblINV As System.Windows.Forms.Label
    Friend WithEvents btExport As System.Windows.Forms.Button
    Friend WithEvents btCancel As System.Windows.Forms.Button
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents PanExecute As System.Windows.Forms.Panel
    Friend WithEvents Barra As System.Windows.Forms.ProgressBar
    Friend WithEvents Lblmsg As System.Windows.Forms.Label
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents ChkExport As System.Windows.Forms.CheckBox

#End Region

End Class
