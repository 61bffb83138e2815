Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports System.IO
Imports EVBEFEN.Cyraren.Rotinas.ModBase
Imports renvaren.SmartGrid

''' <summary>
''' Form with two modes, chosen at start-up by ArranqueForm. In copy mode, PanelFiltro is shown and
''' ExecutarPassagemDados rebuilds the local SQL Server Compact file and fills it from the central
''' SQL Server. In discard mode, PanelExiste is shown while counted rows are still unexported, and
''' ExecutarLimpeza empties InvDetail before any copy can run.
''' </summary>
Public Class frmCopia

    ''' <summary>
    ''' Supplies the company name, its contributor number and the app serial that
    ''' ExecutarPassagemDados writes as the single CONFIG row.
    ''' </summary>
    Private m_App As Aplicacao.clsComandoInv

    ''' <summary>
    ''' Connection string for the central SQL Server. Every SqlClient connection in this form is
    ''' opened from it, and ClsPassar receives it as its first argument. The parameterless
    ''' constructor leaves it Nothing.
    ''' </summary>
    Private m_sConnect As String

#Region "ObjetosDoEcra"
    '------------------------------
    ' Objeto para passar dados
    '         Designado in newForm
    '------------------------------
    Private WithEvents objProduto As ClsPassar
#End Region

#Region "INICIALIZAÇÂO"

    ''' <summary>
    ''' Builds only the controls; m_sConnect and m_App stay unset, so the copy and licence steps
    ''' depend on the other constructor.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Stores the central connection string and the application object that the copy stages read
    ''' later.
    ''' </summary>
    Public Sub New(ByVal sConn As String, ByVal oApp As Aplicacao.clsComandoInv)
        MyBase.New()
        InitializeComponent()
        m_sConnect = sConn
        m_App = oApp
    End Sub

#End Region


#Region "ROTINAS_DE_EVENTOS"

    ''' <summary>
    ''' Shared by the button and the soft menu item. The visible panel decides the mode: with the
    ''' filter panel shown it copies, otherwise PanelExiste is up and it discards the counts.
    ''' </summary>
    Private Sub btOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btOk.Click, MenuOk.Click

        If PanelFiltro.Visible Then

            ExecutarCopia()

        Else

            ExecutarLimpeza()

        End If

    End Sub

    ''' <summary>
    ''' Both Terminar controls close the form through ExitForm, which turns off the input panel
    ''' first.
    ''' </summary>
    Private Sub btCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btCancel.Click, MenuCancel.Click

        ExitForm()

    End Sub

    ''' <summary>
    ''' ArranqueForm does not run during Load; Timer1_Tick calls it once after Load has returned.
    ''' </summary>
    Private Sub frmCopia_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Timer1.Enabled = True

    End Sub

    ''' <summary>
    ''' Resets the filter fields and picks the mode. BdLimpa is True when the local file cannot be
    ''' opened or has no InvDetail row with ExportInv = 0, and then the filter panel is offered.
    ''' Otherwise a copy would recreate the file and lose those counts, so only the discard panel is
    ''' shown and Ok stays off until chkLimpar is ticked.
    ''' </summary>
    Private Sub ArranqueForm()

        RefInv.Text = ""

        RefInf.Text = ""

        ' Default upper bound of the product range later passed to ClsPassar; the lower bound
        ' starts empty.
        RefSup.Text = "zzzz"

        If BdLimpa() Then

            PanelFiltro.Visible = True

            PanelExiste.Visible = False

            btOk.Enabled = True

            MenuOk.Enabled = True

            RefInv.Focus()

        Else

            PanelFiltro.Visible = False

            PanelExiste.Visible = True

            PanelExiste.Enabled = True

            ' Both panels occupy nearly the same area, so the discard panel is raised above the
            ' filter panel.
            PanelExiste.BringToFront()

            btOk.Enabled = False

            MenuOk.Enabled = False

            ' If the box was ticked, unticking it raises CheckStateChanged, which also keeps Ok
            ' disabled.
            chkLimpar.Checked = False

        End If

    End Sub

#End Region

    ''' <summary>
    ''' Rebuilds the local database and copies data in stages, returning True only when every stage
    ''' succeeded; on failure Message carries a stage prefix plus the exception text. The order is:
    ''' recreate file and tables, warehouses in the ArmInf..ArmSup range, all users, the one
    ''' inventory named in RefInv, products in the RefInf..RefSup range through ClsPassar, then the
    ''' CONFIG row. Both connections are closed and reopened between stages.
    ''' </summary>
    Private Function ExecutarPassagemDados(ByRef Message As String) As Boolean


        Dim SqlStr As String
        Dim SqlFilt As String
        Dim iCod As Integer
        Dim sCod As String
        Dim sDesc As String
        Dim sPwd As String
        Dim sCtrl As String

        ' Local connection string from the shared settings, the same one CriarBD_OffLine uses to
        ' create the file.
        Dim sConnect As String = Aplicacao.Variaveis.sConnSDF
        Dim sdfConnection As SqlCeConnection = Nothing
        Dim pProcessa As Boolean
        Dim bProcessa As Boolean
        Dim iNReg As Integer
        Dim sNivel As String
        Dim lMaxima(3) As Decimal


        Dim sdfCommand As SqlCeCommand
        Dim sdtConnect As SqlClient.SqlConnection


        sDesc = ""
        sCtrl = ""
        SqlFilt = ""
        Dim sdtReader As SqlDataReader = Nothing

        'MSG DE ARRANQUE
        PanInfo.Visible = True
        ' Bar tracks stages and advances by one as each starts; Barra tracks rows within the
        ' current stage.
        Bar.Maximum = 15
        Bar.Value = 0
        lblOp.Text = "Criar Tabelas..."
        Bar.Value += 1
        lblOp.Refresh()

        'CRIAR BASE DADOS
        If Not CriarBD_OffLine(Message) Then

            'ops
            Return False

        End If

        ' From here the local file exists with empty tables, so any later failure leaves a partly
        ' filled database.
        lblOp.Text = "Verificar Ligação..."
        Bar.Value += 1
        Barra.Value = 0
        lblOp.Refresh()

        '-----------------------------------
        ' LIGAÇÃO BASE DADOS SDF
        '-----------------------------------

        SqlStr = ""
        Try
            'Bd SDF
            sdfConnection = New SqlCeConnection(sConnect)
            sdfConnection.Open()

        Catch ex As SqlCeException

            Message = "OPEN SDF:" & ex.Message
            Return False
        End Try

        Dim sdtCmd As SqlCommand = Nothing

