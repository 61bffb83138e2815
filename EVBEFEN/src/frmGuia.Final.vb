Imports System
Imports System.Data
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports System.Drawing

Partial Public Class frmGuia
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Swaps the load-entry panel (Painel02) for the final panel (Painel03) and lays out its tabs
    ''' for the selected operation. btGravar is disabled first and is only enabled again on the last
    ''' line, so it stays off while the panel and tabs are being rebuilt.
    ''' </summary>
    Public Sub ActivarEcraFinal()
        btGravar.Enabled = False
        With Painel03
            .Visible = True
            .Enabled = False
        End With
        ' PrepararEcraFinal(True) runs only while chkBloq is unchecked. When it is checked, the
        ' values already in the date and time fields are kept, and chkBloq_CheckStateChanged also
        ' disables PanData.
        If chkBloq.Checked = False Then
            PrepararEcraFinal(True)
        End If
        Painel02.Visible = False
        ' Builds the summary label from the load caption, the line count and the total quantity.
        ' For example, lblCarga "C1" with Linhas 3 and QtTotal 1234.5 gives "C1 L=3 QT=1,234.50".
        ' The separators follow the device culture.
        lblCargaFinal.Text = lblCarga.Text & " L=" & myDoc.Linhas & " QT=" & myDoc.QtTotal.ToString("#,##0.00")
        Painel03.Enabled = True
        ' Operation index 0 shows the Geral and Notas tabs and hides Pedido. Any other index shows
        ' only Pedido. Pag01 to Pag03 are toggled in step with their tab pages.
        If ListaOP.SelectedIndex = 0 Then
            Tab01.TabPages(0).Text = "Geral"
            Tab01.TabPages(0).Visible = True
            Tab01.TabPages(1).Text = "Notas"
            Tab01.TabPages(1).Visible = True
            Tab01.TabPages(2).Text = ""
            Tab01.TabPages(2).Visible = False
            Pag01.Visible = True
            Pag02.Visible = True
            Pag03.Visible = False
            Tab01.SelectedIndex = 0
            ' ObjTab1 is the text box that last had focus on the first tab, as recorded by
            ' ObjterFocusTab1, so reopening the panel returns to that field.
            ObjTab1.Focus()
        Else
            Tab01.TabPages(2).Text = "Pedido"
            Tab01.TabPages(2).Visible = True
            Tab01.TabPages(1).Text = ""
            Tab01.TabPages(1).Visible = False
            Tab01.TabPages(0).Text = ""
            Tab01.TabPages(0).Visible = False
            Tab01.SelectedIndex = 2
            Pag03.Visible = True
            Pag01.Visible = False
            Pag02.Visible = False
        End If
        btGravar.Enabled = True
    End Sub

    ''' <summary>
    ''' Returns to the entry panel without saving. Whatever was typed on the final panel stays in
    ''' its fields for the next ActivarEcraFinal.
    ''' </summary>
    Public Sub VoltarEcraCarga()

        Painel02.Visible = True
        Painel03.Visible = False
        EcrProduto.Focus()

    End Sub

    ''' <summary>
    ''' Selects the whole contents so the next keystroke replaces the old value instead of appending
    ''' to it.
    ''' </summary>
    Private Sub SelTodoCampo(ByVal x As TextBox)

        With x
            .SelectionStart = 0
            .SelectionLength = .Text.Length
        End With
    End Sub

    ''' <summary>
    ''' Key filter shared by the numeric fields. A character whose code is below 48 or above 57 is
    ''' marked handled and dropped, except code 8. Text set without a KeyPress is not filtered here,
    ''' so the later CInt conversions still guard with Try.
    ''' </summary>
    Private Sub EcrMes_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles EcrMes.KeyPress, EcrDia.KeyPress, EcrHora.KeyPress, EcrMin.KeyPress, EcrExp.KeyPress, EcrVol.KeyPress
        If Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57 Then
            If e.KeyChar <> ControlChars.Back Then
                e.Handled = True
            End If
        End If
    End Sub


    ''' <summary>
    ''' EcrExp holds an index into ListExp. The text goes through VB's implicit string-to-Integer
    ''' conversion, and text that cannot convert throws, becoming -1 with the description cleared.
    ''' For example, "2" with five items selects the third item and copies its text into EcrTxtExp,
    ''' while "7" clears EcrTxtExp.
    ''' </summary>
    Private Sub EcrExp_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles EcrExp.TextChanged
        Dim myIndex As Integer
        Try
            myIndex = "" & EcrExp.Text
        Catch ex As Exception
            myIndex = -1
            EcrTxtExp.Text = ""
        End Try
        ' The -1 from a failed conversion skips this block, because EcrTxtExp was already cleared
        ' in the Catch.
        If myIndex >= 0 Then
            If myIndex < ListExp.Items.Count Then
                ListExp.SelectedIndex = myIndex
                EcrTxtExp.Text = ListExp.Text
            Else
                EcrTxtExp.Text = ""
            End If
        End If
    End Sub

    Private Sub btReturn_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles btReturn.KeyDown
        ' The four keys in this test all leave the final panel through VoltarEcraCarga. Up moves
        ' focus to EcrDia and Right moves it to EcrGravar.
        If e.KeyCode = Keys.Left Or e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Down Or e.KeyCode = Keys.Escape Then
            VoltarEcraCarga()
        ElseIf e.KeyCode = Keys.Up Then
            EcrDia.Focus()
        ElseIf e.KeyCode = Keys.Right Then
            EcrGravar.Focus()
        End If

    End Sub

    ''' <summary>
    ''' Checks the month, then the day, then the combined range, stopping at the first problem. Each
    ''' failure shows a message, focuses a field and returns False, so the user only ever sees one
    ''' message per attempt.
    ''' </summary>
    Public Function VerificarDataCarga() As Boolean
        Dim Resposta As Boolean = True
        Dim dia, mes, ano, Mau As Integer
        Try
            mes = CInt(EcrMes.Text)
        Catch ex As Exception
            Resposta = False
            MsgBox("Verifique o mes de carga.", MsgBoxStyle.Information, "Validações Finais")
            EcrMes.Focus()
            Resposta = False
        End Try
        If Resposta Then
            Try
                dia = CInt(EcrDia.Text)
            Catch ex As Exception
                Resposta = False
                MsgBox("Verifique o dia de carga.", MsgBoxStyle.Information, "Validações Finais")
                EcrDia.Focus()
                Resposta = False
            End Try
            If Resposta Then

                ' EcrAno has no Try of its own, so an unconvertible year raises out of this
                ' function to its caller.
                ano = CInt(EcrAno.Text)
                ' Mau is 0 only when the year divides by 4, and that test alone decides whether 29
                ' February is accepted. For example, Ano 12 gives 0 and accepts day 29, while Ano
                ' 13 gives 1 and rejects it.
                Mau = ano Mod 4
                ' The first test keeps the month in 1–12 and the day in 1–31. The branches after
                ' it only tighten the day limit for February and the thirty-day months.
                If Not (dia <= 31 And mes <= 12 And mes >= 1 And dia >= 1) Then
                    Resposta = False
                ElseIf mes = 2 Then
                    If dia > 29 Then
                        Resposta = False
                    ElseIf Not (Mau = 0) And dia > 28 Then
                        Resposta = False
                    End If
                ElseIf (mes = 4 Or mes = 6 Or mes = 9 Or mes = 11) And dia > 30 Then
                    Resposta = False
                End If
                ' Any range failure moves focus to EcrMes, even when only the day was out of
                ' range.
                If Not (Resposta) Then
                    MsgBox("Verifique a data de carga.", MsgBoxStyle.Information, "Validações Finais")
                    EcrMes.Focus()
                End If
            End If
        End If
        Return Resposta
    End Function

    ''' <summary>
    ''' Same stepwise pattern as VerificarDataCarga, with the hour limited to 0–23 and the minutes
    ''' to 0–59. Conversion failures move focus to the offending box, but range failures only show
    ''' the message.
    ''' </summary>
    Public Function VerificarHoraCarga() As Boolean
        Dim Resposta As Boolean = True
        Dim hora, min As Integer
        Try
            hora = CInt(EcrHora.Text)
        Catch ex As Exception
            Resposta = False
            MsgBox("Verifique a hora de carga.", MsgBoxStyle.Information, "Validações Finais")
            EcrHora.Focus()
            Resposta = False
        End Try
        If Resposta Then
            Try
                min = CInt(EcrMin.Text)
            Catch ex As Exception
                Resposta = False
                MsgBox("Verifique os minutos da hora de carga.", MsgBoxStyle.Information, "Validações Finais")
                EcrMin.Focus()
                Resposta = False
            End Try
            If Resposta Then
                If hora < 0 Or hora > 23 Then
                    Resposta = False
                    MsgBox("Verifique a hora de carga.", MsgBoxStyle.Information, "Validações Finais")
                ElseIf min < 0 Or min > 59 Then
                    Resposta = False
                    MsgBox("Verifique os minutos da hora de carga.", MsgBoxStyle.Information, "Validações Finais")
                End If
            End If
        End If
        Return Resposta
    End Function

    ''' <summary>
    ''' Entry point for finishing a load. It requires at least one line, then a valid date, then a
    ''' valid time, then a Yes to the confirmation. Only that full path reaches RegistoFinalCarga,
    ''' and each validator shows its own message on failure.
    ''' </summary>
    Public Sub GravarCarga()
        If myDoc.Linhas <= 0 Then
            MsgBox("Não foram indicados produtos para carga.", MsgBoxStyle.Information, "Validações Finais.")
            EcrReturn.Focus()
        Else
            If VerificarDataCarga() Then
                If VerificarHoraCarga() Then
                    If MsgBox("Termina esta carga", MsgBoxStyle.YesNo) = vbYes Then
                        RegistoFinalCarga()
                    Else
                        EcrReturn.Focus()
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reads every field of the final panel into locals and passes them to myDoc.FecharPedido in a
    ''' fixed argument order. On success it clears the document and returns to the first panel for a
    ''' new load.
    ''' </summary>
    Private Sub RegistoFinalCarga()
        Dim Resposta As Boolean
        Dim CodDoc, Descarga As String
        Dim BIL, GUIA, ETIQUETA, PrintEtiq As Boolean
        Dim Ano, Mes, Dia, Hora, Min, Vol As Integer
        Dim obs1, obs2, obs3, pexp, matr As String
        Dim Operacao As Integer
        '
        Try
            ' The date and time are converted again here. Any failure aborts before FecharPedido
            ' is called, so nothing is recorded with a partial date.
            Ano = CInt(EcrAno.Text)
            Mes = CInt(EcrMes.Text)
            Dia = CInt(EcrDia.Text)
            Hora = CInt(EcrHora.Text)
            Min = CInt(EcrMin.Text)
            Resposta = True
        Catch ex As Exception
            Resposta = False
        End Try
        If Not Resposta Then
            MsgBox("Falha ao Converter Data ou Hora", MsgBoxStyle.Critical, "Validações Finais")
            EcrMes.Focus()
            Exit Sub
        End If
        Try
            ' The volume is optional: empty or unconvertible text becomes 0 instead of blocking
            ' the save.
            Vol = CInt(EcrVol.Text)
        Catch ex As Exception
            Vol = 0
        End Try
        ' pexp takes the description shown in EcrTxtExp, not the index typed in EcrExp.
        pexp = EcrTxtExp.Text
        Descarga = EcrDescarga.Text
        matr = EcrExterna.Text
        obs1 = EcrObs1.Text
        obs2 = EcrObs2.Text
        obs3 = EcrObs3.Text
        '
        BIL = ChkDoc.Checked
        GUIA = chkGuia.Checked
        ETIQUETA = chkEtiq.Checked
        PrintEtiq = ChkImprimir.Checked
        ' The ListaOP index is passed on as the operation code. The same index also drives the tab
        ' layout and the extra list column.
        Operacao = ListaOP.SelectedIndex
        CodDoc = EcrCodDoc.Text
        If Not myDoc.FecharPedido(Operacao, CodDoc, Ano, Mes, Dia, Hora, Min, Vol, pexp, matr, Descarga, obs1, obs2, obs3, BIL, GUIA, ETIQUETA, PrintEtiq) Then
            MsgBox("Falha ao fechar pedido." & vbCr & myDoc.Message, MsgBoxStyle.Critical, "Fechar Pedido")
            EcrReturn.Focus()
        Else
            ' For operations above 0, the order reference is shown and kept in myLastPedido, which
            ' pInfo_Click reports later.
            If Operacao > 0 Then
                MsgBox("Pedido:" & myDoc.RefPedido)
                myLastPedido = myDoc.RefPedido
            End If
            ' The document is cleared before the panels are reset. Focus then lands on an emptied
            ' EcrEntidade, ready for the next load.
            myDoc.Limpar()
            Painel01.Visible = True
            Painel02.Visible = False
            Painel03.Visible = False
            EcrEntidade.Text = ""
            EcrEntidade.Focus()
        End If

    End Sub
