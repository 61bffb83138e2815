Imports System.Data.SqlClient
Imports System.Data.Common
Imports EVBEFEN.Aplicacao

Public Class frmCompra

#Region "Declaraçao de Objetos"
    ''' <summary>
    ''' Connection string passed in by the caller. Only MostraListaDados uses it, to read the
    ''' per-device scan table. clsCompra is built with EVBEFEN.Aplicacao.Variaveis.sConnectionDados
    ''' instead.
    ''' </summary>
    Private m_Connection As String
    ''' <summary>
    ''' Application data. It supplies the default warehouse, the ID that becomes CodigoPDA,
    ''' FornecedorEncomenda for the document lookup and FornecedorGuia for closing the request.
    ''' </summary>
    Private m_App As clsDadosApp
    ''' <summary>
    ''' Current user; only its Codigo is used, when ValidarDocumento builds clsCompra.
    ''' </summary>
    Private m_User As ClsGereUsers
#End Region

#Region "Var privadas do processo"
    ''' <summary>
    ''' Working purchase document. ValidarDocumento creates a new one on every validation. Every
    ''' later step, from registering the request through adding lines to closing or cancelling it,
    ''' goes through this same instance.
    ''' </summary>
    Private myDoc As clsCompra
    ''' <summary>
    ''' Device ID formatted as four digits, for example ID 7 becomes "0007". MostraListaDados
    ''' appends it to form the table name EncPda0007.
    ''' </summary>
    Private CodigoPDA As String
#End Region

#Region "Estruturas para gerir Datasets"
    ''' <summary>
    ''' Adapter that MostraListaDados rebuilds each time the list is opened.
    ''' </summary>
    Private DS As SqlClient.SqlDataAdapter
    ''' <summary>
    ''' Dataset that MostraListaDados refills on every call; its "LISTA" table is bound to
    ''' GridCarga.
    ''' </summary>
    Private DSData As DataSet
#End Region

#Region "Construtor"
    ''' <summary>
    ''' Leaves m_App, m_User and m_Connection unset. The Load handler reads m_App.Armazem, so the
    ''' form has to be built with the three-argument constructor to get past loading.
    ''' </summary>
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        Me.InitializeComponent()
    End Sub

    ''' <summary>
    ''' Stores the caller's connection, application data and user, then derives CodigoPDA once so
    ''' the list query does not recompute it.
    ''' </summary>
    Public Sub New(ByVal sConn As String, ByVal oApp As clsDadosApp, ByVal oUser As ClsGereUsers)
        ' This call is required by the Windows Form Designer.
        Me.InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        m_Connection = sConn
        m_App = oApp
        m_User = oUser

        ' For example, ID 42 gives "0042".
        CodigoPDA = oApp.ID.ToString("0000")
    End Sub
#End Region