' Retry label. A failed central open asks the user and jumps back here on Yes, so the attempt
' repeats as often as the user confirms; No returns False with the OPEN SQL message.
Openit:
        Try
            'Bd SQL
            sdtConnect = New SqlClient.SqlConnection(m_sConnect)
            sdtConnect.Open()

        Catch ex As SqlException

            Message = "OPEN SQL:" & ex.Message
            If MsgBox(Message & ", Volta a Tentar", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                GoTo Openit
            End If
            sdfConnection.Close()
            Return False

        End Try
        '
        '-----------------------------------
        ' PASSAR ARMAZENS
        '-----------------------------------
        Bar.Value += 1
        lblOp.Text = "Contar/Eliminar Armazens..."
        lblOp.Refresh()

        'contar mestre
        SqlStr = "UPDATE Armazem SET Registo = Registo " & _
                 " WHERE CodArmazem >= " & CVTextoSQL(ArmInf.Text) & _
                 " AND CodArmazem <= " & CVTextoSQL(ArmSup.Text)
        ' The UPDATE sets Registo to itself, so no value changes, and ExecuteNonQuery returns the
        ' number of matching rows. For example, three warehouses between ArmInf and ArmSup give
        ' iNReg = 3, and Barra then runs from 0 to 3.
        sdtCmd = sdtConnect.CreateCommand
        sdtCmd.CommandText = SqlStr
        Try
            iNReg = sdtCmd.ExecuteNonQuery()
        Catch ex As SqlException
            Message = "Contar Armazens:" & ex.Message
            sdfConnection.Close()
            sdtConnect.Close()
            Return False
        End Try

        'eliminar construção
        sdfCommand = sdfConnection.CreateCommand

        'limpar tabelas
        SqlStr = " DELETE FROM Armazem "
        sdfCommand.CommandText = SqlStr
        Try
            ' The file was just created, so this DELETE normally removes nothing; it still
            ' guarantees the table starts empty before the inserts.
            sdfCommand.ExecuteNonQuery()
        Catch ex As SqlCeException
            Message = "Limpar Armazens:" & ex.Message
            '
            sdtConnect.Close()
            sdfConnection.Close()
            Return False
        End Try

        'tratar dados detalhe
        Bar.Value += 1
        lblOp.Text = "Passagem de Armazens..."
        lblOp.Refresh()
        With Barra

            .Minimum = 0
            .Value = 0
            ' Sized from the count taken with the same WHERE clause as the SELECT below, so the
            ' bar reaches its end as the last row is copied.
            .Maximum = iNReg

        End With

        SqlStr = "SELECT IdArmazem, CodArmazem, DescArmazem  FROM Armazem " & _
                 " WHERE CodArmazem >= " & CVTextoSQL(ArmInf.Text) & _
                 " AND CodArmazem <= " & CVTextoSQL(ArmSup.Text)
        sdtCmd.CommandText = SqlStr
        ' Reuses the command that did the count, now reading the rows to copy with the same range
        ' filter.
        sdtReader = sdtCmd.ExecuteReader()
        bProcessa = True

        'ciclo
        Do While (bProcessa = True And sdtReader.Read())

            ' Repaints only when the position is a multiple of 25 (25, 50, ...), so the screen is
            ' refreshed every 25 rows rather than on every row.
            Barra.Value += 1
            If Barra.Value Mod 25 = 0 Then
                Me.Refresh()
                Barra.Refresh()
            End If

            ' Each column is read behind an empty-string prefix (the Id with GetValue, being a
            ' number). The Id text is assigned to the Integer iCod and goes into the INSERT as a
            ' bare number, while the text columns go through CVTextoSQL.
            iCod = "" & sdtReader.GetValue((sdtReader.GetOrdinal("IdArmazem")))
            sCod = "" & sdtReader.GetString((sdtReader.GetOrdinal("CodArmazem")))
            sDesc = "" & sdtReader.GetString((sdtReader.GetOrdinal("DescArmazem")))

            'passar
            SqlStr = " INSERT INTO Armazem " & _
                     "(IdArmazem, CodArmazem , DescArmazem )  " & _
                     "Values ( " & iCod & ", " & _
                     CVTextoSQL(sCod) & ", " & _
                     CVTextoSQL(sDesc) & ") "
            ' A failed insert, such as a repeated IdArmazem hitting the unique ChkPrimArmazem
            ' index, clears bProcessa. The loop ends at its next test, and the remaining rows in
            ' the reader are not copied.
            sdfCommand.CommandText = SqlStr
            Try
                sdfCommand.ExecuteNonQuery()
            Catch ex As SqlCeException
                Message = "Inserir Armazem:" & ex.Message
                bProcessa = False
            End Try

        Loop

        'FIM
        sdtReader.Close()
        ' Closing comes before the bProcessa check, so a failed insert still releases the reader
        ' and both connections before returning False.
        sdfConnection.Close()
        sdtConnect.Close()
        If Not bProcessa Then Return False

        '==============================================================================================================================

        'ABRIR NOVAMENTE BASES
        Try
            'Bd SDF
            sdfConnection = New SqlCeConnection(sConnect)
            ' Each stage opens its own local and central connections after the previous stage
            ' closed them.
            sdfConnection.Open()

        Catch ex As SqlCeException

            Message = "OPEN SDF:" & ex.Message
            Return False
        End Try
        '
        '-----------------------------------
        ' PASSAR UTILIZADORES
        '-----------------------------------
        Try
            'Bd SQL
            sdtConnect = New SqlClient.SqlConnection(m_sConnect)
            sdtConnect.Open()

        Catch ex As SqlClient.SqlException

            Message = "OPEN SQL:" & ex.Message
            sdfConnection.Close()
            Return False
        End Try


        'passar dados da BD master
        Bar.Value += 1
        lblOp.Text = "Contar/Eliminar Utilizadores..."
        lblOp.Refresh()

        'contar mestre
        SqlStr = "UPDATE USERS SET CodUSR = CodUsr "
        ' Same counting trick on Users but with no filter, so every central user is counted and
        ' later copied.
        sdtCmd = sdtConnect.CreateCommand
        sdtCmd.Connection = sdtConnect
        sdtCmd.CommandText = SqlStr
        Try
            iNReg = sdtCmd.ExecuteNonQuery()
        Catch ex As SqlException
            Message = "Contar Utilizadores: " & ex.Message
            sdfConnection.Close()
            sdtConnect.Close()
            Return False
        End Try

        'eliminar construção
        SqlStr = "DELETE FROM USERS "
        ' sdfCommand carries over from the warehouse stage, so it is attached to the newly opened
        ' local connection before use.
        sdfCommand.CommandText = SqlStr
        sdfCommand.Connection = sdfConnection
        Try
            sdfCommand.ExecuteNonQuery()
        Catch ex As SqlCeException
            Message = "Eliminar Utilizadores:" & ex.Message
            sdfConnection.Close()
            sdtConnect.Close()
            Return False
        End Try

        '
        'tratar dados detalhe
        Try

            Bar.Value += 1
            lblOp.Text = "Passagem de Utilizadores..."
            lblOp.Refresh()

            With Barra
                .Minimum = 0
                .Value = 0
                .Maximum = iNReg
            End With
        Catch ex As Exception

            Message = "USERS:" & ex.Message
            Return False
        End Try

        ' ISNULL turns a null CtrlUsr into an empty string, so GetString on the Controlo column
        ' always receives text.
        SqlStr = "SELECT IdUsr, CodUsr, NomeUsr, NivelUsr, PwdUsr, ISNULL(CtrlUsr,'') AS Controlo " & _
                 " FROM Users "
        sdtCmd.CommandText = SqlStr
        sdtReader = sdtCmd.ExecuteReader()
        bProcessa = True

        'ciclo
        Do While (bProcessa = True And sdtReader.Read())

            Barra.Value += 1

            If Barra.Value Mod 25 = 0 Then
                Me.Refresh()
                Barra.Refresh()
            End If

            iCod = "" & sdtReader.GetValue((sdtReader.GetOrdinal("Idusr")))
            sCod = "" & sdtReader.GetString((sdtReader.GetOrdinal("CodUsr")))
            sDesc = "" & sdtReader.GetString((sdtReader.GetOrdinal("NomeUsr")))
            sCtrl = "" & sdtReader.GetString((sdtReader.GetOrdinal("Controlo")))
            sNivel = "" & sdtReader.GetString((sdtReader.GetOrdinal("NivelUsr")))
            sPwd = "" & sdtReader.GetString((sdtReader.GetOrdinal("PwdUsr")))

            'passar
            SqlStr = " INSERT INTO Users " & _
                     "(IdUsr, CodUsr, NomeUsr , NivelUsr, PwdUsr, CtrlUsr )  " & _
                     "Values ( " & iCod & ", " & _
                     CVTextoSQL(sCod) & ", " & _
                     CVTextoSQL(sDesc) & ", " & _
                     CVTextoSQL(sNivel) & ", " & _
                     CVTextoSQL(sPwd) & ", " & _
                     CVTextoSQL(sCtrl) & ") "
            ' Any failed user insert clears bProcessa and stops the loop, as in the warehouse
            ' stage.
            sdfCommand.CommandText = SqlStr
            Try
                sdfCommand.ExecuteNonQuery()
            Catch ex As SqlCeException
                Message = "Inserir utilizadores :" & ex.Message
                bProcessa = False
            End Try

        Loop

        'FIM
        sdtReader.Close()
        sdfConnection.Close()
        sdtConnect.Close()
        If Not bProcessa Then Return False
        '==============================================================================================================================
        '
        'ABRIR NOVAMENTE BASES
        Try
            'Bd SDF
            sdfConnection = New SqlCeConnection(sConnect)
            sdfConnection.Open()

        Catch ex As SqlCeException

            Message = "OPEN SDF:" & ex.Message
            Return False
        End Try
        '
        '-----------------------------------
        ' PASSAR o inventário associado ao prod.
        '-----------------------------------
        Try
            'Bd SQL
            sdtConnect = New SqlClient.SqlConnection(m_sConnect)
            sdtConnect.Open()

        Catch ex As SqlClient.SqlException

            Message = "OPEN SQL:" & ex.Message
            sdfConnection.Close()
            Return False
        End Try


        'passar dados da BD master
        Bar.Value += 1
        lblOp.Text = "Passar Inventário Associado..."
        lblOp.Refresh()
        With Barra
            .Minimum = 0
            .Value = 0
            ' A Maximum of 2 suits a stage that reads at most one inventory row.
            .Maximum = 2
        End With

        'Ler dados master inv
        Try
            ' Looks up the inventory by its exact CodInv from RefInv. ExecutarCopia has already
            ' confirmed through ExisteInventario that exactly one unprocessed row has this code.
            SqlStr = "SELECT IdInv, CodInv, DescInv " & _
                     " FROM InvMaster " & _
                     " WHERE CodInv = " & CVTextoSQL(RefInv.Text)
            sdtCmd = sdtConnect.CreateCommand
            sdtCmd.Connection = sdtConnect
            sdtCmd.CommandText = SqlStr
        Catch ex As SqlException
            Message = "Ler Inventário.:" & ex.Message
            Return False
        End Try
        sdtReader = sdtCmd.ExecuteReader()
        bProcessa = True

        ' Only the first row is copied. When there is no row, Message is set to the not-found
        ' text, which ExecutarCopia appends to its failure box.
        If sdtReader.Read() Then

            Barra.Value += 1

            iCod = "" & sdtReader.GetValue(sdtReader.GetOrdinal("IdInv"))
            sCod = "" & sdtReader.GetString(sdtReader.GetOrdinal("CodInv"))
            sDesc = "" & sdtReader.GetString(sdtReader.GetOrdinal("DescInv"))

            SqlStr = " INSERT INTO InvMaster " & _
                     "(IdInv, CodInv , DescInv )  " & _
                     "Values ( " & iCod & ", " & _
                     CVTextoSQL(sCod) & ", " & _
                     CVTextoSQL(sDesc) & ") "
            sdfCommand.CommandText = SqlStr
            sdfCommand.Connection = sdfConnection
            Try
                sdfCommand.ExecuteNonQuery()
            Catch ex As SqlCeException
                Message = "Ler Dados Inventário: " & ex.Message
                bProcessa = False
            End Try

        Else
            'erro
            Message = "Inventário não encontrado."
            bProcessa = False
        End If

        sdtReader.Close()
        sdfConnection.Close()
        sdtConnect.Close()
        ' Either a missing inventory or a failed insert ends the copy at this point.
        If Not bProcessa Then
            sdfConnection.Close()
            Return False
        End If
        '
        '-----------------------------------
        ' PASSAR PRODUTOS PARA TABELAS LOCAIS
        '-----------------------------------
        Try
            'ABRIR NOVAMENTE BASES
            'Bd SDF
            sdfConnection = New SqlCeConnection(sConnect)
            sdfConnection.Open()

        Catch ex As SqlCeException

            Message = ex.Message
            Return False
        End Try

        'eliminar conteudo
        sdfCommand = sdfConnection.CreateCommand
        Bar.Value += 1
        lblOp.Text = "Contar Produtos a passar..."
        lblOp.Refresh()

        ' Local products are cleared before ClsPassar fills the table. The connection is then
        ' closed, because ClsPassar receives only connection strings and opens its own.
        SqlStr = " DELETE FROM PRODUTO "
        sdfCommand.CommandText = SqlStr

        Try
            sdfCommand.ExecuteNonQuery()
        Catch ex As SqlCeException
            Message = ex.Message
            sdfConnection.Close()
            Return False
        End Try
        sdfConnection.Close()

        'classe acesso aos dados
        Bar.Value += 1
        lblOp.Text = "Passagem de Produtos..."
        lblOp.Refresh()

        ' ClsPassar gets both connection strings. Its OnCopia, OnGrupo and OnRefrescar events,
        ' handled at the end of this class, move Barra, update lblOp and repaint the form while it
        ' copies.
        objProduto = New ClsPassar(m_sConnect, sConnect)

        'contar registos
        iNReg = objProduto.ContaProdutos(RefInf.Text, RefSup.Text)
        ' A negative count is treated as failure, and ClsPassar's Message supplies the reason.
        If iNReg < 0 Then
            Message = objProduto.Message
            Return False
        End If

        With Barra
            .Minimum = 0
            .Maximum = iNReg
            .Value = 0
        End With

        pProcessa = True
        With objProduto
            ' Uses the same bounds as the count, so Barra's Maximum matches the number of products
            ' in the range.
            pProcessa = .PassarProdutos(RefInf.Text, RefSup.Text)

            If Not pProcessa Then

                ' On failure, ClsPassar's text is shown in its own box here rather than passed
                ' back through Message.
                MsgBox(.Message)
                Return pProcessa

            End If
        End With

        'passar dados da empresa
        lblbarra.Text = "..."
        lblbarra.Refresh()
        '
        '-----------------------------------
        ' PASSAR DADOS EMPRESA/NCONTRIBUINTE 
        '-----------------------------------
        Try
            'Bd SDF
            sdfConnection = New SqlCeConnection(sConnect)
            sdfConnection.Open()

        Catch ex As SqlCeException

            Message = "OPEN SDF:" & ex.Message
            Return False
        End Try
        '
        Try
            Bar.Value += 1
            lblOp.Text = "Registo da Licença..."
            lblOp.Refresh()

            ' CONFIG is emptied and then given one row with IdCtr 1, so after this step the local
            ' file holds exactly one licence record.
            SqlStr = " DELETE FROM CONFIG "
            sdfCommand.CommandText = SqlStr
            sdfCommand.Connection = sdfConnection
            sdfCommand.ExecuteNonQuery()

            ' The values come from m_App and are quoted by CVTextoSQL, like every text value this
            ' form writes.
            SqlStr = " INSERT INTO CONFIG " & _
                    "( IdCtr , NomeEmpresa,  NumCtrEmpresa, NumSerieApp )  " & _
                    " VALUES ( 1 , " & _
                     CVTextoSQL(m_App.AppEmpresa) & ", " & _
                     CVTextoSQL(m_App.AppEmpNCtr) & ", " & _
                     CVTextoSQL(m_App.AppNumSerie) & " )"
            sdfCommand.CommandText = SqlStr
            sdfCommand.Connection = sdfConnection
            sdfCommand.ExecuteNonQuery()


        Catch ex As SqlCeException
            ' A CONFIG failure does not return at once. The connection is still closed and the
            ' panel hidden, and False reaches the caller through bProcessa.
            Message = ex.Message
            bProcessa = False

        End Try

        sdfConnection.Close()

        ' bProcessa was last set True in the inventory stage, so only a CONFIG failure can make
        ' this False.
        pProcessa = bProcessa

        PanInfo.Visible = False

        Return pProcessa

    End Function

   

    ''' <summary>
    ''' Deletes any existing file at Variaveis.spathSDF, creates an empty database, then builds the
    ''' working tables and indexes while advancing Barra from 0 to 5. Returns False with the
    ''' exception text in Message if a step fails. Unexported counts must be dealt with before
    ''' calling this, because the deleted file holds InvDetail.
    ''' </summary>
    Private Function CriarBD_OffLine(ByRef Message As String) As Boolean

        Dim sConnect As String = Aplicacao.Variaveis.sConnSDF
        Dim sdfConnection As SqlCeConnection
        Dim bDone As Boolean
        Dim SqlStr As String = ""

        Me.Refresh()
        'Criar Bd SQLCE 
        Try
            ' The first engine is only disposed before the file is deleted; a second engine,
            ' created once the file is gone, runs CreateDatabase.
            Dim sdfEngine As New SqlCeEngine(sConnect)
            bDone = True
            'se ja existe...
            If System.IO.File.Exists(Aplicacao.Variaveis.spathSDF) Then
                sdfEngine.Dispose()
                System.IO.File.Delete(Aplicacao.Variaveis.spathSDF)
            End If
            sdfEngine = New SqlCeEngine(sConnect)
            sdfEngine.CreateDatabase()
            'Close DB
            sdfEngine.Dispose()
        Catch ex As Exception
            ' Any failure here, including a delete that cannot complete, ends the method before
            ' the tables are built.
            bDone = False
            Message = ex.Message
        End Try

        If Not bDone Then
            Return bDone
        End If

        'Criar Tabelas de trabalho de passagem
        With Barra
            .Value = 0
            .Maximum = 5
        End With
        sdfConnection = Nothing
        Try
            sdfConnection = New SqlCeConnection(sConnect)
            ' All tables are created inside one Try, so the first failing statement skips the rest
            ' and Finally closes the connection.
            sdfConnection.Open()


            'configuração
            Dim sdfCommand As SqlCeCommand = sdfConnection.CreateCommand()

            Barra.Value += 1
            SqlStr = "CREATE TABLE Config" & _
                    " ( " & _
                    " IdCtr INT NULL, " & _
                    " NomeEmpresa NVARCHAR(50) NULL, " & _
                    " NumCtrEmpresa NVARCHAR(50) NULL, " & _
                    " NumSerieApp NVARCHAR(50) NULL " & _
                    " ) "
            sdfCommand.CommandText = SqlStr
            sdfCommand.ExecuteNonQuery()

            'users
            Barra.Value += 1
            SqlStr = "CREATE TABLE Users " & _
                     "(" & _
                     "   IdUsr INT NULL , " & _
                     "CodUsr NVARCHAR(10) NULL , " & _
                     "CtrlUsr NVARCHAR(20) NULL , " & _
                     "NomeUsr NVARCHAR(50) NULL , " & _
                     "PwdUsr NVARCHAR(50) NULL , " & _
                     "NivelUsr NVARCHAR(50) NULL " & _
                     ") "
            sdfCommand.CommandText = SqlStr
            sdfCommand.ExecuteNonQuery()

            'produtos
            Barra.Value += 1
            SqlStr = "CREATE TABLE Produto " & _
                     "(" & _
                     "   IdProduto INT , " & _
                     "RefProduto NVARCHAR(15) NOT NULL , " & _
                     "CodBarraProduto NVARCHAR(20) NOT NULL , " & _
                     "DescProduto NVARCHAR(50) NULL , " & _
                     "PvpProduto Money NULL , " & _
                     "Pvp1Produto Money NULL , " & _
                     "Pvp2Produto Money NULL , " & _
                     "Pvp3Produto Money NULL , " & _
                     "NewProduto SmallInt NULL  " & _
                     ") "
            sdfCommand.CommandText = SqlStr
            sdfCommand.ExecuteNonQuery()

            ' The unique index on RefProduto makes a repeated reference fail on insert;
            ' CodBarraProduto gets a plain index, which allows repeats.
            SqlStr = "CREATE UNIQUE INDEX ChkPrimProduto " & _
                     " ON Produto (RefProduto) "
            sdfCommand.CommandText = SqlStr
            sdfCommand.ExecuteNonQuery()

            SqlStr = "CREATE INDEX ChkBarraProduto " & _
                     " ON Produto (CodBarraProduto) "
            sdfCommand.CommandText = SqlStr
            sdfCommand.ExecuteNonQuery()

            'armazens
            Barra.Value += 1
            SqlStr = "CREATE TABLE Armazem " & _
                     "(" & _
                     "   IdArmazem INT NOT NULL , " & _
                     "CodArmazem NVARCHAR(10) , " & _
                     "DescArmazem NVARCHAR(50) NULL  " & _
                     ") "
            sdfCommand.CommandText = SqlStr
            sdfCommand.ExecuteNonQuery()

            ' IdArmazem is unique, so copying the same warehouse twice raises SqlCeException in
            ' the warehouse loop.
            SqlStr = "CREATE UNIQUE INDEX ChkPrimArmazem " & _
                     " ON Armazem (IdArmazem) "
            sdfCommand.CommandText = SqlStr
            sdfCommand.ExecuteNonQuery()

            SqlStr = "CREATE INDEX ChkCodArmazem " & _
                     " ON Armazem (CodArmazem) "
            sdfCommand.CommandText = SqlStr
            sdfCommand.ExecuteNonQuery()

            ' inventário
            Barra.Value += 1
            SqlStr = "CREATE TABLE InvMaster " & _
                     "(" & _
                     "   IdInv INT , " & _
                     "CodInv NVARCHAR(10) , " & _
                     "DescInv NVARCHAR(50) " & _
                     ") "
            sdfCommand.CommandText = SqlStr
            sdfCommand.ExecuteNonQuery()

            'dados contados
            SqlStr = "CREATE TABLE InvDetail " & _
                     "(" & _
                     "   IdInv INT IDENTITY(1,1) NOT NULL , " & _
                     "IdArmInv INT NULL , " & _
                     "RefInv NVARCHAR(15) , " & _
                     "QtInv Money NULL , " & _
                     "LocalInv NVARCHAR(20) NULL , " & _
                     "ExportInv SmallInt " & _
                     ") "
            ' InvDetail holds the counted lines. Its identity IdInv starts at 1, and ExportInv is
            ' the flag BdLimpa tests against 0 to find unexported rows.
            sdfCommand.CommandText = SqlStr
            sdfCommand.ExecuteNonQuery()

            SqlStr = "CREATE UNIQUE INDEX ChkPrimInvDetail " & _
                     " ON InvDetail (IdInv) "
            sdfCommand.CommandText = SqlStr
            sdfCommand.ExecuteNonQuery()

            SqlStr = "CREATE INDEX ChkCodProdInv " & _
                     " ON InvDetail (RefInv) "
            sdfCommand.CommandText = SqlStr
            sdfCommand.ExecuteNonQuery()

            SqlStr = "CREATE INDEX ChkExportInv " & _
                     " ON InvDetail (ExportInv) "
            sdfCommand.CommandText = SqlStr
            sdfCommand.ExecuteNonQuery()

            'FIM SDF
            bDone = True
            Message = ""

        Catch ex As SqlCeException

            Message = ex.Message
            bDone = False

        Finally

            sdfConnection.Close()

        End Try

        Return bDone

    End Function

    '===========================================================================================================================
    ' TRATAMENTO DA CAIXA DE TEXTO DIRECT TO INPUT
    '===========================================================================================================================

    Private Sub RefInf_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RefInf.TextChanged

    End Sub

    ''' <summary>
    ''' Shared by all five text boxes. It shows the soft input panel and selects the whole text, so
    ''' the first key typed replaces the current value.
    ''' </summary>
    Private Sub RefInf_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles RefInv.GotFocus, ArmInf.GotFocus, ArmSup.GotFocus, RefSup.GotFocus, RefInf.GotFocus

        If Not InputPanel1.Enabled Then
            InputPanel1.Enabled = True
        End If
        'Display whole text 
        With CType(sender, TextBox)
            .SelectionStart = 0
            .SelectionLength = .Text.Length
        End With

    End Sub
#Region "ROTINAS_AUXILIARES"

    '===========================================================================================================================
    '  COPIA DADOS NO SERVIDOR
    '===========================================================================================================================

    Private Sub ExecutarCopia()

        ' Copy entry point: locks the controls, checks the inventory code on the server, asks for
        ' confirmation and then runs ExecutarPassagemDados.
        Dim sMessage As String = ""

        ' Everything is disabled first, so no second copy and no exit can start while the copy
        ' runs.
        InputPanel1.Enabled = False
        btOk.Enabled = False
        btCancel.Enabled = False
        MenuCancel.Enabled = False
        MenuOk.Enabled = False

        ' ExisteInventario requires exactly one unprocessed InvMaster row with this code. Anything
        ' else, including a server that cannot be reached, leads to the not-found box below.
        If ExisteInventario() Then

            'se quer sair
            PanelFiltro.Enabled = False

            If MsgBox("Confirma a criação de Novo Inventário", _
                      MsgBoxStyle.YesNo, "Copia de dados") = MsgBoxResult.Yes Then

                If Not ExecutarPassagemDados(sMessage) Then

                    MsgBox("Falha ao Preparar Base de Dados! " & sMessage, MsgBoxStyle.OkOnly, "Passagem de Dados")

                Else

                    MsgBox("Operação concluída", MsgBoxStyle.OkOnly, "Passagem de Dados")
                End If

                ' After a copy, whether it succeeded or not, only Terminar is re-enabled. Ok stays
                ' off, so the form must be closed before another run.
                btCancel.Enabled = True
                MenuCancel.Enabled = True
                btCancel.Focus()
            Else

                ' Declining restores every control and returns focus to the product range.
                btOk.Enabled = True
                btCancel.Enabled = True
                MenuCancel.Enabled = True
                MenuOk.Enabled = True

                RefInf.Focus()
            End If

            PanelFiltro.Enabled = True

        Else

            MsgBox("Inventário não existente ou encerrado.", MsgBoxStyle.OkOnly, Nothing)
            InputPanel1.Enabled = True
            btOk.Enabled = True
            btCancel.Enabled = True
            MenuCancel.Enabled = True
            MenuOk.Enabled = True
            RefInv.Focus()

        End If

    End Sub


    ''' <summary>
    ''' Uses the no-op UPDATE to count InvMaster rows that have this code and ProcessadoInv = 0. The
    ''' result is True only for exactly 1, so 0 (missing or already processed) and 2 (duplicate
    ''' codes) both give False, as does a failed open or command.
    ''' </summary>
    Private Function ExisteInventario() As Boolean

        Dim bExito As Boolean
        Dim sSql As String
        Dim sdtConnect As SqlConnection
        Dim sdtCmd As SqlCommand


        'pedido
        sSql = "UPDATE InvMaster SET Registo = Registo " & _
                       " WHERE CodInv = " & CVTextoSQL(Me.RefInv.Text) & _
                       " AND ProcessadoInv = 0 "

        'exec
        Try
            sdtConnect = New SqlConnection(m_sConnect)
            sdtConnect.Open()

        Catch ex As SqlException

            Return False
        End Try

        sdtCmd = New SqlCommand(sSql, sdtConnect)

        bExito = False
        Try
            'existe
            bExito = sdtCmd.ExecuteNonQuery() = 1
        Catch ex As SqlException
            bExito = False
        End Try

        sdtConnect.Close()


        sdtCmd = Nothing


        Return bExito

    End Function

    ''' <summary>
    ''' Disabling InputPanel1 before Close hides the soft keyboard together with the form.
    ''' </summary>
    Private Sub ExitForm()

        InputPanel1.Enabled = False
        Me.Close()

    End Sub

    Private Sub ArmInf_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ArmInf.KeyDown
        ' Down and Enter move forward, Up moves back, and Escape leaves. Fields are visited in the order RefInv, RefInf,
        ' RefSup, ArmInf, ArmSup.
        If e.KeyCode = Keys.Down Or e.KeyCode = Keys.Enter Then
            '
            ArmSup.Focus()

        ElseIf e.KeyCode = Keys.Up Then

            RefSup.Focus()

        ElseIf e.KeyCode = Keys.Escape Then

            ExitForm()

        End If

    End Sub

    Private Sub ArmSup_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ArmSup.KeyDown
        ' Down or Enter on the last field starts the copy directly, the same path the Ok button
        ' takes in filter mode.
        If e.KeyCode = Keys.Down Or e.KeyCode = Keys.Enter Then
            '
            ExecutarCopia()


        ElseIf e.KeyCode = Keys.Up Then

            ArmInf.Focus()

        ElseIf e.KeyCode = Keys.Escape Then

            ExitForm()

        End If
    End Sub

    ''' <summary>
    ''' Forward goes to RefSup and back goes to RefInv.
    ''' </summary>
    Private Sub RefInf_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles RefInf.KeyDown
        If e.KeyCode = Keys.Down Or e.KeyCode = Keys.Enter Then
            '
            RefSup.Focus()

        ElseIf e.KeyCode = Keys.Up Then

            RefInv.Focus()

        ElseIf e.KeyCode = Keys.Escape Then

            ExitForm()

        End If
    End Sub

    ''' <summary>
    ''' Forward goes to ArmInf and back goes to RefInf.
    ''' </summary>
    Private Sub RefSup_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles RefSup.KeyDown
        If e.KeyCode = Keys.Down Or e.KeyCode = Keys.Enter Then
            '
            ArmInf.Focus()


        ElseIf e.KeyCode = Keys.Up Then

            RefInf.Focus()

        ElseIf e.KeyCode = Keys.Escape Then

            ExitForm()

        End If
    End Sub


    Private Sub Barra_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Barra.TextChanged
        ' Shows Barra's position as value/maximum, for example 12/40, under the bars.
        lblbarra.Text = Barra.Value.ToString & "/" & Barra.Maximum.ToString
        lblbarra.Refresh()
    End Sub

