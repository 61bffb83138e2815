Imports System.Data.SqlClient
Imports System.Data.Common

''' <summary>
''' Lists the customer's sales documents that hold the product, newest first, so that frmPedido can
''' take the one that proves the purchase. Seleccionar returns its number (TxtNumDocumento) in
''' Documento and its date (DataEmiDocumento) in DataDoc with DialogResult.OK; Sair returns Cancel.
''' The connection is the caller's, already open, and is left open.
''' </summary>
Public Class frmSelCmp

    Private m_Conn As SqlConnection
    Private m_ProdutoID As Integer
    Private m_ClienteID As Integer
    Private m_Documento As String
    ''' <summary>
    ''' Starts as today, so a caller that reads it after a cancel still gets a date a
    ''' DateTimePicker takes.
    ''' </summary>
    Private m_DataDoc As Date
    Private DS As SqlDataAdapter
    Private DSData As DataSet

    Public Sub New()
        MyBase.New()

        InitializeComponent()

    End Sub

    Public Sub New(ByVal ProdutoID As Integer, ByVal ClienteID As Integer, ByVal cn As SqlConnection)
        MyBase.New()

        InitializeComponent()

        m_ProdutoID = ProdutoID
        m_ClienteID = ClienteID
        m_Conn = cn
        m_Documento = ""
        m_DataDoc = Today

    End Sub

    Public ReadOnly Property Documento() As String
        Get
            Return m_Documento
        End Get
    End Property

    Public ReadOnly Property DataDoc() As Date
        Get
            Return m_DataDoc
        End Get
    End Property

    Private Sub ExitForm()
        InputPanel1.Enabled = False
        Close()
    End Sub

    Private Sub frmSelCmp_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        MostrarDocumentos()
    End Sub

    ''' <summary>
    ''' Fills the grid with one row per document of this customer with at least one line of the
    ''' product. Only documents whose stock operation (MovStockDoc * (TipoMovDoc * 10 +
    ''' TipoStockDoc), as clsCompra computes it) is 0 are sales: no stock movement or stock leaving
    ''' the real stock, which leaves out orders (2, 12) and returns or receipts (10).
    ''' </summary>
    Private Sub MostrarDocumentos()
        Dim Mapping As DataTableMapping
        Dim sSQL As String

        sSQL = "SELECT D.TxtNumDocumento, D.DataEmiDocumento " & _
               " FROM Documento AS D " & _
               " INNER JOIN TipoDocumento AS T ON D.IdTipoDoc = T.IdTipoDoc " & _
               " WHERE D.IdEntidade = @Cliente " & _
               " AND ( T.MovStockDoc * ( T.TipoMovDoc * 10 + T.TipoStockDoc ) ) = 0 " & _
               " AND D.IdDocumento IN ( SELECT IdDocumento FROM LinhaDocumento " & _
               " WHERE IdProduto = @Produto ) " & _
               " ORDER BY D.DataEmiDocumento DESC, D.IdDocumento DESC "

        DS = New SqlDataAdapter(sSQL, m_Conn)
        DS.SelectCommand.Parameters.AddWithValue("@Cliente", m_ClienteID)
        DS.SelectCommand.Parameters.AddWithValue("@Produto", m_ProdutoID)
        ' The grid's table style maps "LISTA" with columns C1 and C2, as in frmCompra.
        Mapping = DS.TableMappings.Add("Table", "LISTA")
        With Mapping.ColumnMappings
            .Add("TxtNumDocumento", "C1")
            .Add("DataEmiDocumento", "C2")
        End With

        DSData = New DataSet
        Try
            DS.Fill(DSData)
        Catch ex As SqlException
            MsgBox("Documentos:" & ex.Message, MsgBoxStyle.Critical, "Documento de Compra")
            btOK.Enabled = False
            Exit Sub
        End Try

        GridDoc.DataSource = DSData.Tables.Item("LISTA")
        If DSData.Tables.Item("LISTA").Rows.Count = 0 Then
            lblLista.Text = "Sem vendas deste produto ao cliente."
            btOK.Enabled = False
        Else
            lblLista.Text = "Vendas deste produto ao cliente:"
            btOK.Enabled = True
            GridDoc.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Takes the grid's current row (through the table's view, which the grid shows) and closes
    ''' with OK.
    ''' </summary>
    Private Sub SeleccionarDocumento()
        Dim Linha As DataRowView
        If GridDoc.CurrentRowIndex < 0 Then Exit Sub
        Linha = DSData.Tables.Item("LISTA").DefaultView(GridDoc.CurrentRowIndex)
        m_Documento = Linha("C1").ToString
        If Not IsDBNull(Linha("C2")) Then m_DataDoc = CDate(Linha("C2"))
        DialogResult = Windows.Forms.DialogResult.OK
        ExitForm()
    End Sub

    Private Sub btOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btOK.Click
        SeleccionarDocumento()
    End Sub

    Private Sub btcancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btcancel.Click
        ExitForm()
    End Sub

    Private Sub GridDoc_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridDoc.KeyDown
        If e.KeyCode = Keys.Enter Then
            If btOK.Enabled Then SeleccionarDocumento()
            e.Handled = True
        ElseIf e.KeyCode = Keys.Escape Then
            ExitForm()
            e.Handled = True
        End If
    End Sub

End Class
