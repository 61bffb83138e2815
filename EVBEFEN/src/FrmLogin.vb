''' <summary>
''' Login dialog: the caller sets User before showing it and reads Ok after it closes to learn
''' whether the credentials passed.
''' </summary>
Public Class frmLogin

    ''' <summary>
    ''' Supplied by the caller through User, since ValidarForm calls ValidarUser and reads Message
    ''' on it; it must be set before the user can submit.
    ''' </summary>
    Private m_User As Aplicacao.ClsGereUsers
    ''' <summary>
    ''' Becomes True only after ValidarUser succeeds; Load and ExitForm reset it, so closing any
    ''' other way reports False.
    ''' </summary>
    Private m_Ok As Boolean

    Public Sub New(ByVal Empresa As String)
        MyBase.New()
        InitializeComponent()
        Me.lblEmpresa.Text = Empresa
    End Sub

    Public Property User() As Aplicacao.ClsGereUsers
        Get
            User = m_User
        End Get
        Set(ByVal Value As Aplicacao.ClsGereUsers)
            m_User = Value
        End Set
    End Property

    Public ReadOnly Property Ok() As Boolean
        Get
            Ok = m_Ok
        End Get
    End Property

    Private Sub frmLogin_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        m_Ok = False
    End Sub

    Private Sub TxtUser_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtSenha.GotFocus, TxtUser.GotFocus
    End Sub

    ''' <summary>
    ''' The on-screen keyboard is switched off before it is disposed, so it is not left open after
    ''' the dialog closes.
    ''' </summary>
    Private Sub frmLogin_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed

        'Eliminar teclado virtual
        With Me.InputPanel1
            .Enabled = False
            .Dispose()
        End With
    End Sub

    Private Sub btCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btCancel.Click
        Me.ExitForm()
    End Sub

    Private Sub BtOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtOk.Click
        Me.ValidarForm()
    End Sub

    ''' <summary>
    ''' Focus given to the form goes straight to the user name box.
    ''' </summary>
    Private Sub frmLogin_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.GotFocus
        Me.TxtUser.Focus()
    End Sub

    Private Sub ExitForm()
        m_Ok = False
        Me.Close()
    End Sub

    Private Sub ValidarForm()
        ' Both buttons stay disabled while ValidarUser runs, which stops a second submit or a
        ' cancel mid-check; they are re-enabled only on failure.
        Me.BtOk.Enabled = False
        Me.btCancel.Enabled = False

        If Me.User.ValidarUser(Me.TxtUser.Text, Me.TxtSenha.Text) Then
            m_Ok = True
            Me.Close()
        Else
            ' On failure the dialog stays open and shows User.Message, then returns to the user
            ' name box for another attempt.
            MsgBox(Me.User.Message, MsgBoxStyle.OkOnly, Me.Text)
            Me.BtOk.Enabled = True
            Me.btCancel.Enabled = True
            Me.TxtUser.Focus()
        End If
    End Sub

    Private Sub TxtSenha_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtSenha.KeyDown
        ' In the password box Down or Enter submits, Up returns to the user name box and Escape
        ' cancels.
        If e.KeyCode = Keys.Down Or e.KeyCode = Keys.Enter Then
            Me.ValidarForm()
        ElseIf e.KeyCode = Keys.Up Then
            Me.TxtUser.Focus()
        ElseIf e.KeyCode = Keys.Escape Then
            Me.ExitForm()
        End If
    End Sub

    Private Sub TxtUser_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtUser.KeyDown
        ' In the user name box Down or Enter only moves to the password box; submitting is left to
        ' the password box or the Ok button.
        If e.KeyCode = Keys.Down Or e.KeyCode = Keys.Enter Then
            Me.TxtSenha.Focus()
        ElseIf e.KeyCode = Keys.Escape Then
            Me.ExitForm()
        End If
    End Sub


End Class
