Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' Drives a job form as a user would: shows it, presses keys in its boxes, and, from a timer that
''' runs inside their modal loops, answers the message boxes it opens (keeping their texts for the
''' test to check) and hands the dialogs it opens to the actions queued with Quando. Forms open
''' before the Ecra was made (left by other tests) are left alone.
''' </summary>
Friend NotInheritable Class Ecra
    Implements IDisposable

    Public ReadOnly Mensagens As New List(Of String)
    ''' <summary>
    ''' The answer given to every message box; None (the default) answers as a user confirming
    ''' would: Yes to a Yes/No box, OK to any other.
    ''' </summary>
    Public Resposta As DialogResult = DialogResult.None
    Private ReadOnly m_Timer As New Timer With {.Interval = 50}
    Private ReadOnly m_Vistas As New HashSet(Of Form)(Application.OpenForms.Cast(Of Form)())
    Private ReadOnly m_Accoes As New List(Of KeyValuePair(Of Type, Action(Of Form)))

    Public Sub New()
        AddHandler m_Timer.Tick, AddressOf Verificar
        m_Timer.Start()
    End Sub

    ''' <summary>The next dialog of type T that opens gets this action (queued actions run in order).</summary>
    Public Sub Quando(Of T As Form)(ByVal accao As Action(Of T))
        m_Accoes.Add(New KeyValuePair(Of Type, Action(Of Form))(GetType(T), Sub(f) accao(CType(f, T))))
    End Sub

    ''' <summary>Handles one open form per tick: a message box not yet answered, else the form the next action waits for.</summary>
    Private Sub Verificar(ByVal sender As Object, ByVal e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If Not f.Visible OrElse m_Vistas.Contains(f) Then Continue For
            If f.GetType().Name = "MessageBoxForm" Then
                m_Vistas.Add(f)
                Mensagens.Add(CStr(Campo(f, "msgbox_text")))
                If Resposta <> DialogResult.None Then
                    f.DialogResult = Resposta
                Else
                    f.DialogResult = If(CType(Campo(f, "msgbox_buttons"), MessageBoxButtons) = MessageBoxButtons.YesNo, DialogResult.Yes, DialogResult.OK)
                End If
                Return
            End If
            If m_Accoes.Count > 0 AndAlso m_Accoes(0).Key Is f.GetType() Then
                Dim accao As Action(Of Form) = m_Accoes(0).Value
                m_Accoes.RemoveAt(0)
                accao(f)
                Return
            End If
        Next
    End Sub

    ''' <summary>Mono's message box keeps its text and buttons in private fields.</summary>
    Private Shared Function Campo(ByVal f As Form, ByVal nome As String) As Object
        Return f.GetType().GetField(nome, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)
    End Function

    Public Shared Sub Mostrar(ByVal f As Form)
        f.Show()
        Application.DoEvents()
    End Sub

    ''' <summary>A key pressed in a box: its KeyDown handlers run as for a real key.</summary>
    Public Shared Sub Tecla(ByVal c As Control, ByVal k As Keys)
        c.Focus()
        GetType(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, New Object() {New KeyEventArgs(k)})
        Application.DoEvents()
    End Sub

    ''' <summary>The last message shown, or "" when none was.</summary>
    Public ReadOnly Property Ultima() As String
        Get
            Return If(Mensagens.Count = 0, "", Mensagens(Mensagens.Count - 1))
        End Get
    End Property

    Public Sub Dispose() Implements IDisposable.Dispose
        m_Timer.Dispose()
    End Sub
End Class