#Region "Funções Auxiliares"

    ''' <summary>
    ''' Turns the soft keyboard off before closing so it is not left open over the screen
    ''' underneath.
    ''' </summary>
    Private Sub ExitForm()
        ' Sair do Ecra
        Me.InputPanel1.Enabled = False
        Me.Close()
    End Sub


    ''' <summary>
    ''' The designer places the four panels side by side at X offsets 0, 214, 454 and 630. Copying
    ''' Painel01's bounds onto the other three stacks them in one spot, so switching screens from
    ''' here on is only a matter of changing Visible.
    ''' </summary>
    Private Sub frmCompra_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' ===============================================================================
        ' Ecra principal
        ' ===============================================================================

        Me.Painel01.Visible = True
        ' Painel04 is not hidden here because the designer already sets it to Visible = False.
        Me.Painel02.Visible = False
        Me.Painel03.Visible = False

        With Me.Painel01
            Me.Painel02.Left = .Left
            Me.Painel02.Width = .Width
            Me.Painel02.Height = .Height
            Me.Painel02.Top = .Top

            Me.Painel03.Left = .Left
            Me.Painel03.Width = .Width
            Me.Painel03.Height = .Height
            Me.Painel03.Top = .Top

            Me.Painel04.Left = .Left
            Me.Painel04.Width = .Width
            Me.Painel04.Height = .Height
            Me.Painel04.Top = .Top
        End With

        ' The application's warehouse replaces the designer's default text "01".
        Me.EcrArm.Text = m_App.Armazem

        ' The form closes straight away if PrepararEcraFinal returns False; otherwise input starts
        ' at the document number.
        If PrepararEcraFinal() Then
            Me.EcrNumero.Focus()
        Else
            Me.Close()
        End If

    End Sub

    ''' <summary>
    ''' Sets the default print options for the final screen: the internal document is ticked, the
    ''' delivery note and labels are not. This overrides the designer, which ticks all three boxes.
    ''' </summary>
    Private Function PrepararEcraFinal() As Boolean

        Me.ChkDoc.Checked = True
        Me.chkGuia.Checked = False
        Me.chkEtiq.Checked = False

        Return True

    End Function

    ''' <summary>
    ''' Also turns the input panel off when the form closes without going through ExitForm, for
    ''' example the Close call in the Load handler.
    ''' </summary>
    Private Sub frmCompra_Closed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Closed
        Me.InputPanel1.Enabled = False
    End Sub
#End Region

#Region "Gestão do Ecra Inicial"
    ''' <summary>
    ''' Down or Enter moves to the document number. Escape leaves the form and Delete clears the
    ''' warehouse. Up wraps round to the Sair button's focus box.
    ''' </summary>
    Private Sub EcrArm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles EcrArm.KeyDown
        If e.KeyCode = Keys.Down Or e.KeyCode = Keys.Enter Then
            Me.EcrNumero.Focus()
        ElseIf e.KeyCode = Keys.Escape Then
            ' Cancelar e sair
            ExitForm()
        ElseIf e.KeyCode = Keys.Delete Then
            ' reset 
            Me.EcrArm.Text = ""
        ElseIf e.KeyCode = Keys.Up Then
            Me.EcrCancel.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Every time the number field gets focus, the previous validation is cleared and Confirmar is
    ''' disabled. A number edited after a successful check therefore cannot start collection until
    ''' ValidarDocumento passes again. This includes the return to this screen after a successful
    ''' save.
    ''' </summary>
    Private Sub EcrNumero_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles EcrNumero.GotFocus
        ' =====================================================================================
        ' Coloca lista de tudo em standby...e seleciona o Documento
        ' =====================================================================================
        ' Apaga os dados
        Me.EcrOk.Enabled = False
        Me.btOK.Enabled = False

        Me.lblNome.Text = ""
        Me.lblMora.Text = ""
        Me.lblLoca.Text = ""
        Me.lblDoc.Text = ""

    End Sub


    ''' <summary>
    ''' Enter or Down validates the number, Escape leaves and Delete clears the field. Each handled
    ''' key sets e.Handled so the text box does no further processing of it.
    ''' </summary>
    Private Sub EcrNumero_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles EcrNumero.KeyDown
        ' ==========================================================================================
        ' Percorrer o strGrid de documentos
        ' ==========================================================================================

        ' Confirmar entidade 
        If e.KeyCode = Keys.Down Or e.KeyCode = Keys.Enter Then
            'Indicou enter ou baixo 
            ValidarDocumento()
            e.Handled = True

        ElseIf e.KeyCode = Keys.Escape Then
            ' Cancelar e sair
            ExitForm()
            e.Handled = True

            ' Tecla delete Limpa o codigo
        ElseIf e.KeyCode = Keys.Delete Then
            ' reset 
            Me.EcrNumero.Text = ""
            e.Handled = True

        ElseIf e.KeyCode = Keys.Up Then
            ' Tecla CIMA
            ' Anda para campo Armazem
            Me.EcrArm.Focus()

            e.Handled = True
        End If

    End Sub

    Private Sub EcrOk_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles EcrOk.GotFocus
        Me.PanelOK.Visible = True
    End Sub

    Private Sub EcrOk_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles EcrOk.LostFocus
        Me.PanelOK.Visible = False
    End Sub

    Private Sub EcrOk_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles EcrOk.KeyDown
        If e.KeyCode = Keys.Up Then
            Me.EcrNumero.Focus()

        ElseIf e.KeyCode = Keys.Left Then
            Me.EcrCancel.Focus()

        ElseIf e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Down Or e.KeyCode = Keys.Right Then
            ' Iniciar a recolha de produtos
            InicioRecolhaProdutos()

        ElseIf e.KeyCode = Keys.Escape Then
            ExitForm()
        End If
    End Sub

    Private Sub EcrCancel_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles EcrCancel.GotFocus
        Me.PanelCancel.Visible = True
    End Sub

    Private Sub EcrCancel_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles EcrCancel.LostFocus
        Me.PanelCancel.Visible = False
    End Sub

    Private Sub EcrCancel_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles EcrCancel.KeyDown
        If e.KeyCode = Keys.Up Then
            Me.EcrNumero.Focus()
            e.Handled = True

        ElseIf e.KeyCode = Keys.Right Then
            ' Só passa para o botão confirmar se estiver activo
            If Me.btOK.Enabled Then
                Me.EcrOk.Focus()
            End If
            e.Handled = True

        ElseIf e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Down Or e.KeyCode = Keys.Escape Then
            ' Cancelar e sair
            ExitForm()
            e.Handled = True
        End If
    End Sub

#Region "Pesquisa do Documento"
    ''' <summary>
    ''' Runs the document checks in a fixed order: lookup, warehouse exists, warehouse matches,
    ''' document closed, document processable, document type. The first failure writes a message and
    ''' stops. Only when every check passes are the Confirmar controls enabled.
    ''' </summary>
    Private Sub ValidarDocumento()
        ' ===========================================================================================
        ' Validar numero do documento
        ' ===========================================================================================
        Dim Doc As Integer

        Try
            ' Implicit string-to-Integer conversion. Empty or non-numeric text such as "12A"
            ' throws and lands in the Catch, while "0042" becomes 42.
            Doc = Me.EcrNumero.Text

        Catch ex As Exception
            MsgBox("Numero do documento é inválido.")

            Me.EcrNumero.Focus()
            Exit Sub
        End Try

        Me.lblNome.Text = "Pesquisa de documento..."
        Me.lblNome.Refresh()

        ' Replaces any previous instance, so nothing from an earlier document carries over into
        ' this lookup.
        Me.myDoc = New clsCompra(EVBEFEN.Aplicacao.Variaveis.sConnectionDados, m_App.ID.ToString("0000"), m_User.Codigo)

        With Me.myDoc

            ' Looks the number up using the application's FornecedorEncomenda setting. When it
            ' succeeds, Ficha holds the document header that the later checks read.
            If .PesquisaDocumento(m_App.FornecedorEncomenda, Doc) Then

                ' Escreve o texto da Entidade
                With .Ficha
                    ' The labels are reused for other data: lblMora shows the document's Codigo
                    ' and lblLoca shows its Data.
                    Me.lblNome.Text = .Nome
                    Me.lblMora.Text = .Codigo
                    Me.lblLoca.Text = .Data
                End With

                ' The warehouse typed on screen must first pass PesquisaArmazem and then equal the
                ' document's own warehouse. If PesquisaArmazem fails, focus goes back to the
                ' warehouse field so the user can correct it.
                If Not .PesquisaArmazem(Me.EcrArm.Text) Then
                    ' informar e voltar ao armazem
                    MsgBox(.Message, MsgBoxStyle.Information, "Validar Armazem")
                    Me.EcrArm.Focus()
                    Exit Sub
                Else
                    ' Validar se Armazem é o mesmo do documento
                    With .Ficha
                        If .Armazem <> Me.EcrArm.Text Then
                            ' Não correspode
                            Me.lblDoc.Text = "Documento não é deste este Armazem"
                            Me.EcrCancel.Focus()
                            Exit Sub
                        End If
                    End With
                End If

                ' Validar se está fechado
                With .Ficha
                    ' The order of these checks decides which message appears when a document
                    ' fails several of them at once.
                    If Not .Fechado Then
                        ' Documento não está fechado
                        Me.lblDoc.Text = "Documento em aberto..."
                        Me.EcrCancel.Focus()
                        Exit Sub
                    End If

                    ' Se não pode ser processado
                    If Not .PodeProcessar Then
                        Me.lblDoc.Text = "Documento em Processado ou Encerrado..."
                        Me.EcrCancel.Focus()
                        Exit Sub
                    End If


                    ' Se não for encomenda a fornecedor
                    If .TipoDoc <> 12 Then
                        ' Any TipoDoc other than 12 is rejected with this message.
                        Me.lblDoc.Text = "Documento não é uma encomenda a fornecedor..."
                        Me.EcrCancel.Focus()
                        Exit Sub
                    End If

                    ' tudo OK 
                    Me.lblDoc.Text = "Pode registar a guia ..."
                    ' The text box and the button are enabled together. EcrCancel's Right key
                    ' moves to EcrOk only when btOK is enabled.
                    Me.EcrOk.Enabled = True
                    Me.btOK.Enabled = True
                    Me.EcrOk.Focus()
                End With


            Else
                ' A failed lookup sends focus back to the number field, while the checks after it
                ' send focus to Sair.
                MsgBox(.Message, MsgBoxStyle.Information, "Validar Documento")
                Me.EcrNumero.Focus()
            End If

        End With

    End Sub