#End Region

#Region "ROTINAS_DELIMPEZA_DE INVENTÀRIO"

    ''' <summary>
    ''' Opens the local file and deletes every InvDetail row, exported or not. It returns False with
    ''' a message only when the open fails.
    ''' </summary>
    Private Function LimparInventario(ByRef Message As String) As Boolean

        Dim bDone As Boolean
        Dim sConnect As String = Aplicacao.Variaveis.sConnSDF
        Dim sdfConnection As SqlCeConnection
        Dim SqlStr As String = ""


        Me.Refresh()
        '
        'Criar Bd SQLCE 
        sdfConnection = Nothing
        Try
            'ligar
            sdfConnection = New SqlCeConnection(sConnect)
            sdfConnection.Open()
            bDone = True
        Catch ex As SqlCeException

            bDone = False
            Message = "Erro na BD:" & ex.Message
        End Try

        If Not bDone Then
            Return bDone
        End If

        'actualizar
        Dim sdfCommand As SqlCeCommand = sdfConnection.CreateCommand
        Dim sqlCmd As String = ""

        'cmd
        sqlCmd = "DELETE FROM InvDetail"
        sdfCommand = New SqlCeCommand(sqlCmd, sdfConnection)

        'exec
        sdfCommand.ExecuteNonQuery()

        ' bDone is True once the DELETE returns, however many rows it removed, including none.
        bDone = True

        'FIM
        sdfConnection.Close()
        '
        Return bDone

    End Function

    '===========================================================================================================================
    '  TESTAR PARA LIMPAR A BASE DE DADOS
    '===========================================================================================================================
    Private Function BdLimpa() As Boolean

        ' True means a copy may go ahead: either the local file could not be opened, or no
        ' InvDetail row has ExportInv = 0.
        Dim bExito As Boolean
        Dim sConnect As String = Aplicacao.Variaveis.sConnSDF
        Dim sdfConnection As SqlCeConnection
        Dim sdfCommand As SqlCeCommand
        Dim sSql As String

        sdfConnection = Nothing
        'Correr Query
        Try
            sdfConnection = New SqlCeConnection(sConnect)
            sdfConnection.Open()

            bExito = False

        Catch ex As SqlCeException

            bExito = True
        End Try

        If Not bExito Then

            'cmd
            sdfCommand = sdfConnection.CreateCommand()
            sSql = ""
            ' The no-op UPDATE counts unexported rows. For example, two rows with ExportInv = 0
            ' make ExecuteNonQuery return 2, so the result is False and ArranqueForm shows the
            ' discard panel. Rows with any other ExportInv value do not block the copy.
            sSql = "UPDATE InvDetail SET ExportInv = ExportInv " & _
                   " WHERE ExportInv = 0 "
            sdfCommand = New SqlCeCommand(sSql, sdfConnection)

            'exec
            bExito = sdfCommand.ExecuteNonQuery() = 0
            sdfCommand = Nothing

            sdfConnection.Close()

        End If

        Return bExito

    End Function

    Private Sub chkLimpar_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkLimpar.CheckStateChanged

        ' In discard mode, Ok is usable only while the box is ticked.
        btOk.Enabled = chkLimpar.Checked
        MenuOk.Enabled = chkLimpar.Checked

    End Sub

    Private Sub ExecutarLimpeza()

        ' Asks once more before deleting the counts. On success ArranqueForm runs again; BdLimpa
        ' then finds no unexported rows, so the filter panel appears.
        Dim sMessage As String = ""

        If MsgBox("Confirma a anulação da contagem", MsgBoxStyle.YesNo, "Contagem de Inventário") _
                         = MsgBoxResult.Yes Then


            If LimparInventario(sMessage) Then

                ArranqueForm()

            Else

                MsgBox(sMessage, MsgBoxStyle.Critical, "Contagem de Inventário")

            End If

        Else

            ' Unticking disables Ok again through chkLimpar_CheckStateChanged.
            chkLimpar.Checked = False

        End If
    End Sub
