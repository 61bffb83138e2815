Imports System.Data.SqlClient
Imports System.Data.Common

''' <summary>
''' Opened by frmFactura's Carregar for the scanned product (myDoc.Produto): lists the customer's
''' pending order lines for it from the device's work table EncPDA####, which
''' clsFactura.CriarResumoEncomendas built, and loads them through ClsCarga on the caller's open
''' connection. A product without serial numbers takes a quantity per line (frmValor keypad,
''' ClsCarga.Carregar); a product with serial numbers takes one serial per unit
''' (ClsCarga.InserirNS/RemoverNS, kept in EncNS####). Fechar returns OK; frmFactura then reruns
''' ValidarProduto to show the new totals.
''' </summary>
Public Class frmSelEnc

    Private myDoc As clsFactura
    Private m_Conn As SqlConnection
    Private m_App As Aplicacao.clsDadosApp
    Private m_User As Aplicacao.ClsGereUsers
    ''' <summary>
    ''' Device code, oApp.ID as four digits: the suffix of EncPDA and EncNS, as in frmFactura.
    ''' </summary>
    Private CodigoPDA As String
    Private myCarga As ClsCarga
    Private DS As SqlDataAdapter
    Private DSData As DataSet

    Public Sub New()
        MyBase.New()

        InitializeComponent()

    End Sub

    Public Sub New(ByVal oDoc As clsFactura, ByVal cn As SqlConnection, ByVal oApp As Aplicacao.clsDadosApp, ByVal oUser As Aplicacao.ClsGereUsers)
        MyBase.New()

        InitializeComponent()

        myDoc = oDoc
        m_Conn = cn
        m_App = oApp
        m_User = oUser
        CodigoPDA = oApp.ID.ToString("0000")
        myCarga = New ClsCarga(cn, CodigoPDA)

    End Sub

    Private Sub ExitForm()
        InputPanel1.Enabled = False
        Close()
    End Sub

    Private Sub frmSelEnc_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblProduto.Text = myDoc.Produto.Codigo & " - " & myDoc.Produto.Designacao
        ' A product with serial numbers is loaded one serial at a time, so that QtCarga always
        ' equals the serials held; the quantity key is for the others only.
        PainelNS.Visible = myDoc.Produto.UsaNSerie
        btQt.Visible = Not myDoc.Produto.UsaNSerie
        MostrarLinhas()
        If myDoc.Produto.UsaNSerie Then
            EcrNS.Focus()
        Else
            btQt.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Reads the product's order lines (order number, quantity ordered and quantity loaded) into
    ''' the grid and keeps the current line selected.
    ''' </summary>
    Private Sub MostrarLinhas()
        Dim Mapping As DataTableMapping
        Dim sSQL As String
        Dim Actual As Integer = GridEnc.CurrentRowIndex

        sSQL = "SELECT E.IdLinhaDoc, ISNULL(D.TxtNumDocumento, '') AS Doc, E.QTEnc, E.QtCarga " & _
               " FROM EncPDA" & CodigoPDA & " AS E " & _
               " LEFT JOIN Documento AS D ON E.IdDocumento = D.IdDocumento " & _
               " WHERE E.IdProduto = @Produto " & _
               " ORDER BY E.IdLinhaDoc "

        DS = New SqlDataAdapter(sSQL, m_Conn)
        DS.SelectCommand.Parameters.AddWithValue("@Produto", myDoc.Produto.ID)
        Mapping = DS.TableMappings.Add("Table", "LISTA")
        With Mapping.ColumnMappings
            .Add("Doc", "C1")
            .Add("QTEnc", "C2")
            .Add("QtCarga", "C3")
        End With

        DSData = New DataSet
        Try
            DS.Fill(DSData)
        Catch ex As SqlException
            MsgBox("Encomendas:" & ex.Message, MsgBoxStyle.Critical, "Carregar")
            Exit Sub
        End Try

        GridEnc.DataSource = DSData.Tables.Item("LISTA")
        If Actual > 0 And Actual < DSData.Tables.Item("LISTA").Rows.Count Then
            GridEnc.CurrentRowIndex = Actual
        End If
        MostrarNS()
    End Sub

    ''' <summary>
    ''' The grid's current order line, or Nothing when the list is empty.
    ''' </summary>
    Private Function LinhaActual() As DataRowView
        If DSData Is Nothing Then Return Nothing
        If GridEnc.CurrentRowIndex < 0 Or GridEnc.CurrentRowIndex >= DSData.Tables.Item("LISTA").Rows.Count Then Return Nothing
        Return DSData.Tables.Item("LISTA").DefaultView(GridEnc.CurrentRowIndex)
    End Function

    ''' <summary>
    ''' Lists the serial numbers already loaded on the current line.
    ''' </summary>
    Private Sub MostrarNS()
        Dim Linha As DataRowView = LinhaActual()
        ListNS.Items.Clear()
        If Not myDoc.Produto.UsaNSerie Or Linha Is Nothing Then Exit Sub

        Dim Cmd As New SqlCommand("SELECT NS FROM EncNS" & CodigoPDA & _
            " WHERE IdLinhaDoc = @Linha AND IdProduto = @Produto ORDER BY NS", m_Conn)
        Cmd.Parameters.AddWithValue("@Linha", CInt(Linha("IdLinhaDoc")))
        Cmd.Parameters.AddWithValue("@Produto", myDoc.Produto.ID)
        Dim MyReader As SqlDataReader = Nothing
        Try
            MyReader = Cmd.ExecuteReader()
            While MyReader.Read()
                ListNS.Items.Add(MyReader.GetValue(0).ToString())
            End While
        Catch ex As SqlException
            MsgBox("Nº de Série:" & ex.Message, MsgBoxStyle.Critical, "Carregar")
        End Try
        If Not MyReader Is Nothing Then MyReader.Close()
    End Sub

    ''' <summary>
    ''' Asks the quantity for the current line on the keypad and loads it.
    ''' </summary>
    Private Sub PedirQuantidade()
        Dim Linha As DataRowView = LinhaActual()
        If Linha Is Nothing Then Exit Sub
        Dim x As New frmValor("Qt. Carga (Máx. " & CDec(Linha("C2")).ToString("#,##0.00") & ")", ContentAlignment.TopRight)
        x.Pai = Me
        AddHandler x.Load, AddressOf EsconderPreco
        x.ShowDialog()
        ' The keypad gives digits and "." whatever the culture, which Val reads.
        If x.Ok And x.StrValor.Length > 0 Then
            CarregarLinha(CDec(Val(x.StrValor)))
        End If
        x.Dispose()
    End Sub

    ''' <summary>
    ''' A quantity has no price: hides the keypad's price box, after frmValor's own Load has
    ''' shown it.
    ''' </summary>
    Private Sub EsconderPreco(ByVal sender As Object, ByVal e As System.EventArgs)
        With CType(sender, frmValor)
            .Panel_PVP.Visible = False
            .Pn_Sp.Visible = False
        End With
    End Sub

    ''' <summary>
    ''' Sets the current line's loaded quantity; ClsCarga refuses more than the line still holds
    ''' on order.
    ''' </summary>
    Private Sub CarregarLinha(ByVal Qt As Decimal)
        Dim Linha As DataRowView = LinhaActual()
        If Linha Is Nothing Then Exit Sub
        If myCarga.Carregar(myDoc.Produto.ID, CInt(Linha("IdLinhaDoc")), Qt) Then
            MostrarLinhas()
        Else
            MsgBox(myCarga.Mensagem, MsgBoxStyle.Exclamation, "Carregar")
        End If
    End Sub

    ''' <summary>
    ''' Loads the scanned serial on the current line, one unit each, while the line still has
    ''' units on order.
    ''' </summary>
    Private Sub InserirNS()
        Dim Linha As DataRowView = LinhaActual()
        If Linha Is Nothing Or EcrNS.Text.Trim().Length = 0 Then Exit Sub
        If CDec(Linha("C3")) >= CDec(Linha("C2")) Then
            MsgBox("Linha já está completa.", MsgBoxStyle.Exclamation, "Carregar")
        ElseIf myCarga.InserirNS(myDoc.Produto.ID, CInt(Linha("IdLinhaDoc")), EcrNS.Text.Trim()) Then
            EcrNS.Text = ""
            MostrarLinhas()
        Else
            MsgBox(myCarga.Mensagem, MsgBoxStyle.Exclamation, "Carregar")
        End If
        EcrNS.Focus()
    End Sub

    ''' <summary>
    ''' Removes from the current line the serial picked in the list or, with none picked, the one
    ''' typed.
    ''' </summary>
    Private Sub RemoverNS()
        Dim Linha As DataRowView = LinhaActual()
        Dim NS As String = EcrNS.Text.Trim()
        If ListNS.SelectedIndex >= 0 Then NS = ListNS.SelectedItem.ToString()
        If Linha Is Nothing Or NS.Length = 0 Then Exit Sub
        If myCarga.RemoverNS(myDoc.Produto.ID, CInt(Linha("IdLinhaDoc")), NS) Then
            EcrNS.Text = ""
            MostrarLinhas()
        Else
            MsgBox(myCarga.Mensagem, MsgBoxStyle.Exclamation, "Carregar")
        End If
        EcrNS.Focus()
    End Sub

    Private Sub btQt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btQt.Click
        PedirQuantidade()
    End Sub

    Private Sub btInserir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btInserir.Click
        InserirNS()
    End Sub

    Private Sub btRemover_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btRemover.Click
        RemoverNS()
    End Sub

    Private Sub btClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btClose.Click
        DialogResult = Windows.Forms.DialogResult.OK
        ExitForm()
    End Sub

    Private Sub GridEnc_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridEnc.CurrentCellChanged
        MostrarNS()
    End Sub

    ''' <summary>
    ''' A scanner ends each serial with Enter, which loads it; Escape closes.
    ''' </summary>
    Private Sub EcrNS_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles EcrNS.KeyDown
        If e.KeyCode = Keys.Enter Then
            InserirNS()
            e.Handled = True
        ElseIf e.KeyCode = Keys.Escape Then
            ExitForm()
            e.Handled = True
        End If
    End Sub

    Private Sub GridEnc_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEnc.KeyDown
        If e.KeyCode = Keys.Enter Then
            If myDoc.Produto.UsaNSerie Then EcrNS.Focus() Else PedirQuantidade()
            e.Handled = True
        ElseIf e.KeyCode = Keys.Escape Then
            ExitForm()
            e.Handled = True
        End If
    End Sub

End Class