#End Region

#Region "Botão da Ok"

    ''' <summary>
    ''' Leaves without registering anything; no call is made to myDoc.
    ''' </summary>
    Private Sub btcancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btcancel.Click
        ' ==========================================================================================================
        ' Sair do ecra sem registar
        ' ==========================================================================================================
        ExitForm()
    End Sub

    Private Sub btOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btOK.Click
        ' ==========================================================================================================
        ' iniciar a recolha de produtos
        ' ==========================================================================================================
        InicioRecolhaProdutos()
    End Sub


    ''' <summary>
    ''' The same validation that Enter or Down runs in the number field.
    ''' </summary>
    Private Sub btDocumento_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btDocumento.Click
        ' =================================================================================
        ' Validar 
        ' =================================================================================
        ValidarDocumento()
    End Sub


#End Region

#End Region

#Region "Iniciar a recolha de produtos"

    ''' <summary>
    ''' Abandons the current collection. With zero lines it cancels without asking; otherwise a
    ''' Yes/No prompt decides. If the user answers No, focus returns to the product field and
    ''' nothing changes.
    ''' </summary>
    Private Sub VoltaEcraInicial()
        ' =======================================================================================
        ' recuar para o ecra inicial
        ' =======================================================================================

        ' Se não tem linhas sai do ecra sem perguntar, caso contrário confirma
        Dim confirmar As Boolean = Me.myDoc.Linhas = 0
        If Not confirmar Then
            confirmar = MsgBox("Confirma a anulação desta carga", MsgBoxStyle.YesNo, "Anular Carga") = MsgBoxResult.Yes
        End If

        If confirmar Then
            ' Even when AnularPedido fails, the user is still returned to the first screen after
            ' seeing the error.
            If Not Me.myDoc.AnularPedido Then
                MsgBox(Me.myDoc.Message & vbCr & "Verifique situação no sistema central.", MsgBoxStyle.Critical, "Anular Carga")
            End If

            Me.Painel01.Visible = True
            Me.Painel02.Visible = False
            Me.Painel03.Visible = False
            ' Confirmar is still enabled from the earlier validation, so pressing it starts a new
            ' collection for the same document. That calls CriarTabelaEncomendas and
            ' RegistarPedido again.
            Me.EcrOk.Focus()
        Else
            Me.EcrProduto.Focus()
        End If

    End Sub
    ''' <summary>
    ''' Sets up the collection in order. It first builds the product table from the order, then
    ''' registers the request. If either step fails, the user stays on the first screen with focus
    ''' on Sair, and the collection screen is not shown.
    ''' </summary>
    Private Sub InicioRecolhaProdutos()
        ' ========================================================================================
        ' Iniciar a recolha de produtos
        ' ========================================================================================

        ' Criar tabela de produtos 
        If Not Me.myDoc.CriarTabelaEncomendas() Then
            MsgBox(Me.myDoc.Message, MsgBoxStyle.Information, "Resumo da Guia")
            Me.EcrCancel.Focus()
            Exit Sub
        End If


        If Me.myDoc.RegistarPedido Then

            ' This header text is reused later by ActivarEcraFinal's summary and by the list
            ' screen's title.
            Me.lblCarga.Text = Me.myDoc.Ficha.DocTexto
            Me.EcrProduto.Text = ""

            Me.Painel02.Visible = True
            Me.Painel01.Visible = False

            ' Notes and external reference are cleared for each new collection, so values from a
            ' previous one never reach FecharPedido.
            Me.EcrNotas.Text = ""
            Me.EcrExterna.Text = ""

            Me.EcrProduto.Focus()

        Else
            MsgBox(Me.myDoc.Message, MsgBoxStyle.Information, "Registar Guia")
            Me.EcrCancel.Focus()
        End If

    End Sub