#End Region

    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Disabled first so the tick fires only once; ArranqueForm then chooses the mode.
        Timer1.Enabled = False
        ArranqueForm()
    End Sub

    Private Sub RefInv_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles RefInv.KeyDown
        ' First field: Down or Enter moves to RefInf and Escape leaves; Up has no target here.
        If e.KeyCode = Keys.Down Or e.KeyCode = Keys.Enter Then
            '
            RefInf.Focus()

        ElseIf e.KeyCode = Keys.Escape Then

            ExitForm()

        End If
    End Sub

    Private Sub frmCopia_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.GotFocus
        ' Whenever the form itself receives focus, the focus is passed on to the inventory code
        ' box.
        RefInv.Focus()
    End Sub
#Region "PASSAR_DADOS"


    ''' <summary>
    ''' Advances Barra one step for each OnCopia event from ClsPassar. The empty Catch swallows the
    ''' exception ProgressBar raises when Value would pass Maximum, so surplus events cannot stop
    ''' the copy.
    ''' </summary>
    Private Sub objProduto_OnCopia() Handles objProduto.OnCopia
        Try
            'prog barr
            Barra.Value += 1
            lblbarra.Text = Barra.Value.ToString & " / " & Barra.Maximum.ToString
            lblbarra.Refresh()

        Catch ex As Exception

        End Try
    End Sub

    Private Sub objProduto_OnGrupo(ByVal Mensagem As String) Handles objProduto.OnGrupo
        ' Shows the group name ClsPassar reports as the product copy moves on.
        lblOp.Text = "Passagem -> " & Mensagem
        lblOp.Refresh()
    End Sub

    Private Sub objProduto_OnRefrescar() Handles objProduto.OnRefrescar
        ' Repaints the whole form when ClsPassar asks, keeping it drawn during the long
        ' PassarProdutos call made from the click handler.
        Me.Refresh()
    End Sub

#End Region


End Class
