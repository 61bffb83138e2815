Imports EVBEFEN.Aplicacao

Public Class frmDefault

#Region "Propiedades"
    Private m_Connection As String
	Private m_App As clsDadosApp
    Private m_User As ClsGereUsers
#End Region

#Region "Metodos"

	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

	End Sub

	Public Sub New(ByVal sConnect As String, ByVal oApp As clsDadosApp, ByVal oUser As ClsGereUsers)
		MyBase.New()


		'This call is required by the Windows Form Designer.
		InitializeComponent()

		'Add any initialization after the InitializeComponent() call
		m_App = oApp
		m_Connection = Aplicacao.Variaveis.sConnectionDados
		m_User = oUser

	End Sub

	Private Sub frmDefault_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
		' The designer draws this separator 4 pixels high; loading thins it to a 1-pixel line.
		Linha1.Height = 1
		MostraDados()
	End Sub


	Private Sub MostraDados()
		With m_App
			EcrArm.Text = .Armazem
			EcrEncForn.Text = .FornecedorEncomenda
			EcrGuiaForn.Text = .FornecedorGuia
			EcrGuiaCli.Text = .ClienteTransporte
			EcrFactura.Text = .ClienteFactura
			EcrDescarga.Text = .Descarga
			' The number is padded to six digits, so 42 shows as "000042".
			EcrNum.Text = .Numero.ToString("000000")
		End With
	End Sub

	''' <summary>
	''' Cancel closes without copying the text boxes back, so edits never reach m_App.
	''' </summary>
	Private Sub BtCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtCancel.Click
		ExitForm()
	End Sub

	Private Sub BtOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtOk.Click
		' The text defaults are written into m_App before the number is parsed, so an invalid
		' number leaves them changed in m_App but not saved.
		With m_App
			.Armazem = EcrArm.Text
			.FornecedorEncomenda = EcrEncForn.Text
			.FornecedorGuia = EcrGuiaForn.Text
			.ClienteFactura = EcrFactura.Text
			.ClienteTransporte = EcrGuiaCli.Text
			.Descarga = EcrDescarga.Text

			Try
				' "000042" parses to 42, while empty or non-numeric text throws, which keeps the
				' form open.
				.Numero = CInt(EcrNum.Text)
			Catch Err As Exception
				MsgBox("Numero Inválido:" & Err.Message)
				Exit Sub
			End Try

			' Data is saved and the form closed only when VerificarDefault passes.
			If .VerificarDefault(m_Connection) Then
				.GravarDados()
				ExitForm()
			Else
				If MsgBox(.Message & ControlChars.Cr & "Gravar Dados", MsgBoxStyle.YesNo, Nothing) = MsgBoxResult.Yes Then
				End If
			End If
		End With
	End Sub


    ''' <summary>
    ''' The soft keyboard panel is disabled before closing so it does not stay on screen.
    ''' </summary>
    Private Sub ExitForm()
        Me.InputPanel1.Enabled = False
        Me.Close()
    End Sub

#End Region

End Class
