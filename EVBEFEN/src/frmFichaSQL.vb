Imports EVBEFEN.Cyraren.Grelha

Public Class frmFichaSQL

    ''' <summary>
    ''' The grid passed in by the caller. It holds the current record, the title and the header
    ''' colours, and the navigation buttons move its position.
    ''' </summary>
    Private m_Grelha As GrelhaSS_SQL

    Public Sub New(ByRef G As GrelhaSS_SQL)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        m_Grelha = G
    End Sub

    ''' <summary>
    ''' The form stays hidden while CarregarFicha fills eView. Then lblFont's hidden 7-point font is
    ''' applied to every item's label and text.
    ''' </summary>
    Private Sub frmFichaSQL_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim i As Integer
        Cursor.Current = Cursors.WaitCursor

        Me.Visible = False

        m_Grelha.CarregarFicha(eView)
        eView.Refresh()

        For i = 0 To eView.Items.Count - 1
            eView.Items.Item(i).TextFont = lblFont.Font
            eView.Items.Item(i).LabelFont = lblFont.Font
        Next

        Me.Visible = True

        With eTitulo
            .Text = m_Grelha.Titulo
            .BackColor = m_Grelha.HeaderBackColor
            .ForeColor = m_Grelha.HeaderForeColor
        End With

        Panel1.BackColor = m_Grelha.HeaderBackColor

        ' Applies the keyboard state already in effect at load, since EnabledChanged runs only on
        ' later changes.
        ControloTeclado()
        Cursor.Current = Cursors.Default
    End Sub

    Private Sub btn_Exit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Exit.Click
        Me.Close()
        Teclado.Dispose()
    End Sub

    Private Sub Teclado_EnabledChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Teclado.EnabledChanged
        ControloTeclado()
    End Sub


    ''' <summary>
    ''' Shrinks PanelBase by the keyboard's height so the bottom-anchored buttons and eView sit
    ''' above it. For example, a 293-pixel form with an 80-pixel keyboard gives a PanelBase of 213.
    ''' </summary>
    Private Sub ControloTeclado()
        If Teclado.Enabled Then
            PanelBase.Height = Me.Height - Teclado.Bounds.Height
        Else
            PanelBase.Height = Me.Height
        End If
    End Sub

    ''' <summary>
    ''' The grid moves first and eView is reloaded afterwards, so the view shows the new current
    ''' record.
    ''' </summary>
    Private Sub btn_Previous_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Previous.Click
        m_Grelha.MovePrevious()
        m_Grelha.CarregarFicha(eView)
        eView.Refresh()
    End Sub

    Private Sub btn_next_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_next.Click
        m_Grelha.MoveNext()
        m_Grelha.CarregarFicha(eView)
        eView.Refresh()
    End Sub

End Class