#End Region

#Region "Ecra da Carga de Mercadorias"

#Region "Focus e Sair do Campo do Produtos"
    ''' <summary>
    ''' Resets the product area every time focus returns here: after a line is saved, after a failed
    ''' lookup, and when coming back from other screens. Quantity entry stays disabled until
    ''' ValidarProduto accepts a product. Anular and Concluir are re-enabled because ValidarProduto
    ''' turns them off while it works.
    ''' </summary>
    Private Sub EcrProduto_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles EcrProduto.GotFocus
        ' ============================================================
        ' Apaga dados relativos ao produto 
        ' ============================================================
        Me.lblProduto.Text = "..."
        Me.lblBarra.Text = "..."
        Me.EcrQt.Text = ""
        Me.LblInfoQt.Text = ""
        Me.lblAntes.Text = " QT. = "
        Me.lblQtCli.Text = "..."

        ' Proprieda Qt.
        Me.EcrQt.Enabled = False
        Me.btProduto.Enabled = True

        ' Before the first line the prompt invites the user to start; after that it shows the
        ' summary text myDoc keeps for the last line entered.
        If myDoc.Linhas <= 0 Then
            ' Seleciona a caixa para distinguir
            Me.lblLastQt.Text = "Iniciar Carga..."
        Else
            With Me.myDoc
                Me.lblLastQt.Text = .LastInfoQt
            End With
        End If

        ' Atualiza o botao Retroceder
        Me.EcrBack.Enabled = True
        Me.btBack.Enabled = True

        ' Atualiza o botao Concluir
        Me.EcrEnd.Enabled = True
        Me.btEnd.Enabled = True
    End Sub

    ''' <summary>
    ''' Enter or Down looks the product up. Up jumps to Concluir, Escape runs the cancel path and
    ''' Delete clears the field.
    ''' </summary>
    Private Sub EcrProduto_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles EcrProduto.KeyDown

        ' ==========================================================================================
        ' Percorrer o grid de produtos
        ' ==========================================================================================

        ' Confirmar entidade 
        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Down Then
            'Indicou enter ou baixo 
            ValidarProduto()

        ElseIf e.KeyCode = Keys.Up Then
            ' Tecla Cima, anda para o botão Concluir
            Me.EcrEnd.Focus()

        ElseIf e.KeyCode = Keys.Escape Then
            ' Cancelar e sair
            VoltaEcraInicial()

        ElseIf e.KeyCode = Keys.Delete Then
            ' Apaga texto do produto
            Me.EcrProduto.Text = ""

        End If

    End Sub

    Private Sub btBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btBack.Click
        VoltaEcraInicial()
    End Sub
    ''' <summary>
    ''' Left, Enter, Down and Escape all cancel the collection. Up returns to the product field and
    ''' Right moves to Lista.
    ''' </summary>
    Private Sub EcrBack_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles EcrBack.KeyDown
        If e.KeyCode = Keys.Left Or e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Down Or e.KeyCode = Keys.Escape Then
            VoltaEcraInicial()

        ElseIf e.KeyCode = Keys.Up Then
            Me.EcrProduto.Focus()

        ElseIf e.KeyCode = Keys.Right Then
            Me.EcrLista.Focus()

        End If

    End Sub

    Private Sub btProduto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btProduto.Click
        ValidarProduto()
    End Sub

    Private Sub EcrBack_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles EcrBack.GotFocus
        Me.PanBack.Visible = True
    End Sub

    Private Sub EcrBack_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles EcrBack.LostFocus
        Me.PanBack.Visible = False
    End Sub

    ''' <summary>
    ''' Delete writes "0" instead of clearing the field; ValidarQtCarga rejects zero as an invalid
    ''' quantity.
    ''' </summary>
    Private Sub EcrQt_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles EcrQt.KeyDown
        If e.KeyCode = Keys.Down Or e.KeyCode = Keys.Enter Then
            ValidarQtCarga()

        ElseIf e.KeyCode = Keys.Up Then
            Me.EcrProduto.Focus()

        ElseIf e.KeyCode = Keys.Delete Then
            ' Apaga a quantidade 
            Me.EcrQt.Text = "0"
        End If
    End Sub

    ''' <summary>
    ''' Salmon marks a product that already has a quantity loaded in this collection; yellow marks a
    ''' product not yet loaded.
    ''' </summary>
    Private Sub EcrQt_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles EcrQt.GotFocus
        If Me.myDoc.Produto.JaRegistado Then
            Me.EcrQt.BackColor = Color.Salmon
        Else
            Me.EcrQt.BackColor = Color.Yellow
        End If

    End Sub

    Private Sub EcrQt_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles EcrQt.LostFocus
        ' Restores the normal colour by copying it from the product field.
        Me.EcrQt.BackColor = Me.EcrProduto.BackColor
    End Sub

