Imports EVBEFEN.Aplicacao.clsDadosApp
Imports System.Data.SqlClient
Imports System.Data
Imports EVBEFEN.Aplicacao.ClsGereUsers
Imports EVBEFEN.Cyraren.Rotinas

Partial Public Class frmGuia
    Inherits System.Windows.Forms.Form



    Sub New(ByVal sConn As String, _
            ByVal oApp As EVBEFEN.Aplicacao.clsDadosApp, _
            ByVal oUser As EVBEFEN.Aplicacao.ClsGereUsers, _
            ByVal bAssistencia As Boolean)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        m_Connection = sConn
        m_App = oApp
        m_User = oUser
        ' The device ID is zero-padded to four digits, so an ID of 7 becomes "0007";
        ' ValidarArmazemEntidade formats the ID the same way when it builds the guide object.
        CodigoPDA = oApp.ID.ToString("0000")
        ' Decides whether the order-number field and its info label are shown at all, and is
        ' combined with the document type in ValidarProduto.
        TemAssistencia = bAssistencia
        myLastPedido = ""

    End Sub
    ''' <summary>
    ''' Disables the soft input panel before closing so the on-screen keyboard does not stay up
    ''' after the form is gone; the Closed handler does the same for closes that do not pass through
    ''' here.
    ''' </summary>
    Private Sub ExitForm()
        InputPanel1.Enabled = False
        Me.Close()
    End Sub
    ''' <summary>
    ''' Any runtime error in the load sequence jumps to trataErro, which only shows the message, so
    ''' the form stays open in whatever state it had reached.
    ''' </summary>
    Private Sub frmGuia_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        On Error GoTo trataErro


        Me.Painel01.Visible = True
        Me.Painel02.Visible = False
        Me.Painel03.Visible = False

        ' Panels 2 to 4 are laid exactly over Panel 1's bounds, so the steps share one screen area
        ' and only the Visible flags decide which step the user sees.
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

        Me.chkBloq.Checked = False


        Me.PanData.Enabled = True

        Me.EcrArm.Text = m_App.Armazem
        Me.Text = "Guia"
        Me.EcrCodDoc.Text = m_App.GuiaCliente
        Me.EcrEntidade.Text = ""
        Me.EdtNome.Text = ""
        Me.EdtMora.Text = ""
        Me.EdtLoca.Text = ""
        Me.EdtCPostal.Text = ""
        Me.EdtNif.Text = ""
        Me.EcrDescarga.Text = m_App.Descarga

        ' The list position is what ValidarArmazemEntidade passes to IniciarPesquisa as the
        ' document type, so the order of these entries carries meaning; index 0 is also the only
        ' type that enables client editing and the order-number field.
        With Me.ListaOP
            .Items.Clear()

            .Items.Add("0-Documento")
            .Items.Add("1-Factura")
            .Items.Add("2-Encomenda")
            .Items.Add("3-Compra")
            .Items.Add("4-Trf.Armazem")
            .Items.Add("5-Saída Interna")
            .Items.Add("6-Entrada Interna")

            .SelectedIndex = 0

        End With

        ObjTab1 = Me.EcrVol
        ObjTab2 = Me.EcrDescarga

        Me.EcrPA.Visible = Me.TemAssistencia
        Me.LblInfoQt.Visible = Me.TemAssistencia

        ' Without assistance the return button takes the left position of the hidden quantity-info
        ' label, closing the gap that label would leave.
        If Not TemAssistencia Then
            Me.pReturn.Left = Me.LblInfoQt.Left
        End If

        ' The server must answer before work starts; if PrepararEcraFinal fails it has already
        ' shown the error, and the form closes.
        If Me.PrepararEcraFinal(False) Then
            Me.ListaOP.Focus()
        Else
            Me.Close()
        End If


        Exit Sub

trataErro:
        MsgBox("LOAD" & Err.Description)
    End Sub
    ''' <summary>
    ''' Reads the server clock into the closing-screen date and time boxes and, unless bOnlyData is
    ''' True, fills ListExp from the lookup table; it returns False after showing the SQL error
    ''' whenever the connection or a query fails.
    ''' </summary>
    Private Function PrepararEcraFinal(ByVal bOnlyData As Boolean) As Boolean
        Dim ligaProtheus As New SqlClient.SqlConnection(m_Connection)
        Dim objCmd As SqlCommand
        Dim iReader As SqlClient.SqlDataReader = Nothing
        Dim ExecutaSQL As String = ""
        Dim sHora As String = ""
        Dim sData As String = ""

        ' A failed open returns at once, before any box is touched.
        Try
            ligaProtheus.Open()
        Catch ex As SqlClient.SqlException
            MsgBox(ex.Message)
            Return False
        End Try

        '-- Obtem data e hora actuais

        ExecutaSQL = "SELECT CONVERT(NVARCHAR(10),getdate(),120) As DataSys, " & _
                            " CONVERT(NVARCHAR(10),getdate(),108) As HoraSys "
        ' Style 120 yields yyyy-mm-dd and style 108 yields hh:mi:ss, so the character positions
        ' read below are fixed.
        Try
            objCmd = ligaProtheus.CreateCommand
            With objCmd
                .CommandType = System.Data.CommandType.Text
                .CommandText = ExecutaSQL
                .Connection = ligaProtheus

                iReader = .ExecuteReader()

                ' The query returns one row; if it returned none, both strings stay empty and Mid
                ' puts empty text into the boxes.
                While iReader.Read()
                    sData = iReader.GetString(iReader.GetOrdinal("DataSys"))
                    sHora = iReader.GetString(iReader.GetOrdinal("HoraSys"))
                End While
                iReader.Close()

                ' Positions 1-4, 6-7 and 9-10 of the yyyy-mm-dd text give year, month and day,
                ' skipping the dashes; for the time, positions 1-2 and 4-5 give hour and minute
                ' and the seconds are dropped.
                Me.EcrAno.Text = Mid(sData, 1, 4)
                Me.EcrMes.Text = Mid(sData, 6, 2)
                Me.EcrDia.Text = Mid(sData, 9, 2)

                Me.EcrHora.Text = Mid(sHora, 1, 2)
                Me.EcrMin.Text = Mid(sHora, 4, 2)

            End With
 
        Catch ex As SqlClient.SqlException
            MsgBox(ex.Message)
            ligaProtheus.Close()
            Return False
        End Try


        ' With bOnlyData the call stops here, so only the date and time boxes are refreshed and
        ' ListExp is left as it was.
        If bOnlyData Then
            ligaProtheus.Close()
            Return True
        End If

        ' For each NumLinTab strictly between '00' and '99' under CodTab 'M', takes the largest
        ' DescTab, giving one name per line number in line-number order; the bounds are text
        ' comparisons.
        ExecutaSQL = "SELECT MAX(DescTab) as Nome " & _
                         "FROM TabTabelas  " & _
                         "WHERE CodTaB = 'M' " & _
                         " AND NumLinTab > '00' " & _
                         "and NumLinTab < '99' " & _
                         " GROUP BY NUMLINTAB " & _
                         " ORDER BY NUMLINTAB "
        Try
            objCmd = ligaProtheus.CreateCommand
            With objCmd
                .CommandType = System.Data.CommandType.Text
                .CommandText = ExecutaSQL
                .Connection = ligaProtheus

                iReader = .ExecuteReader()

                ' Names are appended to whatever ListExp already holds; the list is not cleared
                ' first.
                While iReader.Read()
                    Me.ListExp.Items.Add(iReader.GetString(iReader.GetOrdinal("Nome")))
                End While
                iReader.Close()
            End With

        Catch ex As SqlClient.SqlException
            MsgBox(ex.Message)
            ligaProtheus.Close()
            Return False
        End Try
        ligaProtheus.Close()

        Return True

    End Function

    Private Sub frmGuia_Closed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        Me.InputPanel1.Enabled = False
    End Sub
    ''' <summary>
    ''' Down or Enter move on to the customer field; Up wraps round to the cancel button.
    ''' </summary>
    Private Sub EcrArm_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles EcrArm.KeyDown

        If e.KeyCode = Keys.Down Or e.KeyCode = Keys.Enter Then
            Me.EcrEntidade.Focus()
        ElseIf e.KeyCode = Keys.Escape Then
            Me.ExitForm()
        ElseIf e.KeyCode = Keys.Delete Then
            Me.EcrArm.Text = ""
        ElseIf e.KeyCode = Keys.Up Then
            Me.EcrCancel.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Shared by all four header fields: whenever focus returns to any of them the earlier
    ''' validation is dropped, so OK stays disabled and the client details stay blank until
    ''' ValidarArmazemEntidade succeeds again.
    ''' </summary>
    Private Sub EcrEntidade_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EcrEntidade.GotFocus, EcrArm.GotFocus, EcrCodDoc.GotFocus, ListaOP.GotFocus


        Me.EcrOk.Enabled = False
        Me.btOK.Enabled = False
        Me.EdtNome.Text = ""
        Me.EdtMora.Text = ""
        Me.EdtLoca.Text = ""
        Me.EdtCPostal.Text = ""
        Me.EdtNif.Text = ""
        Me.PanCli.Enabled = False
    End Sub
    Private Sub EcrEntidade_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles EcrEntidade.KeyDown


        ' Only Down or Enter on the customer field run validation; setting Handled stops the key
        ' from also acting on the text box.
        If e.KeyCode = Keys.Down Or e.KeyCode = Keys.Enter Then
            Me.ValidarArmazemEntidade()
            e.Handled = True
        ElseIf e.KeyCode = Keys.Escape Then
            Me.ExitForm()
            e.Handled = True
        ElseIf e.KeyCode = Keys.Delete Then
            Me.EcrEntidade.Text = ""
            e.Handled = True
        ElseIf e.KeyCode = Keys.Up Then
            Me.EcrArm.Focus()
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' The panel serves as the visible highlight for the focused OK control and LostFocus hides it
    ''' again; the Cancel, Back, End, Return and Gravar controls follow the same pattern.
    ''' </summary>
    Private Sub EcrOk_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EcrOk.GotFocus
        Me.PanelOK.Visible = True
    End Sub
    Private Sub EcrOk_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EcrOk.LostFocus
        Me.PanelOK.Visible = False
    End Sub
    Private Sub EcrOk_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles EcrOk.KeyDown
        ' Up returns to the customer field, Left to Cancel, and Enter, Down or Right start product
        ' collection.
        If e.KeyCode = Keys.Up Then
            EcrEntidade.Focus()
        Else
            If e.KeyCode = Keys.Left Then
                EcrCancel.Focus()
            Else
                If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Down Or e.KeyCode = Keys.Right Then

                    Me.InicioRecolhaProdutos()
                ElseIf e.KeyCode = Keys.Escape Then
                    Me.ExitForm()
                End If
            End If
        End If
    End Sub
    Private Sub EcrCancel_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EcrCancel.GotFocus
        Me.PanelCancel.Visible = True
    End Sub
    Private Sub EcrCancel_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EcrCancel.LostFocus
        Me.PanelCancel.Visible = False
    End Sub
    Private Sub EcrCancel_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles EcrCancel.KeyDown
        If e.KeyCode = Keys.Up Then
            EcrEntidade.Focus()
            e.Handled = True
        Else
            If e.KeyCode = Keys.Right Then
                ' Right moves to OK only once btOK has been enabled by a successful validation, so
                ' the keyboard cannot skip the check.
                If btOK.Enabled Then
                    EcrOk.Focus()
                End If
                e.Handled = True
            Else
                ' Enter, Down and Escape all leave the form.
                If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Down Or e.KeyCode = Keys.Escape Then
                    Me.ExitForm()
                    e.Handled = True
                End If
            End If
        End If


        
    End Sub

    ''' <summary>
    ''' Builds a fresh guide object on every call, replacing any earlier one, then checks the
    ''' customer first and the warehouse second; OK is enabled only when both succeed, and each
    ''' failure shows the guide's message and returns focus to the field at fault.
    ''' </summary>
    Private Sub ValidarArmazemEntidade()
        Me.EdtNome.Text = "Pesquisa de entidade..."

        ' Refresh repaints the label now, so the searching text appears before the database calls
        ' hold up the screen.
        Me.EdtNome.Refresh()
        myDoc = New clsGuia(Aplicacao.Variaveis.sConnectionDados, m_App.ID.ToString("0000"), m_User.Codigo)
        ' Parametros is set before IniciarPesquisa so the search starts with the application
        ' settings; the selected list index is passed as the document type.
        myDoc.Parametros = Me.m_App

        myDoc.IniciarPesquisa(Me.ListaOP.SelectedIndex, Me.EcrCodDoc.Text)

        With myDoc
            If .PesquisaEntidade(EcrEntidade.Text) Then

                ' The found customer record fills the client fields.
                With .Ficha

                    Me.EdtNome.Text = .Nome
                    Me.EdtMora.Text = .Morada
                    Me.EdtLoca.Text = .Localidade
                    Me.EdtCPostal.Text = .Cpostal
                    Me.EdtNif.Text = .NIF

                End With

                If .PesquisaArmazem(EcrArm.Text) Then

                    Me.EcrOk.Enabled = True
                    Me.btOK.Enabled = True
                    ' The client fields can be edited only for document type 0;
                    ' InicioRecolhaProdutos later copies whatever they hold back into the record.
                    Me.PanCli.Enabled = Me.ListaOP.SelectedIndex = 0

                    Me.EcrOk.Focus()
                Else
                    MsgBox(.Message, MsgBoxStyle.Information, "Validar Armazem")
                    Me.EcrArm.Focus()
                End If
            Else
                MsgBox(.Message, MsgBoxStyle.Information, "Validar Entidade")
                Me.EcrEntidade.Focus()
            End If
        End With
    End Sub
    Private Sub btcancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btcancel.Click
        Me.ExitForm()
    End Sub
    Private Sub btOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btOK.Click
        Me.InicioRecolhaProdutos()
    End Sub
    Private Sub btCliente_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btCliente.Click
        Me.ValidarArmazemEntidade()
    End Sub
    ''' <summary>
    ''' Cancels the load in progress and returns to the header screen: with no lines registered it
    ''' cancels without asking, otherwise only after the user confirms. If AnularPedido fails its
    ''' message is shown but the screen still switches back. Declining the confirmation keeps the
    ''' load and returns to the product field.
    ''' </summary>
    Private Sub VoltaEcraInicial()
        Dim bAnular As Boolean

        ' Relies on myDoc, which ValidarArmazemEntidade creates; the product panel is reached only
        ' after OK has been enabled by that validation.
        bAnular = Me.myDoc.Linhas = 0

        If Not bAnular Then
            bAnular = MsgBox("Confirma a anulação desta carga", MsgBoxStyle.YesNo, "Anular Carga") = MsgBoxResult.Yes
        End If

        If bAnular Then
            If Not Me.myDoc.AnularPedido Then
                MsgBox(Me.myDoc.Message & Chr(13) & "Verifique situação no sistema central.", MsgBoxStyle.Critical, "Anular Carga")
            End If

            Me.Painel01.Visible = True
            Me.Painel02.Visible = False
            Me.Painel03.Visible = False

            ' Focusing OK lets the user start collecting again with the same validated header
            ' without re-entering it.
            Me.EcrOk.Focus()

            Exit Sub
        End If

        Me.EcrProduto.Focus()

    End Sub
    ''' <summary>
    ''' The client fields are copied into the record before the panel switch, so edits made for type
    ''' 0 are kept; focusing the product field then triggers its GotFocus reset.
    ''' </summary>
    Private Sub InicioRecolhaProdutos()
        Me.lblCarga.Text = "Cliente: " & Me.EcrEntidade.Text
        Dim oFicha As clsGuia.ssEntidadeGuia = Me.myDoc.Ficha
        oFicha.Preencher(Me.EdtNome.Text, Me.EdtMora.Text, Me.EdtLoca.Text, Me.EdtCPostal.Text, Me.EdtNif.Text)
        Me.myDoc.Ficha = oFicha
        Me.EcrProduto.Text = ""
        Me.Painel02.Visible = True
        Me.Painel01.Visible = False
        Me.EcrProduto.Focus()
    End Sub
    ''' <summary>
    ''' Resets the line-entry state each time the product field gets focus: quantity and order
    ''' number stay locked until ValidarProduto accepts a product, and the last-quantity label shows
    ''' the guide's summary once at least one line exists.
    ''' </summary>
    Private Sub EcrProduto_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EcrProduto.GotFocus
        Me.lblProduto.Text = "..."
        Me.lblBarra.Text = "..."
        Me.EcrQt.Text = ""
        Me.EcrPA.Text = ""

        Me.lblAntes.Text = " QT. = "
        Me.EcrQt.Enabled = False
        Me.btProduto.Enabled = True
        Me.EcrPA.Enabled = False

        If Me.myDoc.Linhas <= 0 Then
            Me.lblLastQt.Text = "Iniciar Carga..."
        Else
            Me.lblLastQt.Text = Me.myDoc.LastInfoQt
        End If

        Me.EcrBack.Enabled = True
        Me.btBack.Enabled = True
        Me.EcrEnd.Enabled = True
        Me.btEnd.Enabled = True
    End Sub
    Private Sub EcrProduto_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles EcrProduto.KeyDown
        ' Up wraps to the End control; Escape offers to cancel the load through VoltaEcraInicial.
        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Down Then
            Me.ValidarProduto()
        ElseIf e.KeyCode = Keys.Up Then
            Me.EcrEnd.Focus()
        ElseIf e.KeyCode = Keys.Escape Then
            Me.VoltaEcraInicial()
        ElseIf e.KeyCode = Keys.Delete Then
            Me.EcrProduto.Text = ""
        End If
    End Sub
    Private Sub btBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btBack.Click
        Me.VoltaEcraInicial()
    End Sub
    Private Sub EcrBack_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles EcrBack.KeyDown

        ' Left, Enter, Down and Escape all cancel the load; Up returns to the product field and
        ' Right moves to EcrLista.
        If e.KeyCode = Keys.Left Or e.KeyCode = Keys.Enter Or _
        e.KeyCode = Keys.Down Or e.KeyCode = Keys.Escape Then
            Me.VoltaEcraInicial()
        Else
            If e.KeyCode = Keys.Up Then
                Me.EcrProduto.Focus()
            Else
                If e.KeyCode = Keys.Right Then
                    Me.EcrLista.Focus()
                End If
            End If
        End If

    End Sub
    Private Sub btProduto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btProduto.Click
        Me.ValidarProduto()
    End Sub
    Private Sub EcrBack_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EcrBack.GotFocus
        Me.PanBack.Visible = True
    End Sub
    Private Sub EcrBack_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EcrBack.LostFocus
        Me.PanBack.Visible = False
    End Sub
    ''' <summary>
    ''' Delete sets the quantity to "0", which ValidarQtCarga rejects, so a positive amount must
    ''' still be typed.
    ''' </summary>
    Private Sub EcrQt_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles EcrQt.KeyDown
        If e.KeyCode = Keys.Down Or e.KeyCode = Keys.Enter Then
            Me.ValidarQtCarga()
        ElseIf e.KeyCode = Keys.Up Then
            Me.EcrProduto.Focus()
        ElseIf e.KeyCode = Keys.Delete Then
            Me.EcrQt.Text = "0"
        ElseIf (e.KeyCode = Keys.Right) AndAlso (EcrPA.Visible And EcrPA.Enabled) Then
            Me.EcrPA.Focus()
        End If
    End Sub


    Private Sub EcrPA_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles EcrPA.KeyDown
        ' Confirming from either field registers the whole line, quantity and order number
        ' together.
        If e.KeyCode = Keys.Down Or e.KeyCode = Keys.Enter Then
            Me.ValidarQtCarga()
        ElseIf e.KeyCode = Keys.Up Or e.KeyCode = Keys.Left Then
            Me.EcrQt.Focus()
        ElseIf e.KeyCode = Keys.Delete Then
            Me.EcrPA.Text = "0"
        End If
    End Sub
    ''' <summary>
    ''' Salmon marks a product already in this load, whose typed quantity is added to the amount
    ''' shown in lblAntes; yellow marks a new one. LostFocus restores the product field's colour.
    ''' </summary>
    Private Sub EcrQt_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EcrQt.GotFocus
        If Not Me.myDoc.Produto.Novo Then
            Me.EcrQt.BackColor = System.Drawing.Color.Salmon
        Else
            EcrQt.BackColor = System.Drawing.Color.Yellow
        End If

    End Sub
    Private Sub EcrQt_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EcrQt.LostFocus
        Me.EcrQt.BackColor = EcrProduto.BackColor
    End Sub
    ''' <summary>
    ''' Looks up the scanned or typed code through ValidaQtProduto with navigation disabled
    ''' meanwhile. On success the box is rewritten with the product's code and the quantity field
    ''' opens; on failure the guide's message is shown and navigation returns to the product field.
    ''' </summary>
    Private Sub ValidarProduto()


        Me.lblBarra.Text = "Pesquisa de Produto/Encomendas..."
        Me.lblBarra.Refresh()
        Me.lblProduto.Text = "..."
        Me.lblProduto.Refresh()



        Me.btProduto.Enabled = False
        Me.EcrEnd.Enabled = False
        Me.btEnd.Enabled = False
        Me.btBack.Enabled = False
        Me.EcrBack.Enabled = False
        ' The order-number field is shown only for document type 0 when assistance is on; for
        ' every other type it stays hidden.
        Me.EcrPA.Visible = Me.ListaOP.SelectedIndex = 0 And Me.TemAssistencia

        With Me.myDoc
            If .ValidaQtProduto(EcrProduto.Text) Then

                Me.lblBarra.Text = "EN: " & .Produto.CodBarras
                Me.lblProduto.Text = .Produto.Designacao
                Me.EcrProduto.Text = .Produto.Codigo
                Me.EcrQt.Text = ""

                '*** Trabalhado para carga/encomenda/...
                If Not .Produto.Novo Then
                    ' For a product already loaded, the label shows the existing quantity before
                    ' the plus sign, so 1234.5 appears as "1,234.50 + " under comma grouping.
                    Me.lblAntes.Text = .Produto.QtCarga.ToString("#,##0.00") & " + "
                Else
                    Me.lblAntes.Text = " QT. = "
                End If

                '*** Trabalhado para carga/encomenda/...
                If .Produto.Pedido > 0 Then
                    ' An order number from the lookup is fixed: shown as six digits, so 42 becomes
                    ' "000042", greyed and locked; with none, the user may type one.
                    Me.EcrPA.Text = .Produto.Pedido.ToString("000000")
                    Me.EcrPA.BackColor = System.Drawing.Color.Gainsboro
                    Me.EcrPA.Enabled = False
                Else
                    Me.EcrPA.Text = ""
                    Me.EcrPA.BackColor = Me.BackColor
                    Me.EcrPA.Enabled = True
                End If

                Me.EcrQt.Enabled = True
                ' Back is enabled again so the load can be cancelled while the quantity is
                ' entered, but End stays disabled until the product field regains focus.
                Me.btBack.Enabled = True
                Me.EcrBack.Enabled = True
                Me.EcrQt.Focus()
            Else
                MsgBox(.Message, MsgBoxStyle.Information, "Pesquisa de Produto")
                Me.btProduto.Enabled = True
                Me.EcrEnd.Enabled = True
                Me.btEnd.Enabled = True
                Me.btBack.Enabled = True
                Me.EcrBack.Enabled = True
                Me.EcrProduto.Focus()
            End If
        End With
    End Sub
    ''' <summary>
    ''' Checks the quantity, normalises the order number and registers the line; a conversion error
    ''' in either field ends in the "Caracteres inválidos" message with focus back on the quantity.
    ''' </summary>
    Private Sub ValidarQtCarga()
        Dim dQT As Decimal
        Dim iPedido As Integer

        Try
            dQT = ValSQL(Me.EcrQt.Text)
            ' Zero or negative amounts are rejected before the order number is read.
            If dQT <= 0 Then
                MsgBox("Qt. Inválida para carga.", MsgBoxStyle.Information, "Validar Quantidade")
                Me.EcrQt.Focus()
            Else

                ' Prefixing "0" makes an empty box give 0 and "42" give 42; letters, or a value
                ' too large for Integer, throw and land in the Catch below.
                iPedido = CInt("0" & Me.EcrPA.Text)
                Me.EcrPA.Text = iPedido.ToString("000000")

                ' QtIndicada must be set before RegistarLinha, because that call is passed only
                ' the order number.
                Me.myDoc.QtIndicada = dQT
                If Me.myDoc.RegistarLinha(iPedido) Then
                    ' Clearing and refocusing the product field runs its GotFocus reset, ready for
                    ' the next scan with the updated summary.
                    Me.EcrProduto.Text = ""
                    Me.EcrProduto.Focus()
                Else
                    MsgBox(Me.myDoc.Message, MsgBoxStyle.Information, "Validar Quantidade")
                    Me.EcrQt.Focus()
                End If
            End If

        Catch ex As Exception
            MsgBox("Caracteres inválidos", MsgBoxStyle.Information, "Validar Quantidade")
            Me.EcrQt.Focus()
        End Try

    End Sub
    Private Sub EcrEnd_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EcrEnd.GotFocus
        Me.PanEnd.Visible = True
    End Sub
    Private Sub EcrEnd_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EcrEnd.LostFocus
        Me.PanEnd.Visible = False
    End Sub
    Private Sub EcrEnd_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles EcrEnd.KeyDown
        ' Right, Enter and Down pass on to ActivarEcraFinal; Up returns to the product field and
        ' Left goes to EcrLista.
        If e.KeyCode = Keys.Right Or e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Down Then
            Me.ActivarEcraFinal()

        ElseIf e.KeyCode = Keys.Up Then
            Me.EcrProduto.Focus()

        ElseIf e.KeyCode = Keys.Left Then
            Me.EcrLista.Focus()

        End If
    End Sub
    Private Sub btEnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btEnd.Click
        Me.ActivarEcraFinal()
    End Sub
    Private Sub EcrReturn_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EcrReturn.GotFocus
        Me.PanReturn.Visible = True
    End Sub
    Private Sub EcrReturn_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EcrReturn.LostFocus
        Me.PanReturn.Visible = False
    End Sub
    Private Sub EcrReturn_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles EcrReturn.KeyDown
        ' Enter, Down and Escape go back to the load through VoltarEcraCarga; Right moves to
        ' EcrGravar and Up to the month box.
        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Down Or e.KeyCode = Keys.Escape Then
            Me.VoltarEcraCarga()
        Else
            If e.KeyCode = Keys.Right Then
                EcrGravar.Focus()
            Else
                If e.KeyCode = Keys.Up Then
                    EcrMes.Focus()
                End If
            End If
        End If
    End Sub
    Private Sub btReturn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btReturn.Click
        Me.VoltarEcraCarga()
    End Sub
    Private Sub EcrGravar_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EcrGravar.GotFocus
        Me.PanGravar.Visible = True
    End Sub
    Private Sub EcrGravar_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EcrGravar.LostFocus
        Me.PanGravar.Visible = False
    End Sub
    Private Sub EcrGravar_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles EcrGravar.KeyDown
        ' Only Enter or Down save through GravarCarga; Escape returns to the load instead and Up
        ' moves to EcrTxtExp.
        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Down Then
            Me.GravarCarga()
        ElseIf e.KeyCode = Keys.Left Then
            Me.EcrReturn.Focus()
        ElseIf e.KeyCode = Keys.Escape Then
            Me.VoltarEcraCarga()
        ElseIf e.KeyCode = Keys.Up Then
            Me.EcrTxtExp.Focus()
        End If
    End Sub
    Private Sub btGravar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btGravar.Click
        Me.GravarCarga()
    End Sub


End Class
