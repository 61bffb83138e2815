''' <summary>
''' List picker: the caller sets Lista, shows the form, then reads Ok and, when True,
''' Lista.LinhaSel.
''' </summary>
Public Class frmListaCfg

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private m_Lista As ClsFileCfg
    Private m_ok As Boolean

    Public Property Lista() As ClsFileCfg
        Get
            Lista = m_Lista
        End Get
        Set(ByVal Value As ClsFileCfg)
            m_Lista = Value
        End Set
    End Property

    Public Property Ok() As Boolean
        Get
            Ok = m_ok
        End Get
        Set(ByVal Value As Boolean)
            m_ok = Value
        End Set
    End Property

    ''' <summary>
    ''' Lista is read 1-based (Texto(1) to Texto(NumeroLinhas)) and shown 0-based; with 3 lines the
    ''' items are 0 to 2 and the scroll bar Maximum is 2. Clearing first removes the designer's
    ''' placeholder items. With no lines the list, bar and button are hidden but the Seleccionar
    ''' menu item remains, and selecting then stores SelectedIndex + 1.
    ''' </summary>
    Private Sub frmListaCfg_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim i As Integer

        If Me.Lista.NumeroLinhas > 0 Then

            With Me.ListaCfgs
                .Items.Clear()
                For i = 1 To Me.Lista.NumeroLinhas
                    .Items.Add(Me.Lista.Texto(i))
                Next
            End With

            With Me.Vbar
                .Minimum = 0
                .Maximum = Me.ListaCfgs.Items.Count - 1
                ' A LargeChange of 1 lets the scroll bar's value reach Maximum, so the last item
                ' can be chosen by scrolling.
                .LargeChange = 1
                .SmallChange = 1
            End With

            ' This raises SelectedIndexChanged, which moves the bar to 0 as well.
            Me.ListaCfgs.SelectedIndex = 0
            Me.PutVBar()

        Else
            Me.ListaCfgs.Visible = False
            Me.Vbar.Visible = False
            Me.Botao_Sel.Visible = False
        End If
    End Sub

    Private Sub MenuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuExit.Click
        Me.ExitForm()
    End Sub

    Private Sub MenuSel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuSel.Click
        Me.Seleccionou()
    End Sub

    Private Sub ListaCfgs_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListaCfgs.SelectedIndexChanged
        ' This handler and Vbar_ValueChanged keep list and bar in step; the loop stops because
        ' assigning an unchanged value raises no further event.
        Me.Vbar.Value = Me.ListaCfgs.SelectedIndex
    End Sub

    Private Sub Vbar_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Vbar.ValueChanged
        Me.ListaCfgs.SelectedIndex = Me.Vbar.Value
    End Sub

    Private Sub Botao_Sel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Botao_Sel.Click
        'Botao seleccionar
        Me.Seleccionou()
    End Sub

    Private Sub Seleccionou()
        Me.Ok = True
        ' Turns the 0-based list index back into Lista's 1-based line: index 2 gives LinhaSel 3.
        Me.Lista.LinhaSel = Me.ListaCfgs.SelectedIndex + 1
        Me.Close()
    End Sub

    Private Sub ExitForm()
        Me.Ok = False
        Me.Close()
    End Sub

    Private Sub frmListaCfg_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Me.PutVBar()
    End Sub

    ''' <summary>
    ''' Places the bar over the list's right edge: with list Left 46 and Width 191, a 60-wide bar
    ''' gets Left 177. It runs on load and resize because the bar has no anchor while the list
    ''' stretches.
    ''' </summary>
    Private Sub PutVBar()
        'colocar barra vertical
        With Me.Vbar
            .Top = Me.ListaCfgs.Top
            .Height = Me.ListaCfgs.Height
            .Left = Me.ListaCfgs.Left + Me.ListaCfgs.Width - .Width
        End With
    End Sub

End Class