#End Region

#Region "Pesquisa do produto - Validar Produto"
    ''' <summary>
    ''' Resolves the scanned or typed product against the order. During the lookup, OK, Concluir and
    ''' Anular are disabled so the user cannot leave partway through. Each outcome then re-enables
    ''' the controls that fit it.
    ''' </summary>
    Private Sub ValidarProduto()
        ' ========================================================================================
        ' tenta registar produto
        ' ========================================================================================

        Me.lblBarra.Text = "Pesquisa de Produto/Encomendas..."
        Me.lblBarra.Refresh()
        Me.lblProduto.Text = "..."
        Me.lblProduto.Refresh()
        Me.btProduto.Enabled = False

        Me.EcrEnd.Enabled = False
        Me.btEnd.Enabled = False
        Me.btBack.Enabled = False
        Me.EcrBack.Enabled = False

        With Me.myDoc

            ' Valida OutBound e Obtem QT.            
            If .ValidaQtEncProduto(Me.EcrProduto.Text) Then

                ' Pode carregar o produto 
                Me.lblBarra.Text = "EAN: " & .Produto.CodBarras
                Me.lblProduto.Text = .Produto.Designacao
                ' The entry is replaced by the product's Codigo, so a scanned barcode shows as the
                ' product code from then on.
                Me.EcrProduto.Text = .Produto.Codigo
                Me.lblQtCli.Text = .Produto.QtEncClientes.ToString("#,##0.00")

                ' Apaga a qt para o operador indicar a qt de carga
                Me.EcrQt.Text = ""
                ' QtLivre is the ceiling that ValidarQtCarga enforces. For example, with QtLivre
                ' 10, an entry of 12 is refused.
                Me.LblInfoQt.Text = "Max.: " & .Produto.QtLivre.ToString("#,##0.00")

                If .Produto.JaRegistado Then
                    ' For a product already loaded, lblAntes shows the quantity already loaded in
                    ' front of the entry box, for example "5.00 + ".
                    Me.lblAntes.Text = .Produto.QtCarga.ToString("#,##0.00") & " + "
                Else
                    Me.lblAntes.Text = " QT. = "
                End If

                ' A product with free quantity above zero moves on to quantity entry. At zero or
                ' below, entry stays disabled, the OK button stays off, and focus goes to
                ' Concluir.
                If .Produto.QtLivre > 0 Then
                    ' Produto tem disponibilidade para carga e produto para onde andar
                    Me.EcrQt.Enabled = True
                    Me.btBack.Enabled = True
                    Me.EcrBack.Enabled = True
                    Me.EcrQt.Focus()
                Else

                    ' produto tem a totalidade da encomenda carregada
                    Me.btBack.Enabled = True
                    Me.EcrBack.Enabled = True
                    Me.EcrEnd.Enabled = True
                    Me.btEnd.Enabled = True
                    Me.btEnd.Focus()
                End If

            Else
                ' Nao pode carregar o produto
                MsgBox(.Message, MsgBoxStyle.Information, "Pesquisa de Produto")
                ' On failure every button is restored and the user goes back to the product field
                ' to try again.
                Me.btProduto.Enabled = True
                Me.EcrEnd.Enabled = True
                Me.btEnd.Enabled = True
                Me.btBack.Enabled = True
                Me.EcrBack.Enabled = True

                Me.EcrProduto.Focus()
            End If

        End With


    End Sub

#End Region

#Region "Pesquisa da Qt do Produto e Gravar Produto"
    ''' <summary>
    ''' Checks the typed quantity against the product chosen in ValidarProduto, then passes it on to
    ''' be saved as a line. Text that is not a number throws during the Decimal conversion and shows
    ''' the invalid-characters message. The conversion follows the device's current culture for the
    ''' decimal separator.
    ''' </summary>
    Private Sub ValidarQtCarga()
        ' ========================================================================================
        ' Validar a QT.
        ' ========================================================================================
        Dim QtCarga As Decimal

        Try
            QtCarga = Me.EcrQt.Text
            ' The upper limit is checked first, then the lower one. With QtLivre 10: 12 is refused
            ' as too much, 0 or -1 is refused as invalid, and 4 goes on to be saved.
            If QtCarga > Me.myDoc.Produto.QtLivre Then
                MsgBox("Execedeu a quantidade encomendada", MsgBoxStyle.Information, "Validar Quantidade")
                Me.EcrQt.Focus()
            ElseIf QtCarga <= 0 Then
                ' Quantidade menor ou igual a ZERO
                MsgBox("Qt. Inválida para carga.", MsgBoxStyle.Information, "Validar Quantidade")
                Me.EcrQt.Focus()
            Else

                With Me.myDoc

                    ' Hands the accepted quantity to myDoc before the line insert is called.
                    .QtIndicada = QtCarga

                    If .InserirLinhaPedido Then
                        ' Clearing the product field and giving it focus fires
                        ' EcrProduto_GotFocus. That resets the product area and shows the updated
                        ' last-line text.
                        Me.EcrProduto.Text = ""
                        Me.EcrProduto.Focus()
                    Else
                        MsgBox(.Message, MsgBoxStyle.Information, "Validar Quantidade")
                        Me.EcrQt.Focus()
                    End If
                End With

            End If

        Catch ex As Exception
            MsgBox("Caracteres inválidos", MsgBoxStyle.Information, "Validar Quantidade")
            Me.EcrQt.Focus()
        End Try

    End Sub

#End Region

#End Region

#Region "Concluir a Carga"

    Private Sub EcrEnd_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles EcrEnd.GotFocus
        Me.PanEnd.Visible = True
    End Sub

    Private Sub EcrEnd_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles EcrEnd.LostFocus
        Me.PanEnd.Visible = False
    End Sub

    ''' <summary>
    ''' Enter, Down or Right opens the final screen. Up returns to the product field and Left moves
    ''' to Lista.
    ''' </summary>
    Private Sub EcrEnd_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles EcrEnd.KeyDown
        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Down Or e.KeyCode = Keys.Right Then
            ActivarEcraFinal()

        ElseIf e.KeyCode = Keys.Up Then
            Me.EcrProduto.Focus()

        ElseIf e.KeyCode = Keys.Left Then
            ' Passa para o botão lista
            Me.EcrLista.Focus()
        End If
    End Sub

    Private Sub btEnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btEnd.Click
        ActivarEcraFinal()
    End Sub

#End Region

#Region "Ecra Final"

#Region "Focus no txtBox de retroceder"
    Private Sub EcrReturn_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles EcrReturn.GotFocus
        Me.PanReturn.Visible = True
    End Sub

    Private Sub EcrReturn_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles EcrReturn.LostFocus
        Me.PanReturn.Visible = False
    End Sub

    ''' <summary>
    ''' Enter, Down or Escape returns to the collection screen with its lines intact. Right moves to
    ''' Gravar and Up moves to Notas.
    ''' </summary>
    Private Sub EcrReturn_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles EcrReturn.KeyDown
        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Down Or e.KeyCode = Keys.Escape Then
            VoltarEcraCarga()

        ElseIf e.KeyCode = Keys.Right Then
            Me.EcrGravar.Focus()

        ElseIf e.KeyCode = Keys.Up Then
            Me.EcrNotas.Focus()
        End If
    End Sub

#End Region

#Region "Pedido p/botão Back"
    Private Sub btReturn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btReturn.Click
        VoltarEcraCarga()
    End Sub
#End Region

#Region "Gravar Pedido ou Documento"
    Private Sub EcrGravar_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles EcrGravar.GotFocus
        Me.PanGravar.Visible = True
    End Sub

    Private Sub EcrGravar_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles EcrGravar.LostFocus
        Me.PanGravar.Visible = False
    End Sub

    ''' <summary>
    ''' Enter or Down saves. Left moves to Carga, Escape goes back to the collection screen and Up
    ''' moves to Notas.
    ''' </summary>
    Private Sub EcrGravar_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles EcrGravar.KeyDown
        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Down Then
            ' ========================================================================================
            ' Grava o movimento ligando quais dos documentos que quer gerar 
            ' ========================================================================================
            GravarCarga()

        ElseIf e.KeyCode = Keys.Left Then
            Me.EcrReturn.Focus()

        ElseIf e.KeyCode = Keys.Escape Then
            VoltarEcraCarga()

        ElseIf e.KeyCode = Keys.Up Then
            Me.EcrNotas.Focus()

        End If
    End Sub
    Private Sub btGravar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btGravar.Click
        ' ========================================================================================
        ' Grava o movimento ligando quais dos documentos que quer gerar 
        ' ========================================================================================
        GravarCarga()
    End Sub
#End Region

    ''' <summary>
    ''' Switches to the save screen. Painel03 is kept disabled while the summary is written and
    ''' enabled afterwards. The summary adds the line count and the total to the header; for example
    ''' 3 lines totalling 12.5 give "L=3 QT=12.50" on the second line.
    ''' </summary>
    Public Sub ActivarEcraFinal()
        ' ========================================================================================
        ' Activar Ecra do gravar
        ' ========================================================================================
        With Me.Painel03
            .Visible = True
            .Enabled = False
        End With

        Me.Painel02.Visible = False
        Me.lblCargaFinal.Text = Me.lblCarga.Text & vbCr & " L=" & Me.myDoc.Linhas & " QT=" & Me.myDoc.QtTotal.ToString("#,##0.00")
        Me.Painel03.Enabled = True
        ' Input on the final screen starts at the external reference field.
        Me.EcrExterna.Focus()

    End Sub

    ''' <summary>
    ''' Goes back to product collection without writing anything. The lines already entered stay in
    ''' myDoc.
    ''' </summary>
    Public Sub VoltarEcraCarga()
        ' ========================================================================================
        ' voltar ao ecra da carga sem lançar nada
        ' ========================================================================================
        Me.Painel02.Visible = True
        Me.Painel03.Visible = False
        Me.EcrProduto.Focus()
    End Sub


    ''' <summary>
    ''' Selects the whole text of the given box; for "abc" the selection starts at 0 with length 3.
    ''' </summary>
    Private Sub SelTodoCampo(ByVal x As TextBox)
        ' ========================================================================================
        ' Seleciona todo o conteudo de um campo
        ' ========================================================================================
        With x
            .SelectionStart = 0
            .SelectionLength = .Text.Length
        End With
    End Sub

    ''' <summary>
    ''' Left, Enter, Down and Escape on the Carga button go back to collection. Up moves to Notas
    ''' and Right moves to Gravar.
    ''' </summary>
    Private Sub btReturn_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles btReturn.KeyDown

        If e.KeyCode = Keys.Left Or e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Down Or e.KeyCode = Keys.Escape Then
            VoltarEcraCarga()
        ElseIf e.KeyCode = Keys.Up Then
            Me.EcrNotas.Focus()
        ElseIf e.KeyCode = Keys.Right Then
            Me.EcrGravar.Focus()
        End If

    End Sub


    ''' <summary>
    ''' A collection with no lines is refused before the Yes/No confirmation is asked. Answering No
    ''' returns focus to the Carga button.
    ''' </summary>
    Public Sub GravarCarga()
        ' ========================================================================================
        ' Grava o movimento ligando quais dos documentos que quer gerar 
        ' ========================================================================================

        ' Validações
        If Me.myDoc.Linhas <= 0 Then
            ' Não pode gravar sem que tenha indicado a produtos
            MsgBox("Não foram indicados produtos para carga.", MsgBoxStyle.Information, "Validações Finais.")
            Me.EcrReturn.Focus()

        ElseIf MsgBox("Termina esta carga", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            RegistoFinalCarga()
        Else
            Me.EcrReturn.Focus()
        End If

    End Sub

    ''' <summary>
    ''' Reads the three checkboxes and passes them to FecharPedido, together with the external
    ''' reference, the notes and the application's FornecedorGuia. These decide which documents are
    ''' issued. On failure the user stays on the final screen and can retry.
    ''' </summary>
    Private Sub RegistoFinalCarga()
        ' ========================================================================================
        ' Gravar documentos e voltar ao inicio
        ' ========================================================================================
        Dim DocInt As Boolean = Me.ChkDoc.Checked
        Dim DocGuia As Boolean = Me.chkGuia.Checked
        Dim DocEtq As Boolean = Me.chkEtiq.Checked

        If Not Me.myDoc.FecharPedido(Me.EcrExterna.Text, Me.EcrNotas.Text, DocInt, DocGuia, DocEtq, m_App.FornecedorGuia) Then
            MsgBox("Falha ao fechar pedido." & vbCr & Me.myDoc.Message, MsgBoxStyle.Critical, "Fechar Pedido")
            Me.EcrReturn.Focus()
        Else
            ' After a successful close, myDoc is cleared and the form returns to the first screen
            ' with an empty number. Giving the number field focus disables Confirmar until another
            ' document is validated.
            Me.myDoc.Limpar()

            Me.Painel01.Visible = True
            Me.Painel02.Visible = False
            Me.Painel03.Visible = False
            Me.EcrNumero.Text = ""
            Me.EcrNumero.Focus()
        End If
    End Sub
