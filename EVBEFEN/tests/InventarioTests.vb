' Drives frmCopia and FrmExport against a server database and a local SQL CE file whose path and
' connection are set in Variaveis before each form is built. UsarFicheiro has to run first,
' because Local, LerLocal and FicheiroComContagem all open Variaveis.sConnSDF. FicheiroComContagem
' writes a counted file directly, so the discard and export tests skip the copy step. LerLocal
' turns each row into one pipe-joined string, so a whole row is checked in one comparison.
' Arrancar waits for frmCopia's timer before the test goes on, and Ecra collects the message texts
' that the tests compare in order.
Imports System.Collections.Generic
Imports System.Data.SqlServerCe
Imports System.Linq
Imports System.Windows.Forms
Imports EVBEFEN.Aplicacao

''' <summary>
''' The inventory jobs (build the local file, discard a count, export a count) through frmCopia and
''' FrmExport, created as frmMain creates them, with the local file named by Variaveis.
''' </summary>
Public Class InventarioTests

    ''' <summary>Points the terminal's settings at a new local file, as frmMain does from SDF=.</summary>
    Private Shared Function UsarFicheiro() As String
        ' The GUID gives each test its own file name. The file is only named here; it is created
        ' by FicheiroComContagem or by frmCopia.
        Dim caminho As String = IO.Path.Combine(IO.Path.GetTempPath(), "evbinv" & Guid.NewGuid().ToString("N") & ".sdf")
        ' The path and the connection string are set together so that both name the same file. The
        ' helpers below read only the connection string.
        Variaveis.spathSDF = caminho
        Variaveis.sConnSDF = "Data Source=" & caminho
        Return caminho
    End Function

    ''' <summary>
    ''' Returns the number of rows affected. The tests run an UPDATE or DELETE that changes nothing
    ''' and expect 0, which proves that InvDetail exists and is empty.
    ''' </summary>
    Private Shared Function Local(ByVal sql As String) As Integer
        Using cn As New SqlCeConnection(Variaveis.sConnSDF)
            cn.Open()
            Return New SqlCeCommand(sql, cn).ExecuteNonQuery()
        End Using
    End Function

    ''' <summary>
    ''' Each row becomes one string with its cells joined by "|". For example, product 14, with no
    ''' description and no barcode, reads as "|".
    ''' </summary>
    Private Shared Function LerLocal(ByVal sql As String) As List(Of String)
        Dim linhas As New List(Of String)
        Using cn As New SqlCeConnection(Variaveis.sConnSDF)
            cn.Open()
            Dim r As SqlCeDataReader = New SqlCeCommand(sql, cn).ExecuteReader()
            While r.Read()
                Dim celulas As New List(Of String)
                ' The reader is never asked for its column count. Cells are read by index until
                ' Celula returns Nothing.
                Do
                    Dim c As String = Celula(r, celulas.Count)
                    If c Is Nothing Then Exit Do
                    celulas.Add(c)
                Loop
                linhas.Add(String.Join("|", celulas))
            End While
        End Using
        Return linhas
    End Function

    ''' <summary>
    ''' Returns Nothing only past the last column, by catching the IndexOutOfRangeException that
    ''' GetValue raises there. A NULL cell converts to an empty string, so it is not taken for the
    ''' end of the row. The invariant culture keeps "." as the decimal separator, as in "3.5000".
    ''' </summary>
    Private Shared Function Celula(ByVal r As SqlCeDataReader, ByVal i As Integer) As String
        Try
            Return Convert.ToString(r.GetValue(i), Globalization.CultureInfo.InvariantCulture)
        Catch ex As IndexOutOfRangeException
            Return Nothing
        End Try
    End Function

    ''' <summary>A local file holding a counted inventory, in the shape frmCopia makes it.</summary>
    Private Shared Sub FicheiroComContagem()
        ' CreateDatabase makes the file that UsarFicheiro only named. The tables below copy the
        ' columns the tests read.
        Using motor As New SqlCeEngine(Variaveis.sConnSDF)
            motor.CreateDatabase()
        End Using
        Local("CREATE TABLE InvMaster (IdInv INT, CodInv NVARCHAR(10), DescInv NVARCHAR(50))")
        Local("CREATE TABLE Produto (IdProduto INT, RefProduto NVARCHAR(15) NOT NULL, CodBarraProduto NVARCHAR(20) NOT NULL, DescProduto NVARCHAR(50) NULL, " &
              "PvpProduto Money NULL, Pvp1Produto Money NULL, Pvp2Produto Money NULL, Pvp3Produto Money NULL, NewProduto SmallInt NULL)")
        ' IdInv is an identity column, so the two inserts below leave it out and get 1 and 2.
        ' ExportInv starts at 0, and the export test expects it to become 1.
        Local("CREATE TABLE InvDetail (IdInv INT IDENTITY(1,1) NOT NULL, IdArmInv INT NULL, RefInv NVARCHAR(15), QtInv Money NULL, LocalInv NVARCHAR(20) NULL, ExportInv SmallInt)")
        Local("INSERT INTO InvMaster VALUES (5, 'INV1', 'Anual')")
        Local("INSERT INTO Produto VALUES (10, '100', '5601', 'Parafuso', 1.5, 1.4, 1.3, 1.2, 0)")
        Local("INSERT INTO Produto VALUES (11, 'M20', '5602', 'Mola', 2, 2, 2, 2, 0)")
        ' Ref '100' in warehouse 1 with 3.5 units and ref 'M20' in warehouse 2 with 12 units. The
        ' export test expects these as IdLinPDA 1 and 2.
        Local("INSERT INTO InvDetail (IdArmInv, RefInv, QtInv, LocalInv, ExportInv) VALUES (1, '100', 3.5, 'A1', 0)")
        Local("INSERT INTO InvDetail (IdArmInv, RefInv, QtInv, LocalInv, ExportInv) VALUES (2, 'M20', 12, 'B2', 0)")
    End Sub

    ''' <summary>Shows the form and lets its timer run ArranqueForm, which picks copy or discard mode.</summary>
    Private Shared Sub Arrancar(ByVal f As frmCopia)
        f.Show()
        ' The ten-second limit makes a timer that never stops fail the assertion below instead of
        ' hanging the run.
        Dim limite As Date = Now.AddSeconds(10)
        Do While f.Timer1.Enabled AndAlso Now < limite
            ' DoEvents lets the timer's Tick be delivered while this thread waits.
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
        Assert.False(f.Timer1.Enabled)
    End Sub

    <Fact>
    Public Sub CopiaConstroiFicheiroLocalComArmazensUtilizadoresInventarioProdutosELicenca()
        Using bd As New BaseDadosTeste(), ecr As New Ecra()
            ' The server holds two warehouses, one user, an open inventory INV1 and a processed
            ' inventory INV0. Only INV1 is expected in the local InvMaster.
            bd.Executar("INSERT INTO Armazem (IdArmazem, CodArmazem, DescArmazem, Registo) VALUES (1, '01', 'Loja', '')")
            bd.Executar("INSERT INTO Armazem (IdArmazem, CodArmazem, DescArmazem, Registo) VALUES (2, '02', 'Cave', '')")
            bd.Executar("INSERT INTO Users (IdUsr, CodUsr, NomeUsr, NivelUsr, PwdUsr, CtrlUsr) VALUES (7, 'ANA', 'Ana', 'N1', 'pw', 'c')")
            bd.Executar("INSERT INTO InvMaster (IdInv, CodInv, DescInv, Registo, ProcessadoInv) VALUES (5, 'INV1', 'Anual', '', 0)")
            bd.Executar("INSERT INTO InvMaster (IdInv, CodInv, DescInv, Registo, ProcessadoInv) VALUES (4, 'INV0', 'Fechado', '', 1)")
            For Each p As Object() In {New Object() {10, "100", 1.5D}, New Object() {11, "HX2", 2.25D}, New Object() {12, "Mola", 3D}, New Object() {13, "zzzz", 4D}}
                bd.Executar("INSERT INTO Produto (IdProduto, RefProduto, DescProduto, CodBarraProduto, PvpProduto, Pvp1Produto, Pvp2Produto, Pvp3Produto) " &
                            "VALUES (@p0, @p1, 'Artigo', @p1, @p2, @p2, @p2, 0)", p)
            Next
            ' The expected local row for this product shows the nulls carried over: an empty price
            ' and an empty description and barcode.
            bd.Executar("INSERT INTO Produto (IdProduto, RefProduto) VALUES (14, 'N1')") ' no description, barcode or prices
            UsarFicheiro()
            ' What the server licence holds once frmMain has opened it.
            Dim lic As New clsComandoInv(bd.ConnectionString) With {.AppEmpresa = "Loja Teste", .AppEmpNCtr = "500100200", .AppNumSerie = "S-1"}
            Using f As New frmCopia(bd.ConnectionString, lic)
                Arrancar(f)
                Assert.True(f.PanelFiltro.Visible)
                f.RefInv.Text = "INV1"
                ' With "2" as the reference limit, the expected file keeps HX2, Mola, zzzz and N1
                ' but not "100", which sorts before "2" as text.
                f.RefInf.Text = "2"
                f.btOk.PerformClick()
            End Using

            ' The first message is the confirmation that the copy asks for, and the second reports
            ' that the copy finished.
            Assert.Equal({"Confirma a criação de Novo Inventário", "Operação concluída"}, ecr.Mensagens)
            Assert.Equal({"1|01|Loja", "2|02|Cave"}, LerLocal("SELECT IdArmazem, CodArmazem, DescArmazem FROM Armazem ORDER BY IdArmazem"))
            Assert.Equal({"7|ANA|Ana|N1|pw|c"}, LerLocal("SELECT IdUsr, CodUsr, NomeUsr, NivelUsr, PwdUsr, CtrlUsr FROM Users"))
            Assert.Equal({"5|INV1|Anual"}, LerLocal("SELECT IdInv, CodInv, DescInv FROM InvMaster"))
            ' NewProduto is 0 on every copied product, and N1's NULL price reads back as an empty
            ' cell.
            Assert.Equal({"11|HX2|2.25|0", "12|Mola|3|0", "13|zzzz|4|0", "14|N1||0"},
                         LerLocal("SELECT IdProduto, RefProduto, PvpProduto, NewProduto FROM Produto ORDER BY IdProduto"))
            Assert.Equal({"|"}, LerLocal("SELECT DescProduto, CodBarraProduto FROM Produto WHERE IdProduto = 14"))
            ' The single Config row holds 1 followed by the licence's company name, taxpayer
            ' number and serial, taken from the clsComandoInv properties.
            Assert.Equal({"1|Loja Teste|500100200|S-1"}, LerLocal("SELECT * FROM Config"))
            ' A new file carries no counts: InvDetail exists, but the update touches nothing.
            Assert.Equal(0, Local("UPDATE InvDetail SET ExportInv = ExportInv"))
        End Using
    End Sub

    <Fact>
    Public Sub AnularContagemEsvaziaInvDetailEPassaAoModoCopia()
        Using ecr As New Ecra()
            UsarFicheiro()
            FicheiroComContagem()
            ' The form gets an empty connection string; this test checks only the local file.
            Using f As New frmCopia("", New clsComandoInv(""))
                Arrancar(f)
                ' Because the file already holds counts, the form opens on the existing-count
                ' panel with OK disabled. PerformClick below works only once chkLimpar is checked.
                Assert.True(f.PanelExiste.Visible)
                Assert.False(f.btOk.Enabled)
                Assert.False(f.MenuOk.Enabled)
                f.chkLimpar.CheckState = CheckState.Checked ' what a tap sets (Mono raises CheckStateChanged only from it)
                f.btOk.PerformClick()
                Assert.True(f.PanelFiltro.Visible)
            End Using
            Assert.Equal({"Confirma a anulação da contagem"}, ecr.Mensagens)
            ' Discarding empties InvDetail but keeps the file, so the form moves on to the copy
            ' filter.
            Assert.Equal(0, Local("DELETE FROM InvDetail"))
        End Using
    End Sub

    <Fact>
    Public Sub ExportarEscreveInvPDAMarcaLinhasEEnviarTodasReenvia()
        Using a As New Arranque(), ecr As New Ecra()
            ' The server's inventory 5 matches the local InvMaster row, which is where the label's
            ' "INV1 - Anual" comes from.
            a.Db.Executar("INSERT INTO InvMaster (IdInv, CodInv, DescInv, Registo, ProcessadoInv) VALUES (5, 'INV1', 'Anual', '', 0)")
            UsarFicheiro()
            FicheiroComContagem()
            Using f As New FrmExport(a.Db.ConnectionString, a.App)
                f.Show()
                Assert.Equal("INV1 - Anual", f.lblINV.Text)
                f.btExport.PerformClick()
            End Using
            Assert.Equal({"Confirma a exportação de dados", "Operação Concluída"}, ecr.Mensagens)
            Const Enviadas As String = "SELECT IdInv, CodPDA, IdLinPDA, IdProduto, IdArmazem, RefProduto, QtLinPDA, LocalPDA FROM InvPDA ORDER BY IdLinPDA"
            ' Each line's IdProduto comes from its RefInv through the local Produto table ('100'
            ' to 10, 'M20' to 11). Quantities come back from the server with four decimals.
            Assert.Equal({"5|1001|1|10|1|100|3.5000|A1", "5|1001|2|11|2|M20|12.0000|B2"}, a.Db.Linhas(Enviadas))
            ' After a normal export, both lines are marked as exported.
            Assert.Equal({"1", "1"}, LerLocal("SELECT ExportInv FROM InvDetail"))

            ' A recount of an exported line goes out only with "send all", which replaces this device's rows.
            Local("UPDATE InvDetail SET QtInv = 4 WHERE RefInv = '100'")
            Using f As New FrmExport(a.Db.ConnectionString, a.App)
                f.Show()
                ' The box is checked before the click so that lines already marked are sent again.
                f.ChkExport.Checked = True
                f.btExport.PerformClick()
            End Using
            Assert.Equal("Operação Concluída", ecr.Mensagens.Last())
            ' There are still two rows, with 4 in place of 3.5, rather than a third row added.
            Assert.Equal({"5|1001|1|10|1|100|4.0000|A1", "5|1001|2|11|2|M20|12.0000|B2"}, a.Db.Linhas(Enviadas))
        End Using
    End Sub

    <Fact>
    Public Sub FicheiroLocalEmFaltaExportacaoRelataErroECopiaFicaDisponivel()
        Using a As New Arranque()
            ' The file is named but never created, so both forms meet a missing file.
            Dim caminho As String = UsarFicheiro()
            Using f As New FrmExport(a.Db.ConnectionString, a.App)
                f.Show()
                ' Export is disabled, and the label names the missing path.
                Assert.False(f.btExport.Enabled)
                Assert.Contains(caminho, f.lblINV.Text)
            End Using
            Using f As New frmCopia(a.Db.ConnectionString, a.Lic)
                Arrancar(f)
                Assert.True(f.PanelFiltro.Visible)
                ' Without a local file there is no count to discard, so the copy filter opens with
                ' OK enabled.
                Assert.True(f.btOk.Enabled)
            End Using
            ' Opening and closing both forms does not create the file.
            Assert.False(IO.File.Exists(caminho))
        End Using
    End Sub
End Class
