Imports System.Data.SqlClient
Imports EVBEFEN.Aplicacao
Imports EVBEFEN.Aplicacao.ClsConfig

Imports EVBEFEN.Cyraren.Rotinas.ModBase

''' <summary>
''' Looks up one product by reference or barcode, with its stock in the warehouse typed in EcrArm,
''' shows it across three tabs, and lets users with the price permission rewrite the four selling
''' prices and their VAT-included flags. Load applies the permissions and clears the card; Enter or
''' Ok in the code box runs PesquisaProduto, which opens its own connection, fills the controls from
''' the first row and moves focus to the small EcrOutro box. Edits to prices or flags enable Gravar
''' through the two flags bEnableEventChange and bEditarON. Gravar runs GravarDados and then
''' PesquisaProduto again, and focusing the code box always clears the card.
''' </summary>
Public Class frmProduto

    ''' <summary>
    ''' Each query builds, opens and closes its own SqlConnection from this string.
    ''' </summary>
    Private m_Connection As String
    Private m_App As clsDadosApp
    Private m_Cfg As ClsConfig
    ''' <summary>
    ''' Gives both the permission checks and the user code written to ControloUser on save.
    ''' </summary>
    Private User As ClsGereUsers

    ''' <summary>
    ''' Leaves m_App, m_Cfg and User as Nothing, while Load dereferences all three, so only the
    ''' four-argument constructor yields a usable form.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Public Sub New(ByVal sConnection As String, ByVal oApp As clsDadosApp, ByVal oCfg As ClsConfig, ByVal oUser As ClsGereUsers)
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        'Add any initialization after the InitializeComponent() call
        m_Connection = sConnection
        Me.m_App = oApp
        Me.m_Cfg = oCfg
        Me.User = oUser
    End Sub


    Private Sub frmProduto_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Stays False during Load so that LimpaFicha unticking the VAT boxes cannot enable Gravar.
        bEnableEventChange = False
        bEditarON = True
        Me.TabControl1.SelectedIndex = 0
        Me.EcrArm.Text = Me.m_App.Armazem

        ' RemoveAt(2) relies on PagFin being the third tab added in the designer; changing the tab
        ' order would remove the wrong page.
        If Me.User.StatusProp(PermissoesUser.auserPROD_FICHA_FINANCEIROS) = False Then

            Me.PagFin.Visible = False
            Dim tp As TabPage
            tp = Me.TabControl1.TabPages(2)
            tp.Visible = False
            tp.Text = ""
            Me.TabControl1.TabPages.RemoveAt(2)
        End If

        ' LimpaFicha below disables this page again; it is only re-enabled after a successful
        ' search.
        Me.PagPvp.Enabled = Me.User.StatusProp(PermissoesUser.auserPROD_FICHA_ALTERAPRECOS)
        Me.btGravar.Visible = Me.User.StatusProp(PermissoesUser.auserPROD_FICHA_ALTERAPRECOS)

        ' The four captions come from m_Cfg.Item(0) to Item(3), in the same order as PvpProduto
        ' and Pvp1 to Pvp3.
        With Me.m_Cfg
            Me.lblPvp.Text = .Item(0)
            Me.lblPvp1.Text = .Item(1)
            Me.lblPvp2.Text = .Item(2)
            Me.lblPvp3.Text = .Item(3)
        End With

        Me.EcrCodigo.Text = ""
        LimpaFicha()

        ' Focusing the code box runs its GotFocus handler, which calls LimpaFicha a second time.
        Me.EcrCodigo.Focus()

    End Sub


    Private Sub ExitForm()
        ' Turns off the soft keyboard before closing.
        InputPanel1.Enabled = False
        Me.Close()
    End Sub


    Private Sub btOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btOk.Click
        PesquisaProduto()
    End Sub

    Private Sub btExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btExit.Click
        ExitForm()
    End Sub

    ''' <summary>
    ''' The code box's GotFocus handler clears the previous result.
    ''' </summary>
    Private Sub BtOutro_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtOutro.Click
        Me.EcrCodigo.Focus()
    End Sub

    ''' <summary>
    ''' EcrOutro is a tiny focus stop shown after a search: Enter, Up, Down or Tab go back to the
    ''' code box, which clears the card, Escape closes the form, and Right moves to the exit stop.
    ''' </summary>
    Private Sub EcrOutro_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles EcrOutro.KeyDown
        If (e.KeyCode = Keys.Enter) Or (e.KeyCode = Keys.Down) Or (e.KeyCode = Keys.Up) _
            Or (e.KeyCode = Keys.Tab) Then
            Me.EcrCodigo.Focus()
            Exit Sub
        End If

        If e.KeyCode = Keys.Escape Then
            ExitForm()
            Exit Sub
        End If

        If (e.KeyCode = Keys.Right) Then
            Me.EcrExit.Focus()
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Enter, Down and Tab search, Delete empties the code, Escape closes the form, and Up goes
    ''' back to the warehouse box.
    ''' </summary>
    Private Sub EcrCodigo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles EcrCodigo.KeyDown
        If (e.KeyCode = Keys.Enter) Or (e.KeyCode = Keys.Down) Or _
            (e.KeyCode = Keys.Tab) Then
            PesquisaProduto()
            Exit Sub
        End If
        If e.KeyCode = Keys.Delete Then
            Me.EcrCodigo.Text = ""
            Exit Sub
        End If
        If (e.KeyCode = Keys.Escape) Then
            ExitForm()
            Exit Sub
        End If
        If e.KeyCode = Keys.Up Then
            Me.EcrArm.Focus()
            Exit Sub
        End If
    End Sub

    Private Sub PesquisaProduto()

        ' Código da Funcao '
        Dim ConnectionMD As SqlConnection = New SqlConnection(m_Connection)

        ' If the open fails, the method returns before any control is disabled or changed.
        Try
            ConnectionMD.Open()
        Catch ex As SqlException
            MsgBox("Ligação não disponível:" & ex.Message)
            Exit Sub
        End Try

        ' ............................'

        Dim Sql As String = ""
        Dim bRes As Boolean = False
        Dim sMsgErro As String = ""

        Me.lbDescricao.Text = "Pesquisa de Produto..."

        ' DesabilitaçãoControlos
        Me.EcrCodigo.Enabled = False
        Me.btOk.Enabled = False
        Me.btExit.Enabled = False
        Me.EcrExit.Enabled = False
        Me.BtOutro.Enabled = False
        Me.EcrOutro.Enabled = False

        Me.Refresh()

        ' Filling the boxes and check boxes below raises change events; with this flag off they do
        ' not enable Gravar.
        bEnableEventChange = False
        Me.btGravar.Enabled = False

        ' The LEFT JOIN keeps a product that has no ArmProd row for @Armazem, giving one row with ComArmazem 0
        ' and QtArm 0. Otherwise only rows for @Armazem pass. A barcode match needs a non-empty
        ' barcode, so an empty code never matches products with a blank barcode. The code reads
        ' only the first row, and there is no ORDER BY.
        Sql = "SELECT P.RefProduto, P.DescProduto, P.CodBarraProduto, P.QtStockProduto, " _
                & " P.PvpProduto, P.Pvp1Produto, P.Pvp2Produto, P.Pvp3Produto, " _
                & " P.PVPIVAInc, P.PVPIVAInc1, P.PVPIVAInc2, P.PVPIVAInc3, " _
                & " P.PucProduto, P.PMCProduto, " _
                & " CASE WHEN ISNULL(A.IdArmazem,0) =0 THEN 0 ELSE 1 END AS ComArmazem, " _
                & " ISNULL(Ap.QtStockProduto,0) AS QtArm " _
                & " FROM Produto AS P " _
                & " LEFT JOIN (ArmProd AS AP INNER JOIN Armazem AS A ON AP.IdArmazem = A.IdArmazem " _
                & " AND A.CodArmazem = @Armazem) ON P.IdProduto = AP.IdProduto " _
                & " WHERE ( P.Refproduto = @Codigo" _
                & " OR ( P.CodBarraProduto = @Codigo" _
                    & " AND Len(P.CodBarraProduto) > 0) ) "

        Dim cmd As SqlCommand
        Dim dtr As SqlDataReader = Nothing

        cmd = New SqlCommand(Sql, ConnectionMD)
        cmd.Parameters.Add(New SqlParameter("@Codigo", Me.EcrCodigo.Text))
        cmd.Parameters.Add(New SqlParameter("@Armazem", Me.EcrArm.Text))

        Try
            dtr = cmd.ExecuteReader
            bRes = True
        Catch ex As SqlException
            bRes = False
            sMsgErro = ex.Message
        End Try

        ' On a query error, reading is skipped and the message is shown at Exit_Function.
        If bRes = False Then GoTo Exit_Function
        If dtr.Read = True Then
            Dim sCodigo As String
            Dim sDesig As String
            Dim sBarras As String
            Dim Qt As Decimal
            Dim QtS As Decimal
            Dim ComArmazem As Integer
            Dim sFormato As String


            ' Each group below sets sFormato again before use, so this first value is never
            ' applied.
            sFormato = m_Cfg.Formato(FormatosValores.PVP)

            With dtr
                sCodigo = .GetValue(.GetOrdinal("RefProduto"))
                sDesig = .GetValue(.GetOrdinal("DescProduto"))
                sBarras = .GetValue(.GetOrdinal("CodBarraProduto")).ToString()
                Qt = .GetValue(.GetOrdinal("QtStockProduto"))
                QtS = .GetValue(.GetOrdinal("QtArm"))

                ' The reference replaces whatever was typed, so after a barcode search the box
                ' holds RefProduto, which GravarDados uses in its WHERE clause.
                Me.EcrCodigo.Text = sCodigo
                Me.lbDescricao.Text = sDesig
                Me.lbCodigo.Text = "Cód.Barras: " & sBarras

                sFormato = m_Cfg.Formato(FormatosValores.Quantidade)
                Me.lbQt.Text = "Qt.Tot.:= " & Qt.ToString(sFormato)

                ComArmazem = .GetValue(.GetOrdinal("ComArmazem"))

                ' 0 means no warehouse row was joined, so a note is shown instead of a quantity of
                ' zero.
                If ComArmazem = 1 Then
                    Me.lbQtArm.Text = "Qt.Arm.:= " & QtS.ToString(sFormato)
                Else
                    Me.lbQtArm.Text = "S/Info Armazem."
                End If

                sFormato = m_Cfg.Formato(FormatosValores.Financeiros)

                ' Costs, prices and VAT flags each have their own Try, so a failing value such as
                ' a DBNull in CDec only stops its own group, leaving that group's later boxes as
                ' cleared.
                Try
                    Me.EcrPUC.Text = CDec(.GetValue(.GetOrdinal("PUCProduto"))).ToString(sFormato)
                    Me.EcrPMC.Text = CDec(.GetValue(.GetOrdinal("PMCProduto"))).ToString(sFormato)

                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try

                ' Preços - Pvp's
                sFormato = m_Cfg.Formato(FormatosValores.PVP)

                Try
                    Me.EcrPvp.Text = CDec(.GetValue(.GetOrdinal("PvpProduto"))).ToString(sFormato)
                    Me.EcrPvp1.Text = CDec(.GetValue(.GetOrdinal("Pvp1Produto"))).ToString(sFormato)
                    Me.EcrPvp2.Text = CDec(.GetValue(.GetOrdinal("Pvp2Produto"))).ToString(sFormato)
                    Me.EcrPvp3.Text = CDec(.GetValue(.GetOrdinal("Pvp3Produto"))).ToString(sFormato)

                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try


                ' Preços - Pvp's Iva Inc
                Try
                    ' Only a stored value of exactly 1 ticks the box; 0 or any other integer
                    ' leaves it clear.
                    Me.chkIva.Checked = (CInt(.GetValue(.GetOrdinal("PVPIVAInc"))) = 1)
                    Me.chkIva1.Checked = (CInt(.GetValue(.GetOrdinal("PVPIVAInc1"))) = 1)
                    Me.chkIva2.Checked = (CInt(.GetValue(.GetOrdinal("PVPIVAInc2"))) = 1)
                    Me.chkIva3.Checked = (CInt(.GetValue(.GetOrdinal("PVPIVAInc3"))) = 1)

                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
            End With

            bRes = True
        Else
            bRes = False
            sMsgErro = "Produto não existente."
        End If

        dtr.Close()

Exit_Function:

        If bRes = False Then
            MsgBox(sMsgErro)
        Else
            ' PagFin is left disabled from LimpaFicha, so cost prices are shown but cannot be
            ' edited.
            Me.PagGeral.Enabled = True
            Me.PagPvp.Enabled = Me.User.StatusProp(PermissoesUser.auserPROD_FICHA_ALTERAPRECOS)
        End If

        ' From here on, user edits to prices or flags enable Gravar.
        bEnableEventChange = True

        ' Habilitação de controlos'
        Me.EcrCodigo.Enabled = True
        Me.btOk.Enabled = True
        Me.btExit.Enabled = True
        Me.EcrExit.Enabled = True
        Me.BtOutro.Enabled = True
        Me.EcrOutro.Enabled = True

        ' Focus goes to EcrOutro rather than the code box, because focusing the code box would
        ' clear the product just loaded.
        If bRes Then
            Me.EcrOutro.Focus()
        Else
            Me.EcrOutro.Focus()
        End If

        ConnectionMD.Close()

    End Sub

    ''' <summary>
    ''' The maroon panel behind the box marks which focus stop is active.
    ''' </summary>
    Private Sub EcrOutro_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles EcrOutro.GotFocus
        Me.PanOutro.Visible = True
    End Sub

    Private Sub EcrOutro_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles EcrOutro.LostFocus
        Me.PanOutro.Visible = False
    End Sub

    ''' <summary>
    ''' EcrExit is the exit focus stop: Up or Tab return to the code box, Enter, Down or Escape
    ''' close the form, and Left moves to EcrOutro.
    ''' </summary>
    Private Sub EcrExit_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles EcrExit.KeyDown

        If (e.KeyCode = Keys.Up) Or (e.KeyCode = Keys.Tab) Then
            Me.EcrCodigo.Focus()
            Exit Sub
        End If

        If (e.KeyCode = Keys.Enter) Or (e.KeyCode = Keys.Down) Or (e.KeyCode = Keys.Escape) Then
            ExitForm()
            Exit Sub
        End If

        If (e.KeyCode = Keys.Left) Then
            Me.EcrOutro.Focus()
            Exit Sub
        End If


    End Sub

    Private Sub EcrExit_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles EcrExit.GotFocus
        Me.PanExit.Visible = True
    End Sub

    Private Sub EcrExit_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles EcrExit.LostFocus
        Me.PanExit.Visible = False
    End Sub

    Private Sub EcrArm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles EcrArm.KeyDown
        If (e.KeyCode = Keys.Enter) Or (e.KeyCode = Keys.Down) Then
            Me.EcrCodigo.Focus()
            Exit Sub
        End If

        If e.KeyCode = Keys.Escape Then
            ExitForm()
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Each return to the code box wipes the last result, so a new code never shows stale data.
    ''' </summary>
    Private Sub EcrCodigo_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles EcrCodigo.GotFocus

        ' Limpa campos
        LimpaFicha()

    End Sub

    ''' <summary>
    ''' Besides blanking the fields, this disables all tabs and Gravar, so prices cannot be saved
    ''' until a search succeeds.
    ''' </summary>
    Private Sub LimpaFicha()
        Me.lbCodigo.Text = "..."
        Me.lbDescricao.Text = "..."
        Me.lbQt.Text = "..."
        Me.lbQtArm.Text = "..."
        Me.EcrPvp.Text = ""
        Me.EcrPvp1.Text = ""
        Me.EcrPvp2.Text = ""
        Me.EcrPvp3.Text = ""
        Me.EcrPMC.Text = ""
        Me.EcrPUC.Text = ""

        Me.chkIva.Checked = False
        Me.chkIva1.Checked = False
        Me.chkIva2.Checked = False
        Me.chkIva3.Checked = False

        Me.PagPvp.Enabled = False
        Me.PagFin.Enabled = False
        Me.PagGeral.Enabled = False
        Me.btGravar.Enabled = False
    End Sub


    Private Sub EcrPvp_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles EcrPvp.GotFocus, _
                                                                                    EcrPvp1.GotFocus, _
                                                                                    EcrPvp2.GotFocus, _
                                                                                    EcrPvp3.GotFocus
        ' True when the current culture uses a point as its decimal separator, judged by how 2.2
        ' is formatted with "0.0".
        Dim bPonto As Boolean = 2.2.ToString("0.0") = "2.2"

        Dim ecr As TextBox = sender
        Me.bEditarON = False
        ' Removes the group separator, the opposite character to the decimal one, so a
        ' comma-decimal culture turns "1.234,50" into "1234,50" for editing; bEditarON is off so
        ' this reformat does not count as an edit.
        ecr.Text = ecr.Text.Replace(IIf(bPonto, ",", ".").ToString, "")
        Me.bEditarON = True

    End Sub

    Private Sub EcrPvp_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles EcrPvp.LostFocus, _
                                                                                     EcrPvp1.LostFocus, _
                                                                                     EcrPvp2.LostFocus, _
                                                                                     EcrPvp3.LostFocus

        Dim ecr As TextBox = sender
        Me.bEditarON = False
        ' The leading "0" gives ValSQL a number when the box is empty or starts with the
        ' separator, such as ",5" becoming "0,5"; the result is shown again in the PVP format.
        ecr.Text = ValSQL("0" & ecr.Text).ToString(m_Cfg.Formato(FormatosValores.PVP))
        Me.bEditarON = True

    End Sub

    ''' <summary>
    ''' Digits pass. The culture's decimal separator passes only if the box does not already contain
    ''' one, backspace passes, and every other key is dropped; with "12,5" shown, a second comma
    ''' is rejected.
    ''' </summary>
    Private Sub EcrPvp_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles EcrPvp.KeyPress, _
                                                                                               EcrPvp1.KeyPress, _
                                                                                               EcrPvp2.KeyPress, _
                                                                                               EcrPvp3.KeyPress


        Dim bPonto As Boolean = 2.2.ToString("0.0") = "2.2"
        Dim cSeparador As Char

        ' ponto ou vígula conforme a regiao ligada
        cSeparador = IIf(bPonto, ".", ",")

        Dim ecr As TextBox = sender

        If (Asc(e.KeyChar)) < 48 Or (Asc(e.KeyChar) > 57) Then
            If (e.KeyChar = cSeparador) Then
                If ecr.Text.IndexOf(cSeparador) >= 0 Then e.Handled = True
            Else
                If e.KeyChar <> ControlChars.Back Then
                    e.Handled = True
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Off during Load and while a search fills the card, so that filling the controls cannot
    ''' enable Gravar.
    ''' </summary>
    Dim bEnableEventChange As Boolean
    ''' <summary>
    ''' Off only while the price boxes are reformatted on focus changes, so that TextChanged ignores
    ''' that rewrite.
    ''' </summary>
    Dim bEditarON As Boolean

    ''' <summary>
    ''' The check boxes need only bEnableEventChange, because they are changed by code only while
    ''' clearing or filling.
    ''' </summary>
    Private Sub chkIva_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkIva.CheckStateChanged, _
                                chkIva1.CheckStateChanged, _
                                chkIva2.CheckStateChanged, _
                                chkIva3.CheckStateChanged
        If bEnableEventChange = True Then
            Me.btGravar.Enabled = True
        End If
    End Sub

    Private Sub EcrPvp_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles EcrPvp.TextChanged, _
                                                                                    EcrPvp1.TextChanged, _
                                                                                    EcrPvp2.TextChanged, _
                                                                                    EcrPvp3.TextChanged
        If bEnableEventChange = True And bEditarON = True Then Me.btGravar.Enabled = True
    End Sub

    ''' <summary>
    ''' Returns True only when the UPDATE changes exactly one row. Prices go in through
    ''' ConverteNumeroSQL, flags as 1 or 0, ExportProduto is reset to 0, and ControloData gets style
    ''' 120 cut to 10 characters, the yyyy-mm-dd date.
    ''' </summary>
    Private Function GravarDados() As Boolean
        ' Código da Funcao '
        Dim ConnectionMD As SqlConnection = New SqlConnection(m_Connection)

        Try
            ConnectionMD.Open()
        Catch ex As SqlException
            MsgBox("Ligação não disponível:" & ex.Message)
            Return False
        End Try

        ' ............................'

        Dim Sql As String = ""
        Dim bRes As Boolean = True
        Dim sMsgErro As String = ""

        Try
            Sql = "UPDATE Produto SET  " _
                & " PvpProduto = " & ConverteNumeroSQL(ValSQL(Me.EcrPvp.Text)) _
                & ", Pvp1Produto = " & ConverteNumeroSQL(ValSQL(Me.EcrPvp1.Text)) _
                & ", Pvp2Produto = " & ConverteNumeroSQL(ValSQL(Me.EcrPvp2.Text)) _
                & ", Pvp3Produto = " & ConverteNumeroSQL(ValSQL(Me.EcrPvp3.Text)) _
                & ", PVPIVAInc = " & IIf(Me.chkIva.Checked, 1, 0).ToString _
                & ", PVPIVAInc1 = " & IIf(Me.chkIva1.Checked, 1, 0).ToString _
                & ", PVPIVAInc2 = " & IIf(Me.chkIva2.Checked, 1, 0).ToString _
                & ", PVPIVAInc3 = " & IIf(Me.chkIva3.Checked, 1, 0).ToString _
                & ", ExportProduto = 0 , ControloData = CONVERT(NVARCHAR(10),GETDATE(),120) " _
                & ", ControloUser = @ControloUser" _
                & " WHERE RefProduto = @RefProduto"

            Dim cmd As SqlCommand
            cmd = ConnectionMD.CreateCommand
            With cmd
                .Connection = ConnectionMD
                .CommandText = Sql
                .Parameters.Add(New SqlParameter("@ControloUser", Me.User.Codigo))
                ' After a search EcrCodigo holds the product reference, so the update targets
                ' RefProduto even if a barcode was typed.
                .Parameters.Add(New SqlParameter("@RefProduto", Me.EcrCodigo.Text))

                bRes = (.ExecuteNonQuery = 1)
                ' This message is set on every run but shown only when no row, or more than one,
                ' was updated.
                sMsgErro = "Produto não encontrado no sistema"
            End With

        Catch ex As SqlException
            bRes = False
            sMsgErro = "Falha ao executar actualizaçao;" & ex.Message
        End Try

        If bRes = False Then
            MsgBox(sMsgErro)
        End If

        ConnectionMD.Close()

        Return bRes

    End Function


    ''' <summary>
    ''' The re-read after a successful save shows the stored values formatted, and because the card
    ''' is refilled with change tracking off, Gravar is left disabled.
    ''' </summary>
    Private Sub btGravar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btGravar.Click

        If GravarDados() Then
            PesquisaProduto()
        End If

    End Sub

End Class
