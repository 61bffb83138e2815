''' <summary>
''' Edits the end customer (consumer) of the assistance request that frmPedido is building. Load
''' shows Pedido.Consumidor; Gravar builds a new ssConsumidor from the boxes and hands it to
''' Pedido.InserirConsumidor, the only way in, since the property is read-only and a structure.
''' Sair closes without touching the request.
''' </summary>
Public Class frmFinal

    Private m_Pedido As clsPedido

    Public Sub New()
        MyBase.New()

        InitializeComponent()

    End Sub

    Public Sub New(ByVal Pedido As clsPedido)
        MyBase.New()

        InitializeComponent()

        m_Pedido = Pedido

    End Sub

    Private Sub ExitForm()
        InputPanel1.Enabled = False
        Close()
    End Sub

    Private Sub frmFinal_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        With m_Pedido.Consumidor
            EcrNome.Text = .Nome
            EcrMorada.Text = .Morada
            EcrLocalidade.Text = .Localidade
            EcrCPostal.Text = .CPostal
            EcrTelefone.Text = .Telefone
            EcrNotas.Text = .Notas
        End With
        EcrNome.Focus()
    End Sub

    ''' <summary>
    ''' Replaces the whole consumer block of the request with what the boxes hold and closes with
    ''' OK.
    ''' </summary>
    Private Sub GravarConsumidor()
        Dim Cons As ssConsumidor
        Cons.Clear()
        Cons.Nome = EcrNome.Text
        Cons.Morada = EcrMorada.Text
        Cons.Localidade = EcrLocalidade.Text
        Cons.CPostal = EcrCPostal.Text
        Cons.Telefone = EcrTelefone.Text
        Cons.Notas = EcrNotas.Text
        m_Pedido.InserirConsumidor(Cons)
        DialogResult = Windows.Forms.DialogResult.OK
        ExitForm()
    End Sub

    Private Sub btOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btOK.Click
        GravarConsumidor()
    End Sub

    Private Sub btcancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btcancel.Click
        ExitForm()
    End Sub

    ''' <summary>
    ''' Enter and Down go to the next box and Up to the previous one, as in frmPedido; Enter on
    ''' Notas goes to Gravar and Escape leaves without saving.
    ''' </summary>
    Private Sub CaixaTexto_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles EcrNome.KeyDown, EcrMorada.KeyDown, EcrLocalidade.KeyDown, EcrCPostal.KeyDown, EcrTelefone.KeyDown, EcrNotas.KeyDown
        Dim x As TextBox
        x = CType(sender, TextBox)
        If e.KeyCode = Keys.Down Or e.KeyCode = Keys.Enter Then
            If x Is EcrNome Then EcrMorada.Focus()
            If x Is EcrMorada Then EcrLocalidade.Focus()
            If x Is EcrLocalidade Then EcrCPostal.Focus()
            If x Is EcrCPostal Then EcrTelefone.Focus()
            If x Is EcrTelefone Then EcrNotas.Focus()
            If x Is EcrNotas Then btOK.Focus()
            e.Handled = True
        ElseIf e.KeyCode = Keys.Up Then
            If x Is EcrMorada Then EcrNome.Focus()
            If x Is EcrLocalidade Then EcrMorada.Focus()
            If x Is EcrCPostal Then EcrLocalidade.Focus()
            If x Is EcrTelefone Then EcrCPostal.Focus()
            If x Is EcrNotas Then EcrTelefone.Focus()
            e.Handled = True
        ElseIf e.KeyCode = Keys.Escape Then
            ExitForm()
            e.Handled = True
        End If
    End Sub

    Private Sub CaixaTexto_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles EcrNome.GotFocus, EcrMorada.GotFocus, EcrLocalidade.GotFocus, EcrCPostal.GotFocus, EcrTelefone.GotFocus, EcrNotas.GotFocus
        ' Selecting the whole text lets the next keystroke replace it.
        With CType(sender, TextBox)
            .SelectionStart = 0
            .SelectionLength = .Text.Length
        End With
    End Sub

End Class