#End Region

#Region "Mostrar Lista de Dados 1ª Ficha"

    Private Sub btLista_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btLista.Click
        ' ========================================================================================
        ' Mostrar dados recolhidos nesta pagina
        ' ========================================================================================
        MostraListaDados()
    End Sub

    ''' <summary>
    ''' Reads the lines collected so far on a connection of its own and shows them in the grid on
    ''' Painel04. Only rows with QtCarga above zero are listed.
    ''' </summary>
    Private Sub MostraListaDados()

        Me.lblLista.Text = Me.lblCarga.Text

        ' Cria um dataAdapt
        Dim myDBConn As SqlConnection = New SqlConnection(m_Connection)
        Dim Mapping As DataTableMapping
        Dim sSQL As String
        '  Data adapt,p/ chegar os dados

        Try
            ' If the connection cannot be opened, a message appears and the user stays on the
            ' collection screen.
            myDBConn.Open()
        Catch ex As SqlException
            MsgBox("Abir Ligação:" & ex.Message, MsgBoxStyle.Critical, "Lista de Carga")
            myDBConn.Dispose()
            Exit Sub
        End Try

        ' The table name depends on the device; with CodigoPDA "0007" the query reads EncPda0007
        ' joined with Produto.
        sSQL = "SELECT QtCarga, QtEncClientes, DescProduto, RefProduto " & _
               " FROM EncPda" & CodigoPDA & " AS E " & _
               " INNER JOIN Produto AS P ON E.IdProduto = P.IdProduto " & _
               " WHERE QtCarga > 0 "

        DS = New SqlDataAdapter(sSQL, myDBConn)

        ' Cassar 1º nivel
        With DS
            ' The default table name "Table" is renamed to "LISTA" to match the grid's table
            ' style, dados. The three columns are renamed to C1, C2 and C3 so they match the
            ' style's column MappingName values. RefProduto is not mapped and has no column style,
            ' so the grid does not show it.
            Mapping = .TableMappings.Add("Table", "LISTA")

            ' Cassar 2ª nivel
            With Mapping.ColumnMappings
                .Add("QtCarga", "C1")
                .Add("QtEncClientes", "C2")
                .Add("DescProduto", "C3")
            End With
        End With

        ' Preenche o dataSet 
        Me.DSData = New DataSet
        ' A new DataSet on each call means the grid always reflects the table as it is at that
        ' moment.
        Try
            DS.Fill(DSData)
        Finally
            myDBConn.Dispose()
        End Try

        ' Formata o grid 
        Me.Painel04.Visible = True
        Me.Painel02.Visible = False

        With Me.GridCarga
            .Text = ""
            ' Selecciona a tabela a visualizar
            .DataSource = DSData.Tables.Item("LISTA")
            .Visible = True
            .Focus()

        End With

    End Sub


    Private Sub btClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btClose.Click
        FechaLista()
    End Sub

    ''' <summary>
    ''' Returns to the collection screen with focus on the Lista button.
    ''' </summary>
    Private Sub FechaLista()
        Me.Painel02.Visible = True
        Me.Painel04.Visible = False
        Me.EcrLista.Focus()
    End Sub

    Private Sub EcrLista_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles EcrLista.GotFocus

        Me.PanLista.Visible = True

    End Sub
    Private Sub EcrLista_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles EcrLista.LostFocus

        Me.PanLista.Visible = False

    End Sub
    ''' <summary>
    ''' Enter, Down and Escape open the list. Up goes to the product field, Right to Concluir and
    ''' Left to Anular.
    ''' </summary>
    Private Sub EcrLista_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles EcrLista.KeyDown
        ' ========================================================================================
        ' Focus
        ' ========================================================================================

        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Down Or e.KeyCode = Keys.Escape Then
            MostraListaDados()
        ElseIf e.KeyCode = Keys.Up Then
            Me.EcrProduto.Focus()
        ElseIf e.KeyCode = Keys.Right Then
            Me.EcrEnd.Focus()
        ElseIf e.KeyCode = Keys.Left Then
            Me.EcrBack.Focus()
        End If
    End Sub

#Region "Ecra da Lista de Produtos"

    Private Sub GridCarga_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridCarga.Click

    End Sub

    ''' <summary>
    ''' Escape is the grid's only key for leaving the list; the Fechar button does the same.
    ''' </summary>
    Private Sub GridCarga_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridCarga.KeyDown

        ' ========================================================================================
        ' tecla Esc Fecha esta lista
        ' ========================================================================================

        If e.KeyCode = Keys.Escape Then
            FechaLista()
        End If

    End Sub
#End Region


#End Region

#Region "Tratamento EVENTOS "
    Private Sub lblCodDoc_ParentChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblCodDoc.ParentChanged

    End Sub

    Private Sub Label2_ParentChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label2.ParentChanged

    End Sub

    Private Sub EcrArm_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles EcrArm.TextChanged

    End Sub

    Private Sub EcrNumero_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EcrNumero.TextChanged

    End Sub

#End Region

End Class