#Region "Lista"
    Private Sub btLista_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btLista.Click
        MostraListaDados()
    End Sub

    ''' <summary>
    ''' Loads the lines with a loaded quantity above zero from the per-device table named by
    ''' appending CodigoPDA to EncPda, joined to Produto for the description and reference. The
    ''' result is shown in GridCarga on Painel04.
    ''' </summary>
    Private Sub MostraListaDados()
        lblLista.Text = lblCarga.Text
        Dim ConnectionX As New SqlClient.SqlConnection(m_Connection)
        Dim SQlX As String
        Dim DataTableMappingsX As DataTableMapping
        'Open the database 
        Try
            ' If the connection cannot open, a message is shown and the panels stay as they were.
            ConnectionX.Open()
        Catch ex As SqlException
            MsgBox("Abir Ligação:" & ex.Message, MsgBoxStyle.Critical, "Lista de Carga")
            Exit Sub
        End Try
        'construct a Sql statement
        SQlX = "SELECT E.IdProduto, QtCarga, DescProduto, RefProduto, NumPedido  FROM EncPda" & CodigoPDA & " AS E " & _
            " INNER JOIN Produto AS P ON E.IdProduto = P.IdProduto " & _
            " WHERE QtCarga > 0 "
        'construct a DataAdapter to retrieve products from the table

        DS = New SqlDataAdapter(SQlX, ConnectionX)
        'build the table mappings for the Data Set Table
        DataTableMappingsX = DS.TableMappings.Add("Table", "LISTA")
        ' Renames the source columns to ID and C1–C4 in the LISTA table. btDel_Click reads the key
        ' back through the name ID. NumPedido is mapped to C4 only when TemAssistencia is set and
        ' operation 0 is selected; otherwise the adapter's default mapping keeps it under its
        ' source name.
        With DataTableMappingsX.ColumnMappings
            .Add("IdProduto", "ID")
            .Add("QtCarga", "C1")
            .Add("DescProduto", "C2")
            .Add("RefProduto", "C3")
            If TemAssistencia And ListaOP.SelectedIndex = 0 Then
                .Add("NumPedido", "C4")
            End If
        End With
        'create a dataset
        DSData = New DataSet
        'fill the dataset 
        Try
            DS.Fill(DSData)
        Finally
            ConnectionX.Close()
        End Try
        'liga os dados ao Grid
        Painel04.Visible = True
        Painel02.Visible = False
        ' DSData is rebuilt on every call, so the refresh after a delete binds the grid to a
        ' freshly filled table.
        With GridCarga
            .Text = ""
            .DataSource = DSData.Tables("LISTA")
            .Visible = True
            .Focus()
        End With
    End Sub
    Private Sub btClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btClose.Click
        FechaLista()
    End Sub
    ''' <summary>
    ''' Returns to the entry panel with focus on EcrLista, whose GotFocus handler shows PanLista
    ''' again.
    ''' </summary>
    Private Sub FechaLista()
        Painel02.Visible = True
        Painel04.Visible = False
        EcrLista.Focus()
    End Sub
    Private Sub EcrLista_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles EcrLista.GotFocus
        ' PanLista is visible only while EcrLista holds focus; the LostFocus handler below hides
        ' it again.
        PanLista.Visible = True
    End Sub
    Private Sub EcrLista_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles EcrLista.LostFocus
        PanLista.Visible = False
    End Sub

    Private Sub EcrLista_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles EcrLista.KeyDown
        ' Enter, Down and Escape all open the list. Up, Right and Left move focus to the
        ' neighbouring entry controls.
        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Down Or e.KeyCode = Keys.Escape Then
            MostraListaDados()
        ElseIf e.KeyCode = Keys.Up Then
            EcrProduto.Focus()
        ElseIf e.KeyCode = Keys.Right Then
            EcrEnd.Focus()
        ElseIf e.KeyCode = Keys.Left Then
            EcrBack.Focus()
        End If

    End Sub
    Private Sub GridCarga_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles GridCarga.KeyDown
        If e.KeyCode = Keys.Escape Then
            FechaLista()
        End If
    End Sub
#End Region
    Private Sub EcrAno_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub EcrMin_TextChanged(ByVal sender As Object, ByVal e As EventArgs)

    End Sub

    Private Sub EcrMes_TextChanged(ByVal sender As Object, ByVal e As EventArgs)

    End Sub

    ''' <summary>
    ''' Checking chkBloq only locks PanData. Unchecking it unlocks PanData and calls
    ''' PrepararEcraFinal(True) again.
    ''' </summary>
    Private Sub chkBloq_CheckStateChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkBloq.CheckStateChanged
        PanData.Enabled = Not chkBloq.Checked
        If Not chkBloq.Checked Then
            PrepararEcraFinal(True)
        End If
    End Sub

    ''' <summary>
    ''' PanCli is disabled before the Try, so it stays disabled if anything inside throws. The
    ''' Finally block always sets the entity caption: index 3 gives Fornecedor, 4 gives Armazem, 5
    ''' and 6 give Entidade, and anything else gives Cliente.
    ''' </summary>
    Private Sub ListaOP_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ListaOP.SelectedIndexChanged
        PanCli.Enabled = False
        Try
            EcrCodDoc.Visible = (ListaOP.SelectedIndex = 0)
            PanCli.Enabled = (ListaOP.SelectedIndex = 0)
            LblInfoQt.Visible = ((ListaOP.SelectedIndex = 0) And TemAssistencia)
            EcrPA.Visible = ((ListaOP.SelectedIndex = 0) And TemAssistencia)
            EcrPA.Text = ""
        Catch ex As Exception
        Finally
            Select Case ListaOP.SelectedIndex
                Case 3
                    lblEntidade.Text = "Fornecedor"
                Case 4
                    lblEntidade.Text = "Armazem "
                Case 5, 6
                    lblEntidade.Text = "Entidade "
                Case Else
                    lblEntidade.Text = "Cliente "
            End Select
        End Try

        ' PanColorON and PanColorOFF serve only as colour sources. Their BackColor is copied onto
        ' the customer panel and its five edit boxes to match the enabled state.
        If PanCli.Enabled Then
            PanCli.BackColor = PanColorON.BackColor
            EdtNome.BackColor = PanColorON.BackColor
            EdtMora.BackColor = PanColorON.BackColor
            EdtLoca.BackColor = PanColorON.BackColor
            EdtCPostal.BackColor = PanColorON.BackColor
            EdtNif.BackColor = PanColorON.BackColor
        Else
            PanCli.BackColor = PanColorOFF.BackColor
            EdtNome.BackColor = PanColorOFF.BackColor
            EdtMora.BackColor = PanColorOFF.BackColor
            EdtLoca.BackColor = PanColorOFF.BackColor
            EdtCPostal.BackColor = PanColorOFF.BackColor
            EdtNif.BackColor = PanColorOFF.BackColor
        End If
    End Sub

    ''' <summary>
    ''' Deletes the grid's current line. The row index selects the LISTA row, its ID goes to
    ''' myDoc.EliminarLinha, and the list reloads on success. Any runtime error jumps to
    ''' ErrorHandler, which shows its description.
    ''' </summary>
    Private Sub btDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btDel.Click
        On Error GoTo ErrorHandler

        Dim myIndex As Integer
        Dim myKey As Integer
        myIndex = GridCarga.CurrentRowIndex
        ' An empty table makes Count - 1 equal -1, so even index 0 fails this test and the no-line
        ' message is shown.
        If myIndex >= 0 AndAlso myIndex <= DSData.Tables("LISTA").Rows.Count - 1 Then
            If MsgBox("Confirma", MsgBoxStyle.YesNo, "Eliminar Linha") = vbYes Then
                myKey = DSData.Tables("LISTA").Rows(myIndex).Item("ID")
                With myDoc
                    If .EliminarLinha(myKey) Then
                        MostraListaDados()
                    Else
                        MsgBox(.Message, MsgBoxStyle.Critical, "Eliminar Linha")
                        GridCarga.Focus()
                    End If
                End With
            Else
                GridCarga.Focus()
            End If
        Else
            MsgBox("Não tem linha seleccionada.", MsgBoxStyle.Critical, "Eliminar Linha")
        End If

        Exit Sub

ErrorHandler:
        MsgBox(Err.Description)

    End Sub
#Region "Tab Control"
    Private Sub ListaOP_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles ListaOP.KeyDown
        ' Escape leaves the form through ExitForm. Enter and Tab move focus to EcrArm, and Up
        ' moves it to EcrMes.
        If e.KeyCode = Keys.Escape Then
            ExitForm()
        ElseIf e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Tab Then
            EcrArm.Focus()
        ElseIf e.KeyCode = Keys.Up Then
            EcrMes.Focus()
        End If
    End Sub

    Private Sub ObterFocusTab1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EcrVol.GotFocus, EcrMes.GotFocus, EcrDia.GotFocus, EcrHora.GotFocus, EcrMin.GotFocus, EcrExterna.GotFocus, EcrExp.GotFocus
        ' Records the last focused box of the first tab for Tab01_SelectedIndexChanged and
        ' ActivarEcraFinal, and selects its whole text.
        ObjTab1 = CType(sender, TextBox)
        SelTodoCampo(ObjTab1)
    End Sub

    Private Sub ObterFocusTab2(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EcrObs3.GotFocus, EcrObs2.GotFocus, EcrObs1.GotFocus, EcrDescarga.GotFocus
        ' Records the last focused box of the second tab (notes and unloading), used when that tab
        ' is selected again.
        ObjTab2 = CType(sender, TextBox)
        SelTodoCampo(ObjTab2)
    End Sub

    ''' <summary>
    ''' Up/down navigation shared by both tabs. The first tab's chain runs Vol, Mes, Dia, Hora, Min,
    ''' Exp, Externa, Gravar, with Up from Vol wrapping to Externa. The notes tab runs Descarga,
    ''' Obs1, Obs2, Obs3, Gravar, with Up from Descarga wrapping to Obs3.
    ''' </summary>
    Private Sub EcrTab1_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles EcrVol.KeyDown, EcrMes.KeyDown, EcrDia.KeyDown, EcrHora.KeyDown, EcrMin.KeyDown, EcrTxtExp.KeyDown, EcrExterna.KeyDown, EcrExp.KeyDown, EcrObs3.KeyDown, EcrObs2.KeyDown, EcrObs1.KeyDown, EcrDescarga.KeyDown
        On Error GoTo ErrorHandler

        Dim ObjKeyUP As TextBox = Nothing
        Dim ObjKeyDOWN As TextBox = Nothing
        Dim objcomp As TextBox
        objcomp = CType(sender, TextBox)
        If objcomp Is EcrVol Then
            ObjKeyUP = EcrExterna
            ObjKeyDOWN = EcrMes
        ElseIf objcomp Is EcrMes Then
            ObjKeyUP = EcrVol
            ObjKeyDOWN = EcrDia
        ElseIf objcomp Is EcrDia Then
            ObjKeyUP = EcrMes
            ObjKeyDOWN = EcrHora
        ElseIf objcomp Is EcrHora Then
            ObjKeyUP = EcrDia
            ObjKeyDOWN = EcrMin
        ElseIf objcomp Is EcrMin Then
            ObjKeyUP = EcrHora
            ObjKeyDOWN = EcrExp
        ElseIf objcomp Is EcrExp Then
            ObjKeyUP = EcrMin
            ObjKeyDOWN = EcrExterna
        ElseIf objcomp Is EcrTxtExp Then
            ObjKeyUP = EcrExp
            ObjKeyDOWN = EcrExterna
        ElseIf objcomp Is EcrExterna Then
            ObjKeyUP = EcrExp
            ObjKeyDOWN = EcrGravar
        ElseIf objcomp Is EcrGravar Then
            ' From EcrGravar, Up returns to the last box of whichever tab is active, and Down
            ' stays on EcrGravar.
            If Tab01.SelectedIndex = 0 Then
                ObjKeyUP = EcrExterna
            Else
                ObjKeyUP = EcrObs3
            End If
            ObjKeyDOWN = EcrGravar
        ElseIf objcomp Is EcrDescarga Then
            ObjKeyUP = EcrObs3
            ObjKeyDOWN = EcrObs1
        ElseIf objcomp Is EcrObs1 Then
            ObjKeyUP = EcrDescarga
            ObjKeyDOWN = EcrObs2
        ElseIf objcomp Is EcrObs2 Then
            ObjKeyUP = EcrObs1
            ObjKeyDOWN = EcrObs3
        ElseIf objcomp Is EcrObs3 Then
            ObjKeyUP = EcrObs2
            ObjKeyDOWN = EcrGravar
        End If

        ' Escape always goes to EcrReturn. For a sender not matched above, both targets stay
        ' Nothing, so Enter, Down or Up raise an error and ErrorHandler shows it with the KEYDOWN
        ' prefix.
        If e.KeyCode = Keys.Escape Then
            EcrReturn.Focus()
        ElseIf e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Down Then
            ObjKeyDOWN.Focus()
        ElseIf e.KeyCode = Keys.Up Then

            ObjKeyUP.Focus()
        End If


        Exit Sub
