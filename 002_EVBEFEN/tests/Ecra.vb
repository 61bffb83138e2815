Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' Drives a job form as a user would: shows it, presses keys in its boxes, and closes the message
''' boxes it opens (answering them) while keeping their texts for the test to check.
''' </summary>
Friend NotInheritable Class Ecra
    Implements IDisposable

    Public ReadOnly Mensagens As New List(Of String)
    ''' <summary>The answer given to the next message boxes (OK, Yes, No...).</summary>
    Public Resposta As DialogResult = DialogResult.OK
    Private ReadOnly m_Timer As New Timer With {.Interval = 50}

    Public Sub New()
        AddHandler m_Timer.Tick, AddressOf FecharCaixas
        m_Timer.Start()
    End Sub

    Private Sub FecharCaixas(ByVal sender As Object, ByVal e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If f.GetType().Name = "MessageBoxForm" AndAlso f.Visible Then
                Mensagens.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                f.DialogResult = Resposta
            End If
        Next
    End Sub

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
