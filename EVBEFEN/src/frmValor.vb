Public Class frmValor
    Private m_pai As Windows.Forms.Form
    Private m_Titulo As String
    ''' <summary>
    ''' Set through Pwd by the constructors and read in Load and Tecla_Click; when true, the price
    ''' panel and decimal key are hidden and the display shows only asterisks.
    ''' </summary>
    Private m_Pwd As Boolean ' Imprimir valor com asteriscos
    ''' <summary>
    ''' Raw typed digits, kept apart from Visor.Text so that PIN mode can show a mask while StrValor
    ''' still returns the real digits.
    ''' </summary>
    Private m_Visor As String
    ''' <summary>
    ''' Becomes True only in Botao_OK_Click. Load resets it to False, so a form closed any other way
    ''' reports a cancel.
    ''' </summary>
    Private m_Ok As Boolean
    Private m_Preco As Decimal
    Private m_VerLista As Boolean
    Private m_TextoExtra As String
    ''' <summary>
    ''' Semicolon-separated choices. Load consumes this string while parsing it, so afterwards it
    ''' holds only the last segment.
    ''' </summary>
    Private m_ListaOpcoes As String
    ''' <summary>
    ''' Parallel to Lista_Op.Items by index, so Botao_OK_Click can read the chosen text through
    ''' SelectedIndex.
    ''' </summary>
    Private m_Lista() As String

    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Public Sub New(ByVal oTitulo As String, ByVal oTipo As ContentAlignment)
        MyBase.New()
        InitializeComponent()
        Titulo = oTitulo
        Visor.TextAlign = oTipo
        Pwd = False
        m_VerLista = False
        m_TextoExtra = ""
        m_ListaOpcoes = ""
    End Sub

    Public Sub New(ByVal oTitulo As String, ByVal oTipo As ContentAlignment, ByVal oPwd As Boolean)
        MyBase.New()
        InitializeComponent()
        Titulo = oTitulo
        Visor.TextAlign = oTipo
        Pwd = oPwd
        m_Visor = ""
        m_VerLista = False
        m_TextoExtra = ""
        m_ListaOpcoes = ""

    End Sub


    Public Sub New(ByVal oTitulo As String, ByVal oTipo As ContentAlignment, ByVal oPwd As Boolean, ByVal Lista As String)
        MyBase.New()
        InitializeComponent()
        Titulo = oTitulo
        Visor.TextAlign = oTipo
        Pwd = oPwd
        m_Visor = ""
        ' The choice list is shown only when a non-empty string is passed.
        m_VerLista = Lista.Length > 0
        m_TextoExtra = ""
        m_ListaOpcoes = Lista

    End Sub
    Public ReadOnly Property TextoExtra() As String
        Get
            Return m_TextoExtra
        End Get
    End Property

    Public ReadOnly Property Ok() As Boolean
        Get
            Return m_Ok
        End Get
    End Property

    Public Property Pwd() As Boolean
        Get
            Return m_Pwd
        End Get
        Set(ByVal Value As Boolean)
            m_Pwd = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns the unmasked digits even in PIN mode.
    ''' </summary>
    Public ReadOnly Property StrValor() As String
        Get
            Return m_Visor
        End Get
    End Property

    Public Property Titulo() As String
        Get
            Return m_Titulo
        End Get
        Set(ByVal Value As String)
            m_Titulo = Value
        End Set
    End Property

    Public Property Pvp() As Decimal
        Get
            Return m_Preco
        End Get
        Set(ByVal Value As Decimal)
            m_Preco = Value
        End Set
    End Property
    ''' <summary>
    ''' Used only to centre this form in Load.
    ''' </summary>
    Public Property Pai() As System.Windows.Forms.Form
        Get
            Return m_pai
        End Get
        Set(ByVal Value As System.Windows.Forms.Form)
            m_pai = Value
        End Set
    End Property

    Private Sub FrmValor_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblTitulo.Text = Titulo
        Me.Text = Titulo

        'Centralizar

        Try
            ' Integer division centres the form over Pai. If Pai was never set, reading its Width
            ' throws, the form keeps its position and the error text replaces the title.
            Me.Left = (Pai.Width - Me.Width) \ 2
        Catch ex As Exception
            lblTitulo.Text = ex.Message
        End Try
        Try
            Me.Top = (Pai.Height - Me.Height) \ 2
        Catch ex As Exception
            lblTitulo.Text = ex.Message
        End Try



        ' PIN mode hides the decimal key, so only digits and clear can be entered.
        Tecla_P.Visible = Not Pwd
        Panel_PVP.Visible = Not Pwd
        Pn_Sp.Visible = Not Pwd
        Try
            ' Pvp is formatted with the current culture. For example, 2.5 gives "2.5 € x " or "2,5
            ' € x ".
            LblPreco.Text = Pvp.ToString + " € x "
        Catch ex As Exception
            LblPreco.Text = ""
            MsgBox(ex.Message)
        End Try
        Visor.Text = ""
        m_Visor = ""
        PanelBt.BackColor = BackColor
        '' Lista
        With Lista_Op
            Lista_Op.Visible = m_VerLista
            ' Without a list, the keypad panel moves up into the list's slot and the form shrinks
            ' by the list's height, so no blank gap is left.
            If m_VerLista = False Then
                PanelBt.Top = Lista_Op.Top
                Me.Height -= Lista_Op.Height
            Else
                .Items.Clear()
                If m_ListaOpcoes.Length > 0 Then
                    Dim Pos As Integer
                    Dim Ind As Integer
                    Dim Opcao As String
                    Pos = 0
                    Opcao = ""
                    Ind = -1
                    ' The first IndexOf that returns -1 takes the remainder as the last item and
                    ' ends the loop. For example, "A;B;C" gives A, B, C. Empty segments are kept,
                    ' so "A;" gives "A" and "".
                    While Pos >= 0
                        Pos = m_ListaOpcoes.IndexOf(";")
                        If Pos < 0 Then
                            Opcao = m_ListaOpcoes
                        Else

                            Opcao = m_ListaOpcoes.Substring(0, Pos)
                            m_ListaOpcoes = m_ListaOpcoes.Substring(Pos + 1)
                        End If
                        Ind += 1
                        ' The array grows by one slot per item and stays the same length as Items.
                        ReDim Preserve m_Lista(Ind)
                        m_Lista(Ind) = Opcao
                        Lista_Op.Items.Add(Opcao)
                    End While
                    ' The first choice is preselected, so OK normally has a valid index.
                    Lista_Op.SelectedIndex = 0
                Else
                    ' A single blank entry keeps SelectedIndex 0 valid.
                    .Items.Add(" ")
                    ReDim Preserve m_Lista(0)
                    m_Lista(0) = " "
                    Lista_Op.SelectedIndex = 0

                End If
            End If
        End With
        m_Ok = False
    End Sub

