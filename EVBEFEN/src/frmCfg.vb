''' <summary>
''' Configuration form that loads connection settings into the text boxes, writes edited values back
''' to the install file and tests the SQL Server link.
''' </summary>
Public Class frmCfg

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Must be set before the form loads, because Load passes it to the ClsGetConnection
    ''' constructor.
    ''' </summary>
    Public Property PathInstall() As String
        Get
            Return m_PathInstall
        End Get
        Set(ByVal value As String)
            m_PathInstall = value
        End Set
    End Property
    Private m_PathInstall As String
    Private AppCfg As EVBEFEN.Aplicacao.ClsGetConnection
    Private Sub MenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem1.Click
        Me.Close()
    End Sub

    Private Sub frmCfg_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' AppCfg is created only here, so btGrava_Click depends on Load having run first.
        AppCfg = New EVBEFEN.Aplicacao.ClsGetConnection(PathInstall)
        ' Filling the boxes raises TextChanged; with this flag off, that handler leaves
        ' btGrava.Enabled untouched during the load.
        bEnableEventChange = False

        With AppCfg
            .GetConnection(EVBEFEN.Aplicacao.Variaveis.sInstFile)
            EcrLic.Text = .FileLicenca
            EcrID.Text = .ID.ToString
            TxtBD.Text = .BaseDados
            TxtServer.Text = .Servidor
            TxtUser.Text = .Utilizador
            TxtPwd.Text = .Senha
        End With
        ' The designer leaves index 0 (About) selected, so moving to 1 raises
        ' SelectedIndexChanged, which enables the input panel.
        TabControl1.SelectedIndex = 1
        bEnableEventChange = True
    End Sub
    Private bEnableEventChange As Boolean
    Private Sub btGrava_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btGrava.Click
        'Grava as cfg no local path

        With AppCfg
            .Senha = TxtPwd.Text
            .Utilizador = TxtUser.Text
            .Servidor = TxtServer.Text
            .BaseDados = TxtBD.Text
            .FileLicenca = EcrLic.Text
            ' Val reads only the leading number, so "7x" gives 7 and empty gives 0; CInt then
            ' rounds any fraction to an Integer.
            .ID = CInt(Val(EcrID.Text))

            ' The file is written first; if that fails, the connection test is skipped and only
            ' the error message is shown.
            If .GravarFicheiro(EVBEFEN.Aplicacao.Variaveis.sInstFile) = False Then

                MsgBox(.Message)
            Else
                'cria a ligação    
                Dim cn As System.Data.SqlClient.SqlConnection = New SqlClient.SqlConnection(.ConnectionString)
                'Atribui a string de conexão
                Try
                    ' Only SqlException is caught here; any other exception from Open propagates
                    ' to the caller.
                    cn.Open()
                    MsgBox("DADOS GRAVADOS E LIGAÇÃO OPERACIONAL")
                Catch ex As SqlClient.SqlException
                    MsgBox("DADOS GRAVADOS! VERIFIQUE LIGAÇÃO." & Chr(13) & ex.Message)
                Finally
                    cn.Dispose()
                End Try
            End If
        End With
    End Sub

    ''' <summary>
    ''' One handler serves all six fields.
    ''' </summary>
    Private Sub TxtServer_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtServer.TextChanged, TxtBD.TextChanged, EcrLic.TextChanged, EcrID.TextChanged, TxtUser.TextChanged, TxtPwd.TextChanged
        If bEnableEventChange Then
            btGrava.Enabled = True
        End If
    End Sub

    Private Sub TxtServer_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtServer.GotFocus, TxtBD.GotFocus, EcrLic.GotFocus, EcrID.GotFocus, TxtUser.GotFocus, TxtPwd.GotFocus
        'focus
        If Not (Me.InputPanel1.Enabled) Then
            Me.InputPanel1.Enabled = True
        End If
    End Sub

    Private Sub InputPanel1_EnabledChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InputPanel1.EnabledChanged
        If Me.InputPanel1.Enabled Then
            ' Shrinks the tab control by the keyboard's height so the lower fields stay visible
            ' above it.
            Me.TabControl1.Height = Me.Height - Me.InputPanel1.Bounds.Height
        Else
            Me.TabControl1.Height = Me.Height
        End If
    End Sub

    Private Sub frmCfg_Closed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        Me.InputPanel1.Dispose()
    End Sub

    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        ' The About tab has no inputs, so the keyboard is hidden there and shown on the Registo
        ' tab.
        If Me.TabControl1.SelectedIndex = 0 Then
            Me.InputPanel1.Enabled = False
        Else
            Me.InputPanel1.Enabled = True
        End If
    End Sub
End Class
