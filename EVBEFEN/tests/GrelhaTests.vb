Imports System.Drawing
Imports System.Windows.Forms
Imports System.Data.SqlClient
Imports EVBEFEN.Cyraren.Grelha
Imports Renvaren.Controls.SmartGrid

''' <summary>
''' The SQL grid job: a SmartGrid filled from a query, its layout edited in FrmGrelhaSQL and kept in
''' the grid's .txt file, and the active row opened in frmFichaSQL.
''' </summary>
Public Class GrelhaTests
    Implements IDisposable

    Private ReadOnly m_Base As New BaseDadosTeste()
    Private ReadOnly m_Conn As SqlConnection
    Private ReadOnly m_Host As New Form()
    Private ReadOnly m_Grid As New SmartGrid()
    Private ReadOnly m_Cod As String = "T" & Guid.NewGuid().ToString("N")

    Public Sub New()
        m_Base.Executar("INSERT INTO Produto (IdProduto, RefProduto, DescProduto, PvpProduto) VALUES (1, 'A1', 'Arroz', 1.5), (2, 'B2', 'Batata', 2.25)")
        m_Conn = New SqlConnection(m_Base.ConnectionString)
        m_Conn.Open()
        ' What the list screen hosting the grid would set up: its columns and its query.
        m_Grid.Columns.Add(New Column(60, "Ref", "RefProduto"))
        m_Grid.Columns.Add(New Column(120, "Designação", "DescProduto"))
        m_Grid.Size = New Size(300, 200)
        m_Host.Controls.Add(m_Grid)
        m_Host.Show()
        m_Grid.DbConnector.Command = New SqlCommand("SELECT RefProduto, DescProduto, PvpProduto FROM Produto ORDER BY IdProduto", m_Conn)
        m_Grid.LoadData(False)
        m_Grid.Reload()
    End Sub

    Private Function NovaGrelha(ByVal grid As SmartGrid) As GrelhaSS_SQL
        Dim g As New GrelhaSS_SQL(grid, m_Cod, "Produtos", m_Conn, False, 1)
        g.LoadCfgGrelha()
        Return g
    End Function

    <Fact>
    Public Sub LayoutAlteradoNoFrmGrelhaSQLFicaGravadoEAplicado()
        Dim g As GrelhaSS_SQL = NovaGrelha(m_Grid)
        Dim frm As New FrmGrelhaSQL(g)
        frm.Show()
        Application.DoEvents()
        ' One row per column of the grid, and the field list from the grid's own query.
        Assert.Equal(2, frm.SmartGrid1.Rows.Count)
        Assert.Equal("DescProduto", frm.SmartGrid1.Cells(1, 0).Text)
        Assert.Contains("PvpProduto", frm.CbFields.Items.Cast(Of String)())

        ' Move Designação up, give it the MOEDA style and the price field through the combos that
        ' the grid shows over the cells; Enter closes the last one.
        frm.SmartGrid1.ActiveRowIndex = 1
        frm.GoMenuUp.PerformClick()
        Assert.Equal("DescProduto", frm.SmartGrid1.Cells(0, 0).Text)
        Clicar(frm.SmartGrid1, 0, 3)
        Assert.True(frm.CbEstilos.Visible)
        Assert.Equal("", frm.CbEstilos.Text)
        frm.CbEstilos.Text = "MOEDA"
        Clicar(frm.SmartGrid1, 0, 0)
        Assert.False(frm.CbEstilos.Visible)
        Assert.Equal("DescProduto", frm.CbFields.Text)
        frm.CbFields.Text = "PvpProduto"
        GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(frm.CbFields, {New KeyEventArgs(Keys.Enter)})
        Assert.False(frm.CbFields.Visible)
        ' A text colour for the alternate rows stays with their pair, off the data rows' colours.
        Dim letraDados As Color = frm.Button5.ForeColor
        Using ecr As New Ecra()
            ecr.Quando(Of frmColor)(Sub(c)
                                        c.Cor = Color.Red
                                        c.DialogResult = DialogResult.OK
                                    End Sub)
            frm.TabControl1.SelectedTab = frm.tp3
            frm.Button8.PerformClick()
        End Using
        Assert.Equal(letraDados, frm.Button5.ForeColor)
        Assert.Equal(Color.Red, frm.Button7.ForeColor)
        frm.GoMenuSave.PerformClick()
        Assert.Equal(DialogResult.OK, frm.DialogResult)

        Assert.Equal("PvpProduto", m_Grid.Columns(0).DataMember)
        Assert.Equal("MOEDA", m_Grid.Columns(0).Style)
        Assert.Equal("RefProduto", m_Grid.Columns(1).DataMember)
        Assert.Equal(String.Format("{0:C}", 1.5D), m_Grid.Cells(0, 0).Text)

        ' A new grid picks the saved layout up from the file.
        Dim outra As New SmartGrid()
        NovaGrelha(outra)
        Assert.Equal(2, outra.Columns.Count)
        Assert.Equal("PvpProduto", outra.Columns(0).DataMember)
        Assert.Equal("Designação", outra.Columns(0).HeaderText)
        Assert.Equal("MOEDA", outra.Columns(0).Style)
    End Sub

    <Fact>
    Public Sub FichaMostraALinhaActivaESegueAsSeguintes()
        Dim g As GrelhaSS_SQL = NovaGrelha(m_Grid)
        m_Grid.ActiveRowIndex = -1
        Assert.False(g.VerFicha())
        Assert.Equal("Tem de selecionar a linha que pretende consultar.", g.Mensagem)

        m_Grid.ActiveRowIndex = 0
        Dim frm As New frmFichaSQL(g)
        frm.Show()
        Application.DoEvents()
        Assert.Equal(2, frm.eView.Items.Count)
        Assert.Equal("Designação:", frm.eView.Items(1).Label)
        Assert.Equal("Arroz", frm.eView.Items(1).Text)
        frm.btn_next.PerformClick()
        Assert.Equal("B2", frm.eView.Items(0).Text)
        Assert.Equal("Batata", frm.eView.Items(1).Text)
        ' Past the last record the card stays on it.
        frm.btn_next.PerformClick()
        Assert.Equal("Batata", frm.eView.Items(1).Text)
        frm.Close()
    End Sub

    ''' <summary>A user's click on a cell, as the grid receives it.</summary>
    Friend Shared Sub Clicar(ByVal grid As SmartGrid, ByVal r As Integer, ByVal c As Integer)
        Dim t As Type = GetType(DataGridView)
        Dim flags As Reflection.BindingFlags = Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic
        t.GetMethod("OnCellMouseDown", flags).Invoke(grid, {New DataGridViewCellMouseEventArgs(c, r, 1, 1, New MouseEventArgs(MouseButtons.Left, 1, 1, 1, 0))})
        t.GetMethod("OnCellClick", flags).Invoke(grid, {New DataGridViewCellEventArgs(c, r)})
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_Host.Dispose()
        m_Conn.Dispose()
        m_Base.Dispose()
        For Each f As String In IO.Directory.GetFiles(IO.Path.GetDirectoryName(GetType(GrelhaSS_SQL).Assembly.Location), m_Cod & ".txt")
            IO.File.Delete(f)
        Next
    End Sub
End Class
