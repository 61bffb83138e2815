Imports System.Windows.Forms
Public Class FrmExport

    Private WithEvents m_Export As ClsExport

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub


    Public Sub New(ByVal sConnection As String, ByVal oInfo As EVBEFEN.Aplicacao.clsDadosApp)
        MyBase.New()
        InitializeComponent()
        ' The inventory ID is zero-padded to four digits, so an ID of 7 is passed as "0007".
        m_Export = New ClsExport(sConnection, EVBEFEN.Aplicacao.Variaveis.sConnSDF, oInfo.ID.ToString("0000"))
    End Sub

    Private Sub FrmExport_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' InfoInventario must run before Status is read; Status alone decides whether export is
        ' offered, showing Inventario when it is and Message when it is not.
        Me.m_Export.InfoInventario()
        If m_Export.Status Then
            Me.btExport.Enabled = True
            Me.lblINV.Text = Me.m_Export.Inventario
        Else
            Me.btExport.Enabled = False
            Me.lblINV.Text = Me.m_Export.Message
        End If
    End Sub

    Private Sub m_Export_OnBegin(ByVal Maximo As Integer) Handles m_Export.OnBegin
        With Me.Barra
            .Value = 0
            ' Maximo sets the bar's range, so each OnExecute call moves it one step.
            .Maximum = Maximo
            .Visible = True
        End With
        Me.PanExecute.Visible = True
        Me.Lblmsg.Text = "Passagem de dados..."
        ' Refresh repaints at once, because Exportar runs inside the click handler and the form
        ' gets no normal repaint until it returns.
        Me.Lblmsg.Refresh()
    End Sub

    Private Sub m_Export_OnExecute(ByVal Mensagem As String, ByVal Linha As Integer) Handles m_Export.OnExecute
        Me.Lblmsg.Text = "(" & Linha.ToString & ")Passagem de dados...[" & Mensagem & "]"
        Me.Lblmsg.Refresh()
        ' If more OnExecute calls arrive than Maximo allowed, the error from exceeding Maximum is
        ' swallowed and the bar stays full.
        Try
            Me.Barra.Value = Me.Barra.Value + 1
        Catch ex As Exception
        End Try
    End Sub

    Private Sub m_Export_OnEnd() Handles m_Export.onEnd
        Me.PanExecute.Visible = False
    End Sub

    Private Sub btExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btExport.Click
        ' Both buttons stay disabled through confirmation and export; btExport is re-enabled only
        ' on "No", so after any attempt it stays disabled while btCancel always returns.
        Me.btExport.Enabled = False
        Me.btCancel.Enabled = False
        If MsgBox("Confirma a exportação de dados", MsgBoxStyle.YesNo, "Exportar Inventário") = MsgBoxResult.Yes Then
            Me.Refresh()

            ' The checkbox state is passed as the send-all choice.
            If Me.m_Export.Exportar(ChkExport.Checked) Then
                MsgBox("Operação Concluída", MsgBoxStyle.Information, "Exportar Inventário")
            Else
                MsgBox(Me.m_Export.Message, MsgBoxStyle.Critical, "Erro na Exportação")
                Me.lblINV.Text = Me.m_Export.Message
            End If
        Else
            Me.btExport.Enabled = True
        End If
        Me.btCancel.Enabled = True
    End Sub

    Private Sub btCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btCancel.Click
        Me.Close()
    End Sub

End Class