ErrorHandler:
        MsgBox("KEYDOWN:" & Err.Description)

    End Sub

    ''' <summary>
    ''' Switching tabs refocuses the box remembered for that tab. The empty Catch absorbs the error
    ''' raised when no box has been remembered yet.
    ''' </summary>
    Private Sub Tab01_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Tab01.SelectedIndexChanged
        Try
            If Tab01.SelectedIndex = 0 Then
                ObjTab1.Focus()
            Else
                ObjTab2.Focus()
            End If
        Catch ex As Exception

        End Try

    End Sub

#End Region

    ''' <summary>
    ''' Same navigation pattern for the customer card: EcrEntidade, Nome, Mora, Loca, CPostal, Nif,
    ''' EcrOk. Escape goes to EcrCancel.
    ''' </summary>
    Private Sub EdtNome_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles EdtNome.KeyDown, EdtMora.KeyDown, EdtLoca.KeyDown, EdtCPostal.KeyDown, EdtNif.KeyDown
        On Error GoTo ErrorHandler
        Dim ObjKeyUP As TextBox = Nothing
        Dim ObjKeyDOWN As TextBox = Nothing
        Dim objcomp As TextBox
        objcomp = CType(sender, TextBox)
        If objcomp Is EdtNome Then
            ObjKeyUP = EcrEntidade
            ObjKeyDOWN = EdtMora
        ElseIf objcomp Is EdtMora Then
            ObjKeyUP = EdtNome
            ObjKeyDOWN = EdtLoca
        ElseIf objcomp Is EdtLoca Then
            ObjKeyUP = EdtMora
            ObjKeyDOWN = EdtCPostal
        ElseIf objcomp Is EdtCPostal Then
            ObjKeyUP = EdtLoca
            ObjKeyDOWN = EdtNif
        ElseIf objcomp Is EdtNif Then
            ObjKeyUP = EdtCPostal
            ObjKeyDOWN = EcrOk
        End If

        If e.KeyCode = Keys.Escape Then
            EcrCancel.Focus()
        ElseIf e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Down Then
            ObjKeyDOWN.Focus()
        ElseIf e.KeyCode = Keys.Up Then
            ObjKeyUP.Focus()
        End If

        Exit Sub
ErrorHandler:
        MsgBox("KeyDown Ficha do Cliente:" & Err.Description)

    End Sub

    Private Sub pReturn_Click(ByVal sender As Object, ByVal e As EventArgs) Handles pReturn.Click
        ValidarQtCarga()
    End Sub

    Private Sub EcrQt_EnabledChanged(ByVal sender As Object, ByVal e As EventArgs) Handles EcrQt.EnabledChanged
        ' pReturn follows EcrQt's enabled state, so ValidarQtCarga can only be triggered from it
        ' while the quantity box accepts input.
        pReturn.Enabled = EcrQt.Enabled
    End Sub

    Private Sub pInfo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles pInfo.Click
        ' Blank or whitespace-only myLastPedido shows the no-information message; otherwise the
        ' trimmed reference is shown.
        If myLastPedido.Trim.Length = 0 Then
            MsgBox("Não existe Informação sobre último pedido")
        Else
            MsgBox("Último Pedido:" & myLastPedido.Trim)
        End If
    End Sub


End Class
