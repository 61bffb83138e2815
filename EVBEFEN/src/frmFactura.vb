Imports System.Data.SqlClient
Imports System.Data.SqlServerCe

Imports Renvaren.Controls.SmartGrid

Imports System.Data.SqlTypes


Imports EVBEFEN.Aplicacao

''' <summary>
''' Five panels share one spot on the form and only one is visible at a time: Painel01 for customer
''' and warehouse, Painel02 for product loading, Painel03 for final data, Painel04 for the load list
''' and Painel05 for texts. Every step works through the clsFactura held in myDoc.
''' </summary>
Public Class frmFactura

    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Connection string for every SqlConnection this form opens itself; clsFactura is built with
    ''' Variaveis.sConnectionDados instead.
    ''' </summary>
    Dim m_Connection As String
    Dim m_App As clsDadosApp
    Dim m_User As ClsGereUsers
    ''' <summary>
    ''' Document for the current customer. ValidarArmazemCliente rebuilds it on every validation,
    ''' and the product, list, texts and close steps all use it, so they need a successful
    ''' validation first.
    ''' </summary>
    Dim myDoc As clsFactura
    ''' <summary>
    ''' Four-digit device code taken from oApp.ID, used as the suffix of the per-device tables
    ''' EncPda and EncTx that this form queries.
    ''' </summary>
    Dim CodigoPDA As String

    Dim DS As SqlClient.SqlDataAdapter
    Dim DSData As DataSet
    Dim myCmdTextos As SqlCommand
    Dim myCmdConferir As SqlCommand
    ''' <summary>
    ''' Connection shared by the load list (Painel04) and the texts grid (Painel05).
    ''' AbrirConferirCarga or ActivarEcraTextos opens it and FechaLista or SairTextos closes it, so
    ''' those grids and btn_Sel_Click need it open.
    ''' </summary>
    Dim m_Conn As SqlConnection

    ''' <summary>
    ''' Grid row to make active again after MostrarTextos reloads; -1 means none.
    ''' </summary>
    Dim LastSelRow As Integer
    ''' <summary>
    ''' True when the texts screen was opened from the final screen (Textos button), False when
    ''' opened from Concluir; SairTextos uses it to choose where to return.
    ''' </summary>
    Dim bDirectoTextos As Boolean

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Public Sub New(ByVal sConn As String, ByVal oApp As ClsDadosApp, ByVal oUser As ClsGereUsers)
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        m_Connection = sConn
        m_App = oApp
        m_User = oUser
        ' For example, ID 7 gives "0007", so the queries below read EncPda0007 and EncTx0007.
        CodigoPDA = oApp.ID.ToString("0000")

    End Sub

    Private Sub ExitForm()
        ' Hides the soft input panel before the form closes.
        Me.InputPanel1.Enabled = False
        Me.Close()
    End Sub

    ''' <summary>
    ''' Shows the warehouse/customer panel and places the other panels over Painel01's bounds, since
    ''' the designer lays them out apart. It then loads the server date/time and the shipping
    ''' methods; if that fails the form closes.
    ''' </summary>
    Private Sub frmFactura_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Painel01.Visible = True
        Painel02.Visible = False
        Painel03.Visible = False

        With Painel02
            Painel02.Left = Painel01.Left : Painel02.Width = Painel01.Width : Painel02.Height = Painel01.Height : Painel02.Top = Painel01.Top
            Painel03.Left = Painel01.Left : Painel03.Width = Painel01.Width : Painel03.Height = Painel01.Height : Painel03.Top = Painel01.Top
            Painel04.Left = Painel01.Left : Painel04.Width = Painel01.Width : Painel04.Height = Painel01.Height : Painel04.Top = Painel01.Top
            Painel05.Left = Painel01.Left : Painel05.Width = Painel01.Width : Painel05.Height = Painel01.Height : Painel05.Top = Painel01.Top
        End With

        ' Date/time starts unlocked, so PrepararEcraFinal(True) refreshes the pickers from the
        ' server each time the final screen opens.
        chkBloq.Checked = False
        PanData.Enabled = True

        EcrArm.Text = m_App.Armazem
        If PrepararEcraFinal(False) Then
            EcrEntidade.Focus()
        Else
            Me.Close()
        End If

    End Sub

    ''' <summary>
    ''' Reads the server's date and time into ecrDt and EcrHr; with bOnlyData False it also fills
    ''' ListExp from TabTabelas. On a SqlException it shows the message and returns False, closing
    ''' the connection when the failure comes after Open.
    ''' </summary>
    Private Function PrepararEcraFinal(ByVal bOnlyData As Boolean) As Boolean
        PrepararEcraFinal = False

        Dim Comm As SqlClient.SqlCommand
        Dim strSql As String = ""
        Dim DataSrv As String
        Dim HoraSrv As String

        Dim rs As SqlDataReader = Nothing

        HoraSrv = ""
        DataSrv = ""

        Dim SQlConn As New SqlClient.SqlConnection(m_Connection)

        Try
            SQlConn.Open()
        Catch SQLexc As SqlClient.SqlException
            MsgBox(SQLexc.Message)
            Return False
        End Try


        ' CONVERT style 120 cut to 10 characters gives yyyy-mm-dd, and style 108 gives hh:mi:ss;
        ' the substring offsets below depend on both layouts.
        strSql = "SELECT CONVERT(NVARCHAR(10),getdate(),120) As DataSys, " & _
                 " CONVERT(NVARCHAR(10),getdate(),108) As HoraSys "
        Try
            Comm = SQlConn.CreateCommand()
            With Comm
                .CommandType = CommandType.Text
                .CommandText = strSql
                .Connection = SQlConn
                rs = .ExecuteReader
            End With
            ' The query returns one row; if several were read, the last one would win.
            While rs.Read()
                DataSrv = rs.GetString(rs.GetOrdinal("DataSys"))
                HoraSrv = rs.GetString(rs.GetOrdinal("HoraSys"))
            End While
            rs.Close()

            ' Year comes from characters 0-3, month from 5-6 and day from 8-9; VB converts each
            ' substring to Integer for the Date constructor.
            Dim DtServidor As New Date(DataSrv.Substring(0, 4), DataSrv.Substring(5, 2), DataSrv.Substring(8, 2))
            With ecrDt
                .Value = DtServidor
            End With
            ' EcrHr shows only HH:mm, so the device's date is combined with the server's hour
            ' (characters 0-1) and minute (characters 3-4), with seconds set to 0.
            Dim DtHr As New Date(Now.Year, Now.Month, Now.Day, HoraSrv.Substring(0, 2), HoraSrv.Substring(3, 2), 0)
            With EcrHr
                .Value = DtHr
            End With

        Catch SQLexc As SqlClient.SqlException
            MsgBox(SQLexc.Message)
            SQlConn.Close()
            Return False
        End Try
        ' The refresh calls from ActivarEcraFinal and chkBloq stop here, so ListExp is filled only
        ' once, at load.
        If bOnlyData Then
            SQlConn.Close()
            PrepararEcraFinal = True
            Exit Function
        End If

        'Determinar tipos de expedicao
        strSql = "SELECT MAX(DescTab) as Nome " & _
                  "FROM TabTabelas " & _
                  " WHERE CodTaB = 'M' " & _
                  " AND NumLinTab > '00' and NumLinTab < '99' " & _
                  " GROUP BY NUMLINTAB " & _
                  " ORDER BY NUMLINTAB "
        Try
            Comm = SQlConn.CreateCommand()
            With Comm
                .CommandType = CommandType.Text
                .CommandText = strSql
                .Connection = SQlConn
                rs = .ExecuteReader
            End With
            While rs.Read()
                ' Names are appended after the item the designer added, so index 0 of ListExp
                ' stays that item and loaded names start at index 1. EcrExp_TextChanged indexes
                ' the list on that basis.
                ListExp.Items.Add(rs.GetString(rs.GetOrdinal("Nome")))
            End While
            rs.Close()

        Catch SQLexc As SqlClient.SqlException
            MsgBox(SQLexc.Message)
            SQlConn.Close()
            Return False
        End Try

        SQlConn.Close()
        Return True

    End Function

    ''' <summary>
    ''' Releases the input panel once the form has closed.
    ''' </summary>
    Private Sub frmFactura_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        Me.InputPanel1.Enabled = False
        Me.InputPanel1.Dispose()
    End Sub

    ''' <summary>
    ''' Down and Enter move to the customer box, Escape leaves the form, Delete clears the box,
    ''' and Up wraps round to Sair.
    ''' </summary>
    Private Sub EcrArm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles EcrArm.KeyDown
        If e.KeyCode = Keys.Down Or e.KeyCode = Keys.Enter Then
            EcrEntidade.Focus()
        ElseIf e.KeyCode = Keys.Escape Then
            ExitForm()
        ElseIf e.KeyCode = Keys.Delete Then
            EcrArm.Text = ""
        ElseIf e.KeyCode = Keys.Up Then
            EcrCancel.Focus()
        End If

    End Sub

    ''' <summary>
    ''' Any return to the customer field disables Confirmar and clears the shown customer details,
    ''' so a changed code must be validated again before products can be loaded.
    ''' </summary>
    Private Sub EcrEntidade_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles EcrEntidade.GotFocus
        EcrOk.Enabled = False
        btOK.Enabled = False
        lblNome.Text = ""
        lblMora.Text = ""
        lblLoca.Text = ""
        lblCPostal.Text = ""
    End Sub

    ''' <summary>
    ''' Setting e.Handled stops the TextBox from also acting on the key.
    ''' </summary>
    Private Sub EcrEntidade_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles EcrEntidade.KeyDown
        If e.KeyCode = Keys.Down Or e.KeyCode = Keys.Enter Then
            'VALIDAR ENTIDADE
            ValidarArmazemCliente()
            e.Handled = True
        ElseIf e.KeyCode = Keys.Escape Then
            ExitForm()
            e.Handled = True
        ElseIf e.KeyCode = Keys.Delete Then
            EcrEntidade.Text = ""
            e.Handled = True
        ElseIf e.KeyCode = Keys.Up Then
            EcrArm.Focus()
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' EcrOk is the keyboard focus target for Confirmar, and the green panel behind it is the
    ''' highlight shown while it has focus. EcrCancel, EcrBack, EcrEnd, EcrLista, EcrReturn and
    ''' EcrGravar follow the same pattern for their buttons.
    ''' </summary>
    Private Sub EcrOk_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles EcrOk.GotFocus
        PanelOK.Visible = True
    End Sub

    Private Sub EcrOk_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles EcrOk.LostFocus
        PanelOK.Visible = False
    End Sub

    ''' <summary>
    ''' Up goes back to the customer, Left goes to Sair, and Enter/Down/Right start product loading.
    ''' Focus only reaches EcrOk after validation has enabled it.
    ''' </summary>
    Private Sub EcrOk_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles EcrOk.KeyDown
        If e.KeyCode = Keys.Up Then
            EcrEntidade.Focus()
        ElseIf e.KeyCode = Keys.Left Then
            EcrCancel.Focus()
        ElseIf e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Down Or e.KeyCode = Keys.Right Then
            InicioRecolhaProdutos()
        ElseIf e.KeyCode = Keys.Escape Then
            ExitForm()
        End If

    End Sub

    Private Sub EcrCancel_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles EcrCancel.GotFocus
        PanelCancel.Visible = True
    End Sub

    Private Sub EcrCancel_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles EcrCancel.LostFocus
        PanelCancel.Visible = False
    End Sub

    ''' <summary>
    ''' Right moves to Confirmar only when validation has enabled it; Enter, Down and Escape exit
    ''' the form.
    ''' </summary>
    Private Sub EcrCancel_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles EcrCancel.KeyDown
        If e.KeyCode = Keys.Up Then
            EcrEntidade.Focus()
            e.Handled = True
        ElseIf e.KeyCode = Keys.Right Then
            If btOK.Enabled Then EcrOk.Focus()
            e.Handled = True
        ElseIf e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Down Or e.KeyCode = Keys.Escape Then
            ExitForm()
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Builds a fresh clsFactura for this device and user, then looks up the customer, the
    ''' warehouse and the billing document in that order. Confirmar is enabled only when all three
    ''' succeed and the customer is not Bloqueado; every other outcome moves focus to where the
    ''' operator must act.
    ''' </summary>
    Private Sub ValidarArmazemCliente()
        Dim bRet As Boolean = False
        lblNome.Text = "Pesquisa de entidade..."
        lblNome.Refresh()
        myDoc = New clsFactura(Variaveis.sConnectionDados, m_App.ID.ToString("0000"), 1, m_User.Codigo)
        With myDoc
            bRet = .PesquisaEntidade(EcrEntidade.Text)
            ' Details are shown whenever the entity exists, even if PesquisaEntidade returned
            ' False, so its message box appears with the customer's data visible.
            If .ExisteEntidade Then
                With .Ficha
                    lblNome.Text = .Nome
                    lblMora.Text = .Morada
                    lblLoca.Text = .Localidade
                    lblCPostal.Text = .Cpostal
                End With
            End If
            If bRet Then
                bRet = .PesquisaArmazem(EcrArm.Text)
                If bRet Then
                    With .Ficha
                        ' When the card has no document, DocumentoUso is asked to set one from
                        ' m_App.ClienteFactura, and the second test checks whether it did.
                        If Trim(.Documento).Length = 0 Then
                            .DocumentoUso(m_App.ClienteFactura)
                        End If
                        If Trim(.Documento).Length = 0 Then
                            lblDoc.Text = "Sem documento para Facturar"
                            EcrCancel.Focus()
                        Else
                            If .Bloqueado Then
                                lblDoc.Text = "Cliente em Contencioso..."
                                EcrCancel.Focus()
                            Else
                                lblDoc.Text = "Documento -> " & .Documento
                                EcrOk.Enabled = True
                                btOK.Enabled = True
                                EcrOk.Focus()
                            End If
                        End If
                    End With
                Else
                    MsgBox(.Message, MsgBoxStyle.Information, "Validar Armazem")
                    EcrArm.Focus()
                End If
            Else
                MsgBox(.Message, MsgBoxStyle.Information, "Validar Entidade")
                EcrEntidade.Focus()
            End If
        End With

    End Sub

    Private Sub btcancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btcancel.Click
        ExitForm()
    End Sub

    Private Sub btOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btOK.Click
        InicioRecolhaProdutos()
    End Sub

    Private Sub btCliente_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btCliente.Click
        ValidarArmazemCliente()
    End Sub

    ''' <summary>
    ''' Cancels the load. With no lines it returns without asking; otherwise it returns only after
    ''' Yes. CriarResumoEncomendas runs before leaving, and its failure is reported but does not
    ''' stop the return to Painel01. Focus goes to Confirmar so the same customer can restart; after
    ''' No, focus goes back to the product field.
    ''' </summary>
    Private Sub VoltaEcraInicial()
        Dim bRet As Boolean
        bRet = myDoc.Linhas = 0
        If Not bRet Then
            bRet = MsgBox("Confirma a anulação desta carga", MsgBoxStyle.YesNo, "Anular Carga") = MsgBoxResult.Yes
        End If
        If bRet Then
            If Not myDoc.CriarResumoEncomendas() Then
                MsgBox(myDoc.Message & vbCr & "Verifique situação no sistema central.", MsgBoxStyle.Critical, "Anular Carga")
            End If
            Painel01.Visible = True
            Painel02.Visible = False
            Painel03.Visible = False
            EcrOk.Focus()
        Else
            EcrProduto.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Swaps Painel01 for the product panel with an empty product field. Focusing that field runs
    ''' EcrProduto_GotFocus, which resets the labels and buttons.
    ''' </summary>
    Private Sub InicioRecolhaProdutos()
        lblCarga.Text = "Cliente: " & EcrEntidade.Text
        EcrProduto.Text = ""

        Painel02.Visible = True
        Painel01.Visible = False
        EcrProduto.Focus()
    End Sub

    ''' <summary>
    ''' Resets the product display and re-enables Anular and Concluir, which ValidarProduto disables
    ''' while searching. Once at least one line exists, lblLastQt shows LastInfoQt.
    ''' </summary>
    Private Sub EcrProduto_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles EcrProduto.GotFocus
        lblProduto.Text = "..."
        lblBarra.Text = "..."
        LblInfoQt.Text = ""
        lblAntes.Text = " QT. = "
        Btn_Enc.Enabled = False
        btProduto.Enabled = True
        If myDoc.Linhas <= 0 Then
            lblLastQt.Text = "Iniciar Carga..."
        Else
            With myDoc
                lblLastQt.Text = .LastInfoQt
            End With
        End If
        EcrBack.Enabled = True : btBack.Enabled = True
        EcrEnd.Enabled = True : btEnd.Enabled = True


    End Sub

    ''' <summary>
    ''' Enter/Down validate the product, Up wraps to Concluir, Escape cancels the load through
    ''' VoltaEcraInicial, and Delete clears the field.
    ''' </summary>
    Private Sub EcrProduto_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles EcrProduto.KeyDown
        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Down Then
            ValidarProduto()
        ElseIf e.KeyCode = Keys.Up Then 'seta cima
            EcrEnd.Focus()
        ElseIf e.KeyCode = Keys.Escape Then
            'VOLTA AO ECRÃ INICIAL COM CONFIRMAÇÃO
            VoltaEcraInicial()
        ElseIf e.KeyCode = Keys.Delete Then
            EcrProduto.Text = ""
        End If

    End Sub

    Private Sub btBack_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btBack.Click
        VoltaEcraInicial()
    End Sub

    ''' <summary>
    ''' Left also cancels the load, and Right moves to Conferir.
    ''' </summary>
    Private Sub EcrBack_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles EcrBack.KeyDown
        If e.KeyCode = Keys.Left Or e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Down Or e.KeyCode = Keys.Escape Then
            VoltaEcraInicial()
        ElseIf e.KeyCode = Keys.Up Then
            EcrProduto.Focus()
        ElseIf e.KeyCode = Keys.Right Then
            EcrLista.Focus()
        End If
    End Sub

    Private Sub btProduto_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btProduto.Click
        ValidarProduto()
    End Sub

    Private Sub EcrBack_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles EcrBack.GotFocus
        PanBack.Visible = True
    End Sub

    Private Sub EcrBack_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles EcrBack.LostFocus
        PanBack.Visible = False
    End Sub


    ''' <summary>
    ''' Disables OK, Concluir and Anular during the lookup so nothing else runs against myDoc
    ''' meanwhile. On success the field is replaced by the product's own code and Carregar is
    ''' enabled. On failure all buttons are restored and focus returns to the field.
    ''' </summary>
    Private Sub ValidarProduto()
        'VALIDAR PRODUTO
        lblBarra.Text = "Pesquisa de Produto/Encomendas..."
        lblBarra.Refresh()
        lblProduto.Text = "..."
        lblProduto.Refresh()
        btProduto.Enabled = False
        EcrEnd.Enabled = False : btEnd.Enabled = False
        btBack.Enabled = False : EcrBack.Enabled = False

        With myDoc
            If .ValidaQtEncProduto(EcrProduto.Text) Then
                lblBarra.Text = "EN: " & .Produto.CodBarras
                lblProduto.Text = .Produto.Designacao
                EcrProduto.Text = .Produto.Codigo
                LblInfoQt.Text = "Max.: " & .Produto.QtLivre.ToString("#,##0.00")
                If .Produto.JaRegistado Then
                    ' For a product already on the load, e.g. QtCarga 12.5 shows "12.50 + " ahead
                    ' of the next quantity.
                    lblAntes.Text = .Produto.QtCarga.ToString("#,##0.00") & " + "
                Else
                    lblAntes.Text = " QT. = "
                End If
                Btn_Enc.Enabled = True
                With .Produto
                    ' With free quantity left, focus goes to Carregar to pick orders. With none,
                    ' only Anular and Concluir are usable, and OK stays disabled until the product
                    ' field gets focus again.
                    If .QtLivre > 0 Then
                        btBack.Enabled = True : EcrBack.Enabled = True
                        Btn_Enc.Focus()
                    Else
                        btBack.Enabled = True : EcrBack.Enabled = True
                        EcrEnd.Enabled = True : btEnd.Enabled = True
                        EcrEnd.Focus()
                    End If
                End With
            Else
                MsgBox(.Message, MsgBoxStyle.Information, "Pesquisa de Produto")
                btProduto.Enabled = True
                EcrEnd.Enabled = True : btEnd.Enabled = True
                btBack.Enabled = True : EcrBack.Enabled = True
                Btn_Enc.Enabled = False
                EcrProduto.Focus()
            End If
        End With

    End Sub

    Private Sub EcrEnd_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles EcrEnd.GotFocus
        PanEnd.Visible = True
    End Sub

    Private Sub EcrEnd_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles EcrEnd.LostFocus
        PanEnd.Visible = False
    End Sub

    ''' <summary>
    ''' The keyboard path opens the final screen directly, while the Concluir button goes through
    ''' the texts screen first.
    ''' </summary>
    Private Sub EcrEnd_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles EcrEnd.KeyDown
        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Down Or e.KeyCode = Keys.Right Then
            'Mostrar Painel03
            ActivarEcraFinal()
        ElseIf e.KeyCode = Keys.Up Then
            EcrProduto.Focus()
        ElseIf e.KeyCode = Keys.Left Then
            EcrLista.Focus()

        End If
    End Sub

    ''' <summary>
    ''' bDirectoTextos False makes SairTextos continue to the final screen after the texts.
    ''' </summary>
    Private Sub btEnd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btEnd.Click
        bDirectoTextos = False
        ActivarEcraTextos()
    End Sub

    Private Sub EcrReturn_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles EcrReturn.GotFocus
        PanReturn.Visible = True
    End Sub

    Private Sub EcrReturn_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles EcrReturn.LostFocus
        PanReturn.Visible = False
    End Sub

    ''' <summary>
    ''' Up reaches the date picker only when the date is not fixed, because chkBloq disables
    ''' PanData.
    ''' </summary>
    Private Sub EcrReturn_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles EcrReturn.KeyDown
        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Down Or e.KeyCode = Keys.Escape Then
            'VOLTAR AO ECRÃ DE CARGA
            VoltarEcraCarga()
            'Voltar Painel02 e mostrar produto.
        ElseIf e.KeyCode = Keys.Right Then
            EcrGravar.Focus()
        ElseIf e.KeyCode = Keys.Up Then
            If chkBloq.Checked = False Then
                ecrDt.Focus()
            End If
        End If

    End Sub

    Private Sub btReturn_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btReturn.Click
        VoltarEcraCarga()
    End Sub

    Private Sub EcrGravar_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles EcrGravar.GotFocus
        PanGravar.Visible = True
    End Sub

    Private Sub EcrGravar_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles EcrGravar.LostFocus
        PanGravar.Visible = False
    End Sub

    ''' <summary>
    ''' Enter/Down save the load, Left goes to Carga, Escape returns to loading, and Up goes to the
    ''' shipping text.
    ''' </summary>
    Private Sub EcrGravar_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles EcrGravar.KeyDown
        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Down Then
            'Gravar 
            RegistoFinalCarga()
        ElseIf e.KeyCode = Keys.Left Then
            EcrReturn.Focus()
        ElseIf e.KeyCode = Keys.Escape Then
            VoltarEcraCarga()
        ElseIf e.KeyCode = Keys.Up Then
            EcrTxtExp.Focus()
        End If
    End Sub

    Private Sub btGravar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btGravar.Click
        'Gravar
        RegistoFinalCarga()
    End Sub

    ''' <summary>
    ''' Painel03 stays disabled while the server time refresh runs and is enabled afterwards. With
    ''' chkBloq checked, the pickers keep the operator's values. The customer caption is copied from
    ''' the load screen.
    ''' </summary>
    Public Sub ActivarEcraFinal()
        With Painel03
            Painel03.Visible = True : Painel03.Enabled = False
        End With
        If chkBloq.Checked = False Then
            PrepararEcraFinal(True)
        End If
        Painel02.Visible = False
        lblCargaFinal.Text = lblCarga.Text
        Painel03.Enabled = True
        ecrDt.Focus()
    End Sub

    Public Sub VoltarEcraCarga()
        Painel02.Visible = True
        Painel03.Visible = False
        EcrProduto.Focus()
    End Sub

    ''' <summary>
    ''' Selects all the text so the first digit typed replaces the old value.
    ''' </summary>
    Private Sub SelTodoCampo(ByVal x As TextBox)
        With x
            .SelectionStart = 0
            .SelectionLength = .Text.Length
        End With
    End Sub

    Private Sub EcrVol_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles EcrVol.GotFocus, EcrExp.GotFocus
        Dim x As TextBox = CType(sender, TextBox)
        SelTodoCampo(x)
    End Sub

    ''' <summary>
    ''' Enter on the date moves to the hour, and Enter on the hour moves to volumes; Escape goes to
    ''' Carga. ecrDt and EcrHr each also have a second KeyDown handler further down.
    ''' </summary>
    Private Sub EcrDtHr_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ecrDt.KeyDown, EcrHr.KeyDown
        Dim x As DateTimePicker = CType(sender, DateTimePicker)
        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Enter Then
            If x Is ecrDt Then
                EcrHr.Focus()
            ElseIf x Is EcrHr Then
                EcrVol.Focus()
            End If
        ElseIf e.KeyCode = Keys.Escape Then
            EcrReturn.Focus()
        End If

    End Sub

    ''' <summary>
    ''' Accepts only the digits 0-9 (codes 48-57) and backspace (8).
    ''' </summary>
    Private Sub EcrVol_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles EcrVol.KeyPress, EcrExp.KeyPress
        If Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57 Then
            If e.KeyChar <> ControlChars.Back Then
                e.Handled = True
            End If
        End If

    End Sub

    Private Sub EcrVol_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles EcrVol.KeyDown
        If e.KeyCode = Keys.Escape Then
            EcrReturn.Focus()
        ElseIf e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Down Then
            EcrExp.Focus()
        ElseIf e.KeyCode = Keys.Up Then
            EcrHr.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Enter jumps to Gravar, and Down goes to the free shipping text.
    ''' </summary>
    Private Sub EcrExp_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles EcrExp.KeyDown
        If e.KeyCode = Keys.Escape Then
            EcrReturn.Focus()
        ElseIf e.KeyCode = Keys.Down Then
            EcrTxtExp.Focus()
        ElseIf e.KeyCode = Keys.Enter Then
            EcrGravar.Focus()
        ElseIf e.KeyCode = Keys.Up Then
            EcrVol.Focus()
        End If
    End Sub

    Private Sub EcrTxtExp_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles EcrTxtExp.KeyDown
        If e.KeyCode = Keys.Escape Then
            EcrReturn.Focus()
        ElseIf e.KeyCode = Keys.Down Or e.KeyCode = Keys.Enter Then
            EcrGravar.Focus()
        ElseIf e.KeyCode = Keys.Up Then
            EcrExp.Focus()
        End If
    End Sub

    ''' <summary>
    ''' The typed number indexes ListExp and copies that item's text into EcrTxtExp. For example,
    ''' "0" gives the designer's first item and "1" the first loaded name. An empty or non-numeric
    ''' value fails conversion and clears the text, and so does an index past the end. The operator
    ''' can still overwrite EcrTxtExp freely.
    ''' </summary>
    Private Sub EcrExp_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles EcrExp.TextChanged
        Dim nEx As Integer
        Try
            nEx = "" & EcrExp.Text
        Catch ex As Exception
            nEx = -1
            EcrTxtExp.Text = ""
        End Try
        If nEx >= 0 Then
            If nEx < ListExp.Items.Count Then
                ListExp.SelectedIndex = nEx
                EcrTxtExp.Text = ListExp.Text
            Else
                EcrTxtExp.Text = ""
            End If
        End If
    End Sub

    Private Sub btReturn_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles btReturn.KeyDown
        If e.KeyCode = Keys.Left Or e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Down Or e.KeyCode = Keys.Escape Then
            VoltarEcraCarga()
        ElseIf e.KeyCode = Keys.Up Then
            ecrDt.Focus()
        ElseIf e.KeyCode = Keys.Right Then
            EcrGravar.Focus()
        End If
    End Sub

    ''' <summary>
    ''' After confirmation, splits the picker values into their parts, reads volumes and shipping
    ''' text, and passes them with the three print flags to FecharPedido. On success myDoc is
    ''' cleared and the form returns to an empty customer field; on failure it stays on the final
    ''' screen.
    ''' </summary>
    Private Sub RegistoFinalCarga()
        If MsgBox("Confirma?", MsgBoxStyle.YesNo, "Gravar Documento") <> MsgBoxResult.Yes Then
            EcrExp.Focus()
            Exit Sub
        End If

        Dim AnoCarga As Integer
        Dim MesCarga As Integer
        Dim DiaCarga As Integer

        Dim HoraCarga As Integer
        Dim MinCarga As Integer

        Dim nVol As Integer
        Dim nExp As String
        Dim bGuia As Boolean
        Dim bEtiq As Boolean
        Dim bDoc As Boolean
        Dim bOk As Boolean


        Try
            With ecrDt
                AnoCarga = .Value.Year
                MesCarga = .Value.Month
                DiaCarga = .Value.Day
            End With
            With EcrHr
                HoraCarga = .Value.Hour
                MinCarga = .Value.Minute
            End With
            bOk = True
        Catch ex As Exception
            bOk = False
        End Try

        If Not bOk Then
            MsgBox("Falha ao converter data ou hora", MsgBoxStyle.Critical, "Validações Finais")
            ecrDt.Focus()
            Exit Sub
        End If

        Try
            ' An empty or non-numeric volume count becomes 0.
            nVol = EcrVol.Text
        Catch ex As Exception
            nVol = 0
        End Try

        ' The shipping text is sent, not the EcrExp index.
        nExp = EcrTxtExp.Text

        bDoc = ChkDoc.Checked
        bGuia = chkGuia.Checked
        bEtiq = chkEtiq.Checked
        With myDoc
            If Not .FecharPedido(AnoCarga, MesCarga, DiaCarga, HoraCarga, MinCarga, nVol, nExp, bDoc, bGuia, bEtiq) Then
                MsgBox(.Message, MsgBoxStyle.Critical, "Fechar Pedido")
                EcrReturn.Focus()
                Exit Sub
            End If
            .Limpar()
        End With
        Painel01.Visible = True
        Painel02.Visible = False
        Painel03.Visible = False

        EcrEntidade.Text = ""
        EcrEntidade.Focus()

    End Sub

    Private Sub EcrArm_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles EcrArm.GotFocus
        'Nada
    End Sub

    Private Sub EcrEntidade_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles EcrEntidade.TextChanged

    End Sub

    Private Sub EcrQt_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)


    End Sub

    Private Sub btLista_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btLista.Click
        ' Opens the list showing only products that have been loaded.
        chkTudo.Checked = False
        Call AbrirConferirCarga()
    End Sub

    ''' <summary>
    ''' Shows Painel04 and binds Conferir to per-product sums of QtCarga and QtEnc from
    ''' EncPda&lt;CodigoPDA&gt; joined to Produto. m_Conn stays open while the list is shown, and
    ''' FechaLista closes it.
    ''' </summary>
    Private Sub AbrirConferirCarga()
        Dim SelText As String
        Dim WhereMot As String
        Dim OrderByMot As String

        Cursor.Current = Cursors.WaitCursor
        lblLista.Text = lblCarga.Text
        ' Picking a product from the list is allowed only when no product is waiting for Carregar.
        btn_SelRef.Enabled = Not Btn_Enc.Enabled
        Painel02.Visible = False
        Painel04.Visible = True
        Painel04.Enabled = True
        Conferir.Visible = False

        With Conferir
            .DataRows.Clear()
            .DataSource = Nothing
            .Refresh()
        End With
        Me.Refresh()
        SelText = ""
        WhereMot = ""
        OrderByMot = ""
        SelText = "SELECT Sum(QtCarga) AS QtCarga, SUM(QtEnc) as QtEnc, DescProduto, RefProduto " & _
                  " FROM EncPda" & CodigoPDA & " AS E " & _
                  " INNER JOIN Produto AS P ON E.IdProduto = P.IdProduto " & _
                  " GROUP BY RefProduto, DescProduto "
        ' Without Ver Tudo, the HAVING clause filters out products with nothing loaded yet.
        If chkTudo.Checked = False Then
            SelText = SelText & " HAVING SUM(QtCarga) > 0 "
        End If

        m_Conn = New SqlConnection(m_Connection)
        Try
            m_Conn.Open()
        Catch SQLexc As SqlException
            MsgBox("Abir Ligação:" & SQLexc.Message, vbCritical, "Lista de Carga")
            Exit Sub
        End Try

        Try
            SelText = SelText & " ORDER BY DescProduto"
            myCmdConferir = New SqlCommand(SelText, m_Conn)

            With Conferir
                .DbConnector.Command = myCmdConferir
                .KeyNavigation = True
                .LoadData()
                .Reload()
                .Refresh()
                ' Setting ActiveRowIndex to 0 may throw on an empty list; the error is ignored.
                Try
                    .ActiveRowIndex = 0
                Catch ex As Exception

                End Try
                .KeyNavigation = True
                .Focus()
            End With
        Catch exDT As DataException
            MsgBox("DATA:" & exDT.Message)
        Catch SqlEx As SqlException
            MsgBox("SQL:" & SqlEx.Message)
        Catch ex3 As Exception
            MsgBox(ex3.Message)
        End Try

        Conferir.Visible = True

        Me.Refresh()
        Cursor.Current = Cursors.Default
    End Sub

    Private Sub btClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btClose.Click
        FechaLista()
    End Sub

    ''' <summary>
    ''' Errors on closing are ignored; the form returns to the load screen with focus on Conferir.
    ''' </summary>
    Private Sub FechaLista()
        Try
            m_Conn.Close()
            m_Conn = Nothing
        Catch ex As Exception
            'Nada...
        End Try
        Painel02.Visible = True
        Painel04.Visible = False
        Painel04.Enabled = False
        EcrLista.Focus()
    End Sub

    Private Sub EcrLista_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles EcrLista.GotFocus
        PanLista.Visible = True
    End Sub

    Private Sub EcrLista_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles EcrLista.LostFocus
        PanLista.Visible = False
    End Sub

    Private Sub EcrLista_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles EcrLista.KeyDown

        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Down Or e.KeyCode = Keys.Escape Then
            AbrirConferirCarga()
        ElseIf e.KeyCode = Keys.Up Then
            EcrProduto.Focus()
        ElseIf e.KeyCode = Keys.Right Then
            EcrEnd.Focus()
        ElseIf e.KeyCode = Keys.Left Then
            EcrBack.Focus()
        End If
    End Sub

    Private Sub GridCarga_Click(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub GridCarga_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Keys.Escape Then
            FechaLista()
        End If

    End Sub

    ''' <summary>
    ''' Checked fixes the date/time: the pickers are disabled and no longer refreshed. Unchecked
    ''' re-enables them and reloads the server time at once.
    ''' </summary>
    Private Sub chkBloq_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkBloq.CheckStateChanged
        PanData.Enabled = Not chkBloq.Checked
        If chkBloq.Checked = False Then
            PrepararEcraFinal(True)
        End If


    End Sub

    Private Sub EcrQt_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim bPonto As Boolean
        Dim [cChar] As Char
        Dim cEcr As TextBox

        bPonto = 2.2.ToString("0.0") = "2.2"
        [cChar] = IIf(bPonto, ".", ",")
        cEcr = CType(sender, TextBox)


        If Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57 Then
            If e.KeyChar = [cChar] Then
                If cEcr.Text.IndexOf([cChar]) >= 0 Then
                    e.Handled = True
                End If
            ElseIf e.KeyChar <> ControlChars.Back Then
                e.Handled = True
            End If
        End If


    End Sub

    Private Sub Painel04_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Painel04.GotFocus


    End Sub

    ''' <summary>
    ''' Lays Painel04 out to fit above the soft input panel. For example, form height 268, input
    ''' panel 80, btClose height 22 and panel top 6 give btClose.Top = 268-80-2-22-6 = 158, and
    ''' Conferir then fills down to 2 pixels above it. Runs only when Enabled turns True.
    ''' </summary>
    Private Sub Painel04_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Painel04.EnabledChanged
        Dim nH As Integer
        Dim W As Integer
        Dim L As Integer

        If Painel04.Enabled = True Then
            nH = 0
            If Me.InputPanel1.Enabled Then
                nH = Me.InputPanel1.Bounds.Height
            End If
            With btClose
                .Top = Me.Height - nH - 2 - .Height - Painel04.Top
            End With
            With btn_SelRef
                .Top = Me.Height - nH - 2 - .Height - Painel04.Top
            End With
            With Conferir
                .Height = btClose.Top - 2 - .Top
            End With
            Painel04.Height = Me.Height

        End If


    End Sub

    ''' <summary>
    ''' Turning Enabled off and on again forces the layout above to rerun when the input panel
    ''' appears or hides.
    ''' </summary>
    Private Sub InputPanel1_EnabledChanged(ByVal sender As Object, ByVal e As EventArgs) Handles InputPanel1.EnabledChanged
        If Painel04.Visible = True Then
            Painel04.Enabled = False
            Painel04.Enabled = True
        End If
    End Sub

    Private Sub chkTudo_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkTudo.CheckStateChanged
        ' Ver Tudo reloads the list with or without the HAVING filter.
        AbrirConferirCarga()
    End Sub

    ''' <summary>
    ''' Handles Btn_Enc (Carregar). Orders are picked in frmSelEnc against myDoc, and then
    ''' ValidarProduto reruns to refresh the quantities shown.
    ''' </summary>
    Private Sub Btn_Enc_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Btn_Enc.Click
        ProcurarEncomendas()
        ValidarProduto()
    End Sub

    ''' <summary>
    ''' Uses its own connection for the dialog and closes it on both paths; the dialog result is not
    ''' used.
    ''' </summary>
    Private Sub ProcurarEncomendas()
        Dim cn As New SqlConnection(m_Connection)
        Dim cSelEnc As frmSelEnc = Nothing
        Try
            cn.Open()
            cSelEnc = New frmSelEnc(myDoc, cn, m_App, m_User)
            If cSelEnc.ShowDialog = Windows.Forms.DialogResult.OK Then
            End If
            cSelEnc.Dispose()
            cn.Close()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "ECRÃ DE ENCOMENDAS")
            cSelEnc = Nothing
            If cn.State = ConnectionState.Open Then cn.Close()
        End Try
        cn = Nothing

    End Sub

    Private Sub EcrProduto_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EcrProduto.TextChanged

    End Sub

    ''' <summary>
    ''' ecrDt's KeyDown is also handled by EcrDtHr_KeyDown, and both send Enter to EcrHr.
    ''' </summary>
    Private Sub ecrDt_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ecrDt.KeyDown
        If e.KeyCode = Keys.Enter Then
            EcrHr.Focus()
        End If
    End Sub

    Private Sub EcrHr_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles EcrHr.KeyDown
        If e.KeyCode = Keys.Enter Then
            ecrDt.Focus()
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' This is the Textos button on the final screen, so the texts screen will return to
        ' Painel03.
        bDirectoTextos = True
        ActivarEcraTextos()
    End Sub


    ''' <summary>
    ''' Opens m_Conn and asks myDoc to generate text lines. A negative count is an error, and zero
    ''' means there is nothing to choose, reported only when opened from Textos. Only when lines
    ''' exist does it hide the calling panel and show Painel05; otherwise SairTextos returns, so
    ''' Concluir with no texts goes straight to the final screen.
    ''' </summary>
    Private Sub ActivarEcraTextos()
        Dim bOpen As Boolean = True
        Dim bNada As Boolean = False

        'Abrir Ligaçao
        m_Conn = New SqlConnection(m_Connection)
        Try
            m_Conn.Open()
        Catch sqlex As SqlException
            MsgBox("Falha ao abrir ligação:" & sqlex.Message)
            Cursor.Current = Cursors.Default
            bOpen = False
        End Try

        If bOpen Then
            Dim nTx As Integer
            nTx = myDoc.GeraLinhasTextos()
            If nTx < 0 Then
                MsgBox("" & myDoc.Message)
                Cursor.Current = Cursors.Default
                bOpen = False
            ElseIf nTx = 0 Then
                If bDirectoTextos Then
                    MsgBox("Não existem textos para seleccionar!")
                Else
                    bNada = True
                End If
                Cursor.Current = Cursors.Default
                bOpen = False
            End If
        End If

        If bOpen Then
            If bDirectoTextos Then
                Painel03.Visible = False
            Else
                Painel02.Visible = False
            End If
            lbl_Info.Text = lblCarga.Text
            Painel05.Visible = True
            LastSelRow = -1

            MostrarTextos()

        Else
            SairTextos()
        End If

    End Sub

    ''' <summary>
    ''' Closes the shared connection and returns to Painel03 when opened from Textos, or otherwise
    ''' to the final screen through ActivarEcraFinal.
    ''' </summary>
    Private Sub SairTextos()
        Try
            m_Conn.Close()
            m_Conn = Nothing
        Catch ex As Exception
            'Nada...
        End Try
        Painel05.Visible = False
        If bDirectoTextos Then
            Painel03.Visible = True
        Else
            Painel02.Visible = True
            ActivarEcraFinal()
        End If
    End Sub

    Private Sub btn_Exit_texto_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_Exit_texto.Click
        'Sair
        SairTextos()

    End Sub

    ''' <summary>
    ''' Reloads the grid from EncTx&lt;CodigoPDA&gt; over m_Conn in IdTx order. It makes LastSelRow
    ''' active again after a toggle; otherwise it sets row index 1.
    ''' </summary>
    Private Sub MostrarTextos()
        Dim SelText As String
        Dim WhereMot As String
        Dim OrderByMot As String

        Cursor.Current = Cursors.WaitCursor
        ListTextos.Visible = False
        Me.Refresh()
        SelText = ""
        WhereMot = ""
        OrderByMot = ""

        SelText = "SELECT *  FROM EncTx" & CodigoPDA & _
                   " ORDER BY IdTx"


        Try
            myCmdTextos = New SqlCommand(SelText, m_Conn)


            With ListTextos
                .DataSource = Nothing
                .DbConnector.Command = myCmdTextos

                .LoadData(False)

                .KeyNavigation = True
                .Reload()
                .FullRowSelect = True
                .Refresh()
                .ScrollVPos = 0
                If LastSelRow >= 0 Then
                    .ActiveRowIndex = LastSelRow
                Else
                    .ActiveRowIndex = 1
                End If

            End With

        Catch exDT As DataException
            MsgBox("DATA:" & exDT.Message)
        Catch SqlEx As SqlException
            MsgBox("SQL:" & SqlEx.Message)
        Catch ex3 As Exception
            MsgBox(ex3.Message)
        End Try

        ListTextos.Visible = True
        ListTextos.Focus()

        Cursor.Current = Cursors.Default


    End Sub

    Private Sub btn_Up_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Up.Click
        Try
            With ListTextos
                ' Stops at row 0, and the catch ignores any error while moving.
                If .ActiveRowIndex > 0 Then .ActiveRowIndex = .ActiveRowIndex - 1
                ListTextos.Focus()
            End With
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btn_Down_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Down.Click
        Try
            With ListTextos
                ' Moving past the last row is caught and ignored.
                .ActiveRowIndex = .ActiveRowIndex + 1
                ListTextos.Focus()
            End With
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Flips LinhaSel of the active row in the table, since Math.Abs(n - 1) turns 0 into 1 and 1
    ''' into 0. It then reloads the grid and keeps the same row active through LastSelRow.
    ''' </summary>
    Private Sub btn_Sel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Sel.Click
        Dim nRow As Integer = 0
        Dim nSel As Integer = 0
        Dim nIdTx As Integer = 0
        Dim myCmd As SqlCommand
        Dim strSql As String

        Try
            nRow = ListTextos.ActiveRowIndex
            If nRow >= 0 Then
                nSel = ListTextos.Rows(nRow)("LinhaSel")
                nSel = Math.Abs(nSel - 1)
                nIdTx = ListTextos.Rows(nRow)("IdTx")

                myCmd = m_Conn.CreateCommand
                strSql = "UPDATE EncTx" & CodigoPDA & _
                         " SET LinhaSel = " & nSel.ToString & _
                         " WHERE Idtx = " & nIdTx.ToString
                With myCmd
                    .CommandText = strSql
                    .CommandType = CommandType.Text
                    .CommandTimeout = 240
                    .ExecuteNonQuery()
                End With
                LastSelRow = nRow

                MostrarTextos()

            End If

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try


    End Sub

    Private Sub ListTextos_CheckBoxEdit(ByVal sender As System.Object, ByVal e As Renvaren.Controls.SmartGrid.CheckBoxEditEventArgs) Handles ListTextos.CheckBoxEdit
        ' The grid has turned the box already; EncTx keeps it, as "+ / -" does, for FecharPedido.
        Dim myCmd As SqlCommand = m_Conn.CreateCommand
        myCmd.CommandText = "UPDATE EncTx" & CodigoPDA & " SET LinhaSel = @Sel WHERE IdTx = @IdTx"
        myCmd.Parameters.AddWithValue("@Sel", If(e.Checked, 1, 0))
        myCmd.Parameters.AddWithValue("@IdTx", ListTextos.Rows(e.Row)("IdTx"))
        myCmd.ExecuteNonQuery()
    End Sub

    ''' <summary>
    ''' Copies RefProduto of the selected row into the product field and returns to the load screen;
    ''' it acts only when a row is active. The operator then validates the product with
    ''' Enter or OK.
    ''' </summary>
    Private Sub btn_SelRef_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_SelRef.Click
        Dim nRow As Integer = 0
        Dim CodProduto As String = ""

        Try
            nRow = Conferir.ActiveRowIndex
            If nRow >= 0 Then
                CodProduto = Conferir.SelectedRow("RefProduto")
                EcrProduto.Text = CodProduto
                Call FechaLista()
                EcrProduto.Focus()
            End If
        Catch ex As Exception
            'Nada..
        End Try
    End Sub
End Class
