Imports System.Data.SqlClient
''' <summary>
''' Five-step wizard. Step 1 is the customer and references, step 2 the product, step 3 the fault,
''' step 4 the purchase documents and step 5 the solution and status. Only one panel is visible at a
''' time. IndicePainel records the current step, and GoNext and GoBack switch on it. All entered
''' data ends up in myPedido, which saves the request.
''' </summary>
Public Class frmPedido

    ''' <summary>
    ''' Connection string kept only for ProcurarCompra, which opens its own SqlConnection with it.
    ''' </summary>
    Private m_Connection As String
    Private m_App As Aplicacao.clsDadosApp
    Private m_User As Aplicacao.ClsGereUsers
    ''' <summary>
    ''' Holds the request being built across all five panels; cleared by Limpar each time the
    ''' customer field gets focus.
    ''' </summary>
    Private myPedido As clsPedido
    ''' <summary>
    ''' Device code as four digits, e.g. an ID of 7 becomes "0007"; passed to clsPedido with the
    ''' user code.
    ''' </summary>
    Private CodigoPDA As String
    Private DS As SqlDataAdapter
    Private DSData As DataSet
    ''' <summary>
    ''' Current wizard step, 1 to 5; every panel switch must set it, or GoNext and GoBack take the
    ''' wrong branch.
    ''' </summary>
    Private IndicePainel As Integer
    Private m_Cons As ssConsumidor


    ' ---------------------------------------------
    ' ------------ New ----------------------
    ' ---------------------------------------------

    Public Sub New()
        ' Only builds the controls; none of the fields are set here.
        MyBase.New()

        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Constructor used to open the form: it stores the connection, application and user data and
    ''' creates the request object before Load runs.
    ''' </summary>
    Public Sub New(ByVal sConn As String, ByVal oApp As Aplicacao.clsDadosApp, ByVal oUser As Aplicacao.ClsGereUsers)
        MyBase.New()

        InitializeComponent()

        m_Connection = sConn
        m_App = oApp
        m_User = oUser

        CodigoPDA = oApp.ID.ToString("0000")
        myPedido = New clsPedido(sConn, CodigoPDA, m_User.Codigo)

    End Sub

    Private Sub ExitForm()

        ' The soft keyboard is switched off before closing so it does not stay on screen over the
        ' next form.
        InputPanel1.Enabled = False
        Close()

    End Sub

    ''' <summary>
    ''' Sets up the wizard: only panel 1 visible, the solution list filled, and every panel moved
    ''' onto panel 1's bounds.
    ''' </summary>
    Private Sub frmPedido_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Painel01.Visible = True
        Painel02.Visible = False
        Painel03.Visible = False
        Painel04.Visible = False
        Painel05.Visible = False

        ' The item order matters: FinalizarPedido stores SelectedIndex as Solucao, and
        ' ListSolucao_SelectedIndexChanged treats index 2 as external repair.
        With ListSolucao
            .Items.Clear()
            .Items.Add("0 - N/Definida")
            .Items.Add("1 - Reparação Interna")
            .Items.Add("2 - Reparação Externa")
            .Items.Add("3 - Trocar")
            .Items.Add("4 - Creditar")
            .Items.Add("5 - Em Estudo")
            .SelectedIndex = 0
        End With

        ' The designer lays the panels out side by side, for example Painel02 at x=244. Copying
        ' Painel01's position and size stacks them in the same place, so showing one panel and
        ' hiding the rest looks like a page change.
        With Painel01
            Painel02.Left = .Left
            Painel02.Width = .Width
            Painel02.Height = .Height
            Painel02.Top = .Top
            Painel03.Left = .Left
            Painel03.Width = .Width
            Painel03.Height = .Height
            Painel03.Top = .Top
            Painel04.Left = .Left
            Painel04.Width = .Width
            Painel04.Height = .Height
            Painel04.Top = .Top
            Painel05.Left = .Left
            Painel05.Width = .Width
            Painel05.Height = .Height
            Painel05.Top = .Top
        End With

        IndicePainel = 1

        IniciarPedidoAssistencia()

    End Sub
    ' ---------------------------------------------
    ' ------------ IniciarPedidoAssistencia ----------------------
    ' ---------------------------------------------

    Private Function IniciarPedidoAssistencia() As Boolean
        ' Focusing EcrEntidade fires EcrEntidade_GotFocus, which resets the request and all fields
        ' before the first entry.
        lblLastPedido.Text = myPedido.InfoLastPedido
        EcrEntidade.Focus()
        Return (True)
    End Function
    ' ---------------------------------------------
    ' ------------ EcrEntidade_GotFocus ----------------------
    ' ---------------------------------------------

    Private Sub EcrEntidade_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles EcrEntidade.GotFocus
        ' Whenever the customer field gets focus, the whole request is reset. Next stays disabled
        ' until ValidarCliente finds the customer.
        With btOK
            .Enabled = False
            .Text = "Seguinte"
        End With
        EcrOk.Enabled = False
        With btcancel
            .Enabled = True
            .Text = "Sair"
        End With
        EcrCancel.Enabled = True
        lblNome.Text = "Indicar Cliente..."

        ' Disabling these boxes also hides them through CaixaTexto_EnabledChanged (EcrConsumidor
        ' is not wired to it), so the references appear only after a valid customer.
        With EcrExterna
            .Text = "..."
            .Enabled = False
        End With
        With EcrInterna
            .Text = "..."
            .Enabled = False
        End With
        With EcrConsumidor
            .Text = "..."
            .Enabled = False
        End With

        ' Limpar objecto PEDIDO para os defaults
        myPedido.Limpar()

        ' Limpar os campos para o proximo registo.
        EcrSerie.Text = ""
        ' Clears every step's inputs. Returning to the customer field, for example with Up from
        ' EcrExterna, discards anything already typed for this request.
        EcrExterna.text = ""
        EcrInterna.text = ""
        EcrInfo1.text = ""
        EcrConsumidor.Text = ""
        EcrReparador.Text = ""
        ListSolucao.SelectedIndex = 0
        ChkGarantia.Checked = False
        OptPedido1.Checked = True
        chkDocAgente.Checked = False
        ChkDocNosso.Checked = False
        EcrFTAgente.Text = ""
        EcrFTNossa.Text = ""
        DtFTAgente.Value = Now
        DtFTNossa.Value = Now

    End Sub
    ' ---------------------------------------------
    ' ------------ EcrEntidade_KeyDown ----------------------
    ' ---------------------------------------------

    Private Sub EcrEntidade_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles EcrEntidade.KeyDown
        ' Down and Enter validate, Escape leaves the form, Delete clears the field.
        If e.KeyCode = Keys.Down Or e.KeyCode = Keys.Enter Then
            ValidarCliente()
            e.Handled = True
        ElseIf e.KeyCode = Keys.Escape Then
            ExitForm()
            e.Handled = True
        ElseIf e.KeyCode = Keys.Delete Then
            EcrEntidade.Text = ""
            e.Handled = True
        End If
    End Sub
    ' ---------------------------------------------
    ' ------------ EcrOk_GotFocus ----------------------
    ' ---------------------------------------------

    Private Sub EcrOk_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles EcrOk.GotFocus
        PanelOK.Visible = True
    End Sub
    ' ---------------------------------------------
    ' ------------ EcrOk_KeyDown ----------------------
    ' ---------------------------------------------

    Private Sub EcrOk_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles EcrOk.KeyDown
        If e.KeyCode = Keys.Up Then
            EcrInterna.Focus()
        ElseIf e.KeyCode = Keys.Left Then
            EcrCancel.Focus()
        ElseIf e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Down Or e.KeyCode = Keys.Right Then
            GoNext()
        ElseIf e.KeyCode = Keys.Escape Then
            ExitForm()
            ' escape
        End If
    End Sub
    ' ---------------------------------------------
    ' ------------ EcrCancel_GotFocus ----------------------
    ' ---------------------------------------------

    Private Sub EcrCancel_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles EcrCancel.GotFocus
        ' EcrCancel plays the same keyboard role for btcancel, highlighted by the olive panel.
        PanelCancel.Visible = True
    End Sub
    ' ---------------------------------------------
    ' ------------ EcrCancel_KeyDown ----------------------
    ' ---------------------------------------------

    Private Sub EcrCancel_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles EcrCancel.KeyDown
        If e.KeyCode = Keys.Up Then
            EcrEntidade.Focus()
            e.Handled = True
        ElseIf e.KeyCode = Keys.Right Then
            If btOK.Enabled Then EcrOk.Focus()
            e.Handled = True
        ElseIf e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Down Or e.KeyCode = Keys.Escape Then
            GoBack()
            e.Handled = True
        End If

    End Sub
    ' ---------------------------------------------
    ' ------------ btcancel_Click ----------------------
    ' ---------------------------------------------

    Private Sub btcancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btcancel.Click
        ' On step 1 this leaves the form; on later steps it goes back one panel.
        GoBack()       ' Sair OU Retroceder formulario
    End Sub
    ' ---------------------------------------------
    ' ------------ GoBack ----------------------
    ' ---------------------------------------------

    Private Sub GoBack()

        ' Each case shows the previous step: 5 goes to documents (4), 4 to fault (3), 3 to product
        ' (2), 2 to customer (1), and 1 closes the form.
        Select Case IndicePainel
            Case 1 : ExitForm()
            Case 2 : VoltaEcraInicial()
            Case 3 : VoltarEcraProduto()
            Case 4 : VoltaEcraAvaria()
            Case 5 : ActivarDocumentos()
        End Select

    End Sub
    ' ---------------------------------------------
    ' ------------ btOK_Click ----------------------
    ' ---------------------------------------------

    Private Sub btOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btOK.Click
        GoNext()
    End Sub
    ' ---------------------------------------------
    ' ------------ GoNext ----------------------
    ' ---------------------------------------------

    Private Sub GoNext()

        ' Each case shows the next step; on step 5 the request is saved instead.
        Select Case IndicePainel
            Case 1 : InicioRecolhaProdutos()
            Case 2 : ActivarEcraAvaria()
            Case 3 : ActivarDocumentos()
            Case 4 : ActivarEcraFinal()
            Case 5 : FinalizarPedido()
        End Select

    End Sub
    ' ---------------------------------------------
    ' ------------ btCliente_Click ----------------------
    ' ---------------------------------------------

    Private Sub btCliente_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btCliente.Click
        ValidarCliente()
    End Sub
    ' ---------------------------------------------
    ' ------------ VoltaEcraInicial ----------------------
    ' ---------------------------------------------

    Private Sub VoltaEcraInicial()
        ' Focus goes to EcrInterna rather than EcrEntidade, so EcrEntidade_GotFocus does not fire
        ' and the chosen customer and references are kept.
        Painel01.Visible = True
        Painel02.Visible = False
        Painel03.Visible = False
        Painel04.Visible = False
        Painel05.Visible = False
        IndicePainel = 1
        btcancel.Text = "Sair"
        lblLastPedido.Text = myPedido.InfoLastPedido
        EcrInterna.Focus()
    End Sub
    ' ---------------------------------------------
    ' ------------ VoltaEcraAvaria ----------------------
    ' ---------------------------------------------

    Private Sub VoltaEcraAvaria()
        Painel01.Visible = False
        Painel02.Visible = False
        Painel03.Visible = True
        Painel04.Visible = False
        Painel05.Visible = False
        ' The button text is reset here because step 5 changes it to "Concluir".
        btOK.Text = "Seguinte"
        IndicePainel = 3
    End Sub
    ' ---------------------------------------------
    ' ------------ ActivarDocumentos ----------------------
    ' ---------------------------------------------

    Private Sub ActivarDocumentos()

        Painel01.Visible = False
        Painel02.Visible = False
        Painel03.Visible = False
        Painel04.Visible = True
        Painel05.Visible = False
        btOK.Text = "Seguinte"

        ' Refreshes the header labels from myPedido, since the product may have changed after this
        ' panel was last shown.
        lblCli04.Text = myPedido.Cliente.InfoCliente()
        lblProd04.Text = myPedido.Produto.Designacao

        IndicePainel = 4

    End Sub
    ' ---------------------------------------------
    ' ------------ InicioRecolhaProdutos ----------------------
    ' ---------------------------------------------

    Private Sub InicioRecolhaProdutos()

        ' Called only after ValidarCliente has enabled Next, so myPedido.Cliente is already
        ' loaded.
        lblCliente.Text = myPedido.Cliente.InfoCliente()

        EcrProduto.Text = ""
        Painel01.Visible = False
        Painel02.Visible = True
        Painel03.Visible = False
        Painel04.Visible = False
        Painel05.Visible = False
        btcancel.Text = "Anterior"

        IndicePainel = 2
        ' This focus fires EcrProduto_GotFocus, which clears any previous product.
        EcrProduto.Focus()
    End Sub
    ' ---------------------------------------------
    ' ------------ EcrProduto_GotFocus ----------------------
    ' ---------------------------------------------

    Private Sub EcrProduto_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles EcrProduto.GotFocus

        ' Any return to the product code field drops the current product, including Up from
        ' EcrSerie or EcrDesign. Serial and model are cleared with it.
        lblProduto.Text = "..."
        lblBarra.Text = "..."
        EcrSerie.Text = ""
        EcrModelo.Text = ""


        myPedido.ClearProduto()

        ' activar campos associados ao produto
        EcrSerie.Enabled = True
        EcrModelo.Enabled = True
        btProduto.Enabled = True

    End Sub
    ' ---------------------------------------------
    ' ------------ EcrProduto_KeyDown ----------------------
    ' ---------------------------------------------

    Private Sub EcrProduto_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles EcrProduto.KeyDown
        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Down Then
            ValidarProduto()
        ElseIf e.KeyCode = Keys.Up Then
            EcrCancel.Focus()
        ElseIf e.KeyCode = Keys.Escape Then
            VoltaEcraInicial()
        ElseIf e.KeyCode = Keys.Delete Then
            EcrProduto.Text = ""
        End If
    End Sub
    ' ---------------------------------------------
    ' ------------ btProduto_Click ----------------------
    ' ---------------------------------------------

    Private Sub btProduto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btProduto.Click
        ValidarProduto()
    End Sub
    ' ---------------------------------------------
    ' ------------ EcrSerie_KeyDown ----------------------
    ' ---------------------------------------------

    Private Sub EcrSerie_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles EcrSerie.KeyDown
        ' CaixaTexto_KeyDown also handles EcrSerie, so both handlers run for the same key; they
        ' move focus to the same fields.
        If e.KeyCode = Keys.Down Or e.KeyCode = Keys.Enter Then
            EcrModelo.Focus()
        ElseIf e.KeyCode = Keys.Up Then
            EcrProduto.Focus()
        ElseIf e.KeyCode = Keys.Down Then
            EcrModelo.Focus()
        End If
    End Sub
    ' ---------------------------------------------
    ' ------------ ValidarProduto ----------------------
    ' ---------------------------------------------

    Private Sub ValidarProduto()

        ' The labels are refreshed by hand because the search runs on the UI thread, and without
        ' this they would not repaint until it finished.
        Cursor.Current = Cursors.WaitCursor

        lblBarra.Text = "Pesquisa de Produto..."
        lblBarra.Refresh()
        lblProduto.Text = "#Referência inválida#"
        lblProduto.Refresh()
        btProduto.Enabled = False

        With myPedido

            ' On success the label shows the barcode and name, and the code box is rewritten with
            ' the product's own code. EcrDesign gets a placeholder because a product was
            ' identified.
            If .PesquisaProduto(EcrProduto.Text, False) Then
                lblBarra.Text = "EN: " & .Produto.BarCode
                lblProduto.Text = .Produto.Designacao
                EcrProduto.Text = .Produto.Codigo
                EcrDesign.Text = "#Não Usar#"
                EcrSerie.Focus()

            Else
                ' Not found: the search button is enabled again and focus goes to EcrDesign so the
                ' product can be described by hand.
                MsgBox(.Message, MsgBoxStyle.Information, "Pesquisa de Produto")
                btProduto.Enabled = True
                EcrDesign.Focus()
                EcrDesign.Text = ""
            End If

        End With

        Cursor.Current = Cursors.Default

    End Sub
    ' ---------------------------------------------
    ' ------------ ActivarEcraAvaria ----------------------
    ' ---------------------------------------------

    Sub ActivarEcraAvaria()

        ' Verificar designação do produto e confirmar com o displayText do text box..
        If myPedido.Produto.Indicado() = False Then myPedido.DesignacaoProduto = EcrDesign.Text

        ' If no product was found, the typed description is copied into the request first, so the
        ' product label on this panel shows it.
        Painel01.Visible = False
        Painel02.Visible = False
        Painel03.Visible = True
        Painel03.Enabled = True
        Painel04.Visible = False
        Painel05.Visible = False
        IndicePainel = 3
        lblClienteFinal.Text = myPedido.Cliente.InfoCliente()
        lblInfoProduto.Text = myPedido.Produto.Designacao
        EcrInfo1.Focus()
    End Sub
    ' ---------------------------------------------
    ' ------------ ActivarEcraFinal ----------------------
    ' ---------------------------------------------
    Sub ActivarEcraFinal()

        Painel01.Visible = False
        Painel02.Visible = False
        Painel03.Visible = False
        Painel04.Visible = False
        Painel05.Visible = True
        Painel05.Enabled = True
        ' The last step renames Next to "Concluir"; going back restores "Seguinte".
        btOK.Text = "Concluir"
        IndicePainel = 5
        lblInfoCli.Text = myPedido.Cliente.InfoCliente()
        lblInfoProd.Text = myPedido.Produto.Designacao
        EcrInfo1.Focus()

    End Sub
    ' ---------------------------------------------
    ' ------------ VoltarEcraProduto ----------------------
    ' ---------------------------------------------
    Sub VoltarEcraProduto()
        ' Focus goes to EcrModelo instead of EcrProduto so that EcrProduto_GotFocus does not clear
        ' the product already found.
        Painel01.Visible = False
        Painel02.Visible = True
        Painel02.Enabled = True
        Painel03.Visible = False
        Painel04.Visible = False
        Painel05.Visible = False
        IndicePainel = 2
        EcrModelo.Focus()

    End Sub
    ' ---------------------------------------------
    ' ------------ SelTodoCampo ----------------------
    ' ---------------------------------------------

    Private Sub SelTodoCampo(ByVal x As TextBox)
        ' Selecting the whole text lets the next keystroke replace it rather than append to it.
        With x
            .SelectionStart = 0
            .SelectionLength = .Text.Length
        End With
    End Sub
    ' ---------------------------------------------
    ' ------------ ValidarCliente ----------------------
    ' ---------------------------------------------

    Private Sub ValidarCliente()
        Cursor.Current = Cursors.WaitCursor

        ' On success the reference boxes are enabled, which also makes them visible, and Next is
        ' enabled. On failure the message from myPedido is shown and the customer field keeps
        ' focus.
        If myPedido.PesquisaEntidade(EcrEntidade.Text) Then
            With EcrInterna
                .Text = ""
                .Enabled = True
            End With
            With EcrExterna
                .Text = ""
                .Enabled = True
            End With
            With EcrConsumidor
                .Text = ""
                .Enabled = True
            End With

            lblNome.Text = myPedido.Cliente.Designacao
            EcrOk.Enabled = True
            btOK.Enabled = True
            EcrExterna.Focus()

        Else
            MsgBox(myPedido.Message)
            EcrEntidade.Focus()
        End If
        Cursor.Current = Cursors.Default
    End Sub
    ' ---------------------------------------------
    ' ------------ FinalizarPedido ----------------------
    ' ---------------------------------------------
    Private Sub FinalizarPedido()

        ' Copies every input into myPedido and saves. On failure everything stays on step 5 so the
        ' user can correct and retry.
        Cursor.Current = Cursors.WaitCursor

        With myPedido

            ' Verificar designação do produto e confirmar com o displayText do text box..
            If .Produto.Indicado() = False AndAlso EcrDesign.Text.Trim().Length = 0 Then
                MsgBox("Tem de descrever o produto.")
                Cursor.Current = Cursors.Default
                Exit Sub
                ' sair do if se não identificar.
            End If

            ' Continuar com a inserção
            .DesignacaoProduto = EcrDesign.Text
            ' The designation is copied even when a product was found; in that case it holds the
            ' placeholder set by ValidarProduto.
            .Modelo = EcrModelo.Text
            .NSerie = EcrSerie.Text
            .InfoAvaria = EcrInfo1.Text
            .RefInterna = EcrInterna.Text
            .RefExterna = EcrExterna.Text
            .Garantia = ChkGarantia.Checked
            .Solucao = ListSolucao.SelectedIndex

            ' Status comes from the radio buttons: Aberto gives 0, Em Curso gives 1, and anything
            ' else (Resolvido) gives 2.
            If OptPedido1.Checked Then
                .Estado = 0

            ElseIf OptPedido2.Checked Then
                .Estado = 1

            Else
                .Estado = 2
            End If

            ' The dates are always copied, even with the boxes unchecked; the checkbox handlers
            ' reset them to Now when unchecked.
            .DocCompra = ChkDocNosso.Checked
            .DocCompraAgente = chkDocAgente.Checked
            .DocCompraTxt = EcrFTNossa.Text
            .DocCompraAgenteTxt = EcrFTAgente.Text
            .DocCompraDt = DtFTNossa.Value()
            .DocCompraAgenteDt = DtFTAgente.Value()
            .ImpDocumento = ChkDoc.Checked
            .ImpEtiqueta = chkEtiq.Checked

            ' Gravar Pedido 
            If .RegistarPedido() Then

                ' Pedido registado editem voltar atrás
                MsgBox("Foi Gerado o Pedido nº " & .LastPedido.ToString("000000000"))
                ' Setting step 2 makes GoBack return to the customer panel. The later
                ' EcrEntidade.Focus fires the reset, ready for the next request. The request
                ' number is shown padded to nine digits, e.g. 42 as "000000042".
                IndicePainel = 2
                GoBack()
                EcrEntidade.Focus()
                Cursor.Current = Cursors.Default

            Else
                MsgBox(.Message)
                Cursor.Current = Cursors.Default
                Exit Sub
            End If

        End With

    End Sub

    Private Sub CaixaTexto_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles EcrSerie.KeyDown, EcrModelo.KeyDown, EcrInterna.KeyDown, EcrExterna.KeyDown, EcrInfo1.KeyDown, EcrDesign.KeyDown

        Dim x As TextBox
        x = CType(sender, TextBox)
        If e.KeyCode = Keys.Down Or e.KeyCode = Keys.Enter Then
            If x Is EcrExterna Then EcrInterna.Focus()
            If x Is EcrInterna Then EcrOK.Focus()
            If x Is EcrDesign Then EcrSerie.Focus()
            If x Is EcrSerie Then EcrModelo.Focus()
            If x Is EcrModelo Then EcrOk.Focus()

        ElseIf e.KeyCode = Keys.Up Then
            If x Is EcrExterna Then EcrEntidade.Focus()
            If x Is EcrInterna Then EcrExterna.Focus()
            If x Is EcrDesign Then EcrProduto.Focus()
            If x Is EcrSerie Then EcrProduto.Focus()
            If x Is EcrModelo Then EcrSerie.Focus()

        ElseIf e.KeyCode = Keys.Escape Then
            If x Is EcrExterna Then EcrCancel.Focus()
            If x Is EcrInterna Then EcrCancel.Focus()
            If x Is EcrModelo Then EcrCancel.Focus()
            If x Is EcrSerie Then EcrCancel.Focus()
            If x Is EcrInfo1 Then EcrCancel.Focus()
        End If
    End Sub

    Private Sub CaixaTexto_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles EcrExterna.GotFocus, EcrInterna.GotFocus, EcrModelo.GotFocus, EcrSerie.GotFocus, EcrInfo1.GotFocus, EcrDesign.GotFocus
        SelTodoCampo(CType(sender, TextBox))
    End Sub

    ''' <summary>
    ''' Keeps visibility tied to Enabled for these four boxes, so disabled fields disappear instead
    ''' of showing greyed out.
    ''' </summary>
    Private Sub CaixaTexto_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles EcrExterna.EnabledChanged, EcrSerie.EnabledChanged, EcrModelo.EnabledChanged, EcrInterna.EnabledChanged
        Dim x As TextBox
        x = CType(sender, TextBox)
        If x.Enabled Then
            x.Visible = True
        Else
            x.Visible = False
        End If
    End Sub

    Private Sub btcancel_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles btcancel.GotFocus
        PanelCancel.Visible = True
    End Sub


    Private Sub btcancel_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles btcancel.LostFocus
        PanelCancel.Visible = False
    End Sub


    Private Sub EcrCancel_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles EcrCancel.LostFocus
        PanelCancel.Visible = False
    End Sub

    Private Sub EcrOk_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles EcrOk.LostFocus
        PanelOk.Visible = False
    End Sub

    Private Sub btOK_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles btOK.GotFocus
        PanelOK.Visible = True
    End Sub

    Private Sub btOK_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles btOK.LostFocus
        PanelOK.Visible = False
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Opens frmFinal modally with the shared request and reads the consumer name back after it
        ' closes.
        Dim x As New frmFinal(myPedido)
        x.ShowDialog()
        x.Dispose()
        EcrConsumidor.Text = myPedido.Consumidor.Nome
    End Sub

    Private Sub EcrEntidade_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EcrEntidade.TextChanged

    End Sub

    Private Sub ListSolucao_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListSolucao.SelectedIndexChanged
        ' Index 2 is "2 - Reparação Externa"; only that solution enables choosing a repairer.
        ' Other choices show "#N/A#".
        If ListSolucao.SelectedIndex = 2 Then
            btn_reparar.Enabled = True
            EcrReparador.Text = "..."
        Else
            btn_reparar.Enabled = False
            EcrReparador.Text = "#N/A#"
        End If
    End Sub

    Private Sub ChkDocNosso_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkDocNosso.CheckStateChanged
        ' Unchecking clears the document number and resets the date, so stale purchase data from
        ' this panel is not copied into the request.
        If ChkDocNosso.Checked Then
            PainelNosso.Enabled = True
        Else
            PainelNosso.Enabled = False
            EcrFTNossa.Text = ""
            DtFTNossa.Value = Now
        End If

    End Sub

    Private Sub chkDocAgente_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDocAgente.CheckStateChanged
        If chkDocAgente.Checked Then
            PainelAgente.Enabled = True
        Else
            PainelAgente.Enabled = False
            EcrFTAgente.Text = ""
            DtFTAgente.Value = Now
        End If
    End Sub

    Private Sub btn_reparar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_reparar.Click
        ' Works as a toggle. A repairer already set is removed (ID 0); otherwise the customer's
        ' SatID becomes the repairer and its name is looked up. The box then shows ReparadorNome
        ' either way.
        If myPedido.ReparadorID > 0 Then
            EcrReparador.Text = ""
            myPedido.ReparadorID = 0
        Else
            myPedido.ReparadorID = myPedido.Cliente.SatID
            myPedido.GetReparador()
        End If
        EcrReparador.Text = myPedido.ReparadorNome


    End Sub

    Private Sub btn_pesq_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_pesq.Click
        Cursor.Current = Cursors.WaitCursor
        ProcurarCompra()
        Cursor.Current = Cursors.Default
    End Sub

    Private Sub ProcurarCompra()

        ' The document picker receives an open connection plus the product and customer IDs. If it
        ' returns OK, its document number and date fill in the purchase fields.
        Dim CnlDoc As New SqlConnection(m_Connection)
        Dim x As frmSelCmp = Nothing

        Try
            CnlDoc.Open()

            x = New frmSelCmp(myPedido.Produto.ID, myPedido.Cliente.ID, CnlDoc)
            If x.ShowDialog = Windows.Forms.DialogResult.OK Then
                EcrFTNossa.Text = x.Documento
                DtFTNossa.Value = x.DataDoc
            End If
            x.Dispose()

        Catch ex As Exception
            ' Any failure while connecting or picking is shown as a message, and the purchase
            ' fields are left as they were.
            MsgBox("Ligar dados:" & ex.Message)
        Finally
            CnlDoc.Dispose()
        End Try

    End Sub
End Class