#Region "eventos"

    Private Sub Tecla_7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Tecla_7.Click
        Tecla_Click(7)
    End Sub

    Private Sub Tecla_8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Tecla_8.Click
        Tecla_Click(8)
    End Sub

    Private Sub Tecla_9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Tecla_9.Click
        Tecla_Click(9)
    End Sub

    Private Sub Tecla_4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Tecla_4.Click
        Tecla_Click(4)
    End Sub

    Private Sub Tecla_5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Tecla_5.Click
        Tecla_Click(5)
    End Sub

    Private Sub Tecla_6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Tecla_6.Click
        Tecla_Click(6)
    End Sub

    Private Sub Tecla_1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Tecla_1.Click
        Tecla_Click(1)
    End Sub

    Private Sub Tecla_2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Tecla_2.Click
        Tecla_Click(2)
    End Sub

    Private Sub Tecla_3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Tecla_3.Click
        Tecla_Click(3)
    End Sub

    Private Sub Tecla_0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Tecla_0.Click
        Tecla_Click(0)

    End Sub

    Private Sub Tecla_P_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Tecla_P.Click
        Tecla_Click(10)

    End Sub

    Private Sub Tecla_CL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Tecla_CL.Click
        Tecla_Click(11)

    End Sub
#End Region

    ''' <summary>
    ''' Indices 1 to 9 append that digit, 0 appends a zero, 11 clears, and any other value (10, from
    ''' the decimal key) appends ".". Repeated points are not checked.
    ''' </summary>
    Private Sub Tecla_Click(ByVal Indice As Integer)
        If Indice > 0 And Indice < 10 Then
            m_Visor &= Indice.ToString
        Else
            If Indice = 0 Then
                If Pwd Then
                    m_Visor &= Indice.ToString
                Else
                    ' Outside PIN mode, leading zeros are dropped. For example, pressing 0, 0, 5
                    ' gives "5", but pressing ".", 0 gives ".0". In PIN mode, zeros always count,
                    ' so "007" stays as typed.
                    If m_Visor.Length > 0 Then
                        m_Visor &= Indice.ToString
                    End If
                End If
            Else
                If Indice = 11 Then
                    'Limpar 
                    m_Visor = ""
                Else
                    m_Visor &= "."
                End If
            End If
        End If
        If Pwd Then
            ' The mask has the same length as the typed digits but is cut from a 20-asterisk
            ' string, so a 25-digit entry still shows only 20 asterisks.
            Visor.Text = Mid("********************", 1, m_Visor.Length)
        Else
            Visor.Text = m_Visor
        End If
    End Sub

    Private Sub Botao_OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Botao_OK.Click
        m_Ok = True
        If m_VerLista Then

                Try
                    ' If nothing is selected, SelectedIndex is -1 and the index throws, so the
                    ' caller gets "?" instead of an exception.
                    m_TextoExtra = m_Lista(Lista_Op.SelectedIndex)
                Catch ex As Exception
                    m_TextoExtra = "?"
                End Try

        End If
        Me.Close()
    End Sub

    Private Sub Botao_Sair_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Botao_Sair.Click
        ' A cancel leaves StrValor holding whatever was typed, so callers must check Ok first.
        m_Ok = False
        Me.Close()
    End Sub

    Private Sub lblTitulo_ParentChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblTitulo.ParentChanged

    End Sub
End Class
