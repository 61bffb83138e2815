Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports EVBEFEN.Cyraren.Rotinas

''' <summary>
''' Copies Produto rows from the SQL Server database named by one connection string into the SQL
''' Server Compact file named by the other. Events report progress to the caller, and Message holds
''' the text of the last failure.
''' </summary>
Public Class ClsPassar
    Dim m_Status As Boolean = False
    Dim m_Message As String = ""
    Dim m_sConnSDF As String
    Dim m_sConnect As String
    ''' <summary>
    ''' When True, Conn_StateChange reports connection state changes and reopens the connection.
    ''' PassarGrupoProdutos sets it False at the start, before reading rows and after each pass.
    ''' </summary>
    Dim m_CtrConn As Boolean = False

    ''' <summary>
    ''' The first argument is the SQL Server connection string and the second the SQL Server Compact
    ''' one. Nothing is opened here; each copy or count opens its own connections.
    ''' </summary>
    Sub New(ByVal sConnSQL As String, ByVal sConnCe As String)
        m_sConnSDF = sConnCe
        m_sConnect = sConnSQL
    End Sub
    ''' <summary>
    ''' Each failure path sets this text with a prefix naming the step that failed. It is never
    ''' cleared on success, so it is only meaningful after a False or -1 result.
    ''' </summary>
    ReadOnly Property Message() As String
        Get
            Message = m_Message
        End Get
    End Property

    ''' <summary>
    ''' Raised once after each row is inserted into the local database, so a caller can count copied
    ''' rows.
    ''' </summary>
    Public Event OnCopia()
    Public Event OnAnula(ByVal Registo As Integer)
    ''' <summary>
    ''' Raised when a group gives up after the user declines a retry, before a retry pass, and from
    ''' the connection state handler.
    ''' </summary>
    Public Event OnRefrescar()
    ''' <summary>
    ''' Carries text of the form "De x a y" naming the reference range about to be copied.
    ''' </summary>
    Public Event OnGrupo(ByVal Mensagem As String)


    ''' <summary>
    ''' Returns the number of server Produto rows whose RefProduto lies between the two bounds, both
    ''' bounds included. It returns -1, with Message set, when opening, querying or reading fails.
    ''' </summary>
    Public Function ContaProdutos(ByVal RefInf As String, ByVal RefMax As String) As Integer
        Dim Conn As New SqlConnection(m_sConnect)
        Try
            Conn.Open()
        Catch ex As SqlException
            m_Message = "Contar produtos:" & ex.Message
            Return -1
        End Try
        Dim Contador As Integer
        Dim Sql As String
        Dim Dr As SqlDataReader = Nothing
        Dim Cmm3 As SqlCommand
        ' Both bounds are inclusive string comparisons. With bounds "A" and "C", the reference "C"
        ' is counted but "C1" is not, because "C1" sorts after "C".
        Sql = "SELECT Count(*) as Contador  " & _
                    "FROM Produto  " & _
                "WHERE RefProduto >= @RefInf AND RefProduto <= @RefMax"

        Cmm3 = Conn.CreateCommand
        Try
            With Cmm3
                .CommandText = Sql
                .CommandType = CommandType.Text
                .Parameters.Add(New SqlParameter("@RefInf", RefInf))
                .Parameters.Add(New SqlParameter("@RefMax", RefMax))
                Dr = .ExecuteReader
            End With
        Catch ex As SqlException
            Conn.Close()
            m_Message = ex.Message
            Return -1
        End Try
        Try
            ' COUNT(*) yields a single row, so the loop keeps that one value. It stays 0 only if
            ' no row comes back.
            Contador = 0
            While Dr.Read
                Contador = Dr.GetInt32(Dr.GetOrdinal("Contador"))
            End While
            Dr.Close()
        Catch Ex As DataException

            Contador = -1
            m_Message = "Contagem:" & Ex.Message
        End Try
        Conn.Close()
        Return Contador
    End Function

    ''' <summary>
    ''' Cuts the range into consecutive slices at the boundaries "1" to "9", "C", "H" and "M",
    ''' keeping only boundaries below RefMax. Each slice is copied by PassarGrupoProdutos, which
    ''' includes the lower bound and excludes the upper one. A final pass then copies the RefMax
    ''' reference itself. The first failed slice stops the rest.
    ''' </summary>
    Public Function PassarProdutos(ByVal RefInf As String, ByVal RefMax As String) As Boolean
        Dim Ok As Boolean = True
        Dim j As Integer
        Dim i As Integer
        ' There are 21 slots, and at most 14 are used: RefInf, twelve boundaries and RefMax.
        Dim Grupos(20) As String
        Grupos(0) = RefInf
        i = 0
        ' Boundaries are added whatever RefInf is; slices that end at or below RefInf are skipped
        ' and the one that holds RefInf starts at it.
        If RefMax > "1" Then i += 1 : Grupos(i) = "1"
        If RefMax > "2" Then i += 1 : Grupos(i) = "2"
        If RefMax > "3" Then i += 1 : Grupos(i) = "3"
        If RefMax > "4" Then i += 1 : Grupos(i) = "4"
        If RefMax > "5" Then i += 1 : Grupos(i) = "5"
        If RefMax > "6" Then i += 1 : Grupos(i) = "6"
        If RefMax > "7" Then i += 1 : Grupos(i) = "7"
        If RefMax > "8" Then i += 1 : Grupos(i) = "8"
        If RefMax > "9" Then i += 1 : Grupos(i) = "9"
        If RefMax > "C" Then i += 1 : Grupos(i) = "C"
        If RefMax > "H" Then i += 1 : Grupos(i) = "H"
        If RefMax > "M" Then i += 1 : Grupos(i) = "M"
        ' Example: RefInf "0" and RefMax "D" give 0,1,…,9,C,D with i = 11. That yields eleven
        ' slices from (0,1) to (C,D), and then the pass (D,D).
        i += 1 : Grupos(i) = RefMax
        For j = 0 To i - 1
            If Grupos(j + 1) > RefInf Then Ok = PassarGrupoProdutos(If(Grupos(j) > RefInf, Grupos(j), RefInf), Grupos(j + 1))
            If Ok = False Then Exit For
        Next
        ' Equal bounds make PassarGrupoProdutos query RefProduto = RefInf. This picks up the row
        ' equal to RefMax, which every slice excludes.
        If Ok = True Then Ok = PassarGrupoProdutos(Grupos(i), Grupos(i))
        Return Ok
    End Function

    ''' <summary>
    ''' Copies one range in a single pass and builds each INSERT as literal text through CVTextoSQL
    ''' and ConverteNumeroSQL. It has no retry prompts and stops at the first insert that fails.
    ''' </summary>
    Public Function PassarGrupoProdutosOld(ByVal RefInf As String, ByVal RefMax As String) As Boolean

        Dim Conn As New SqlConnection(m_sConnect)
        Dim ConnCE As SqlServerCe.SqlCeConnection = Nothing
        Dim IdProduto As Integer = 0
        Dim RefProduto As String = ""
        Dim DescProduto As String = ""
        Dim CodBarraProduto As String = ""
        Dim Pvp(3) As Decimal
        Dim Dr As SqlDataReader = Nothing
        Dim Sql As String
        Dim Cmm3 As SqlCommand
        Dim CmmCe As SqlServerCe.SqlCeCommand
        Dim Msg As String

        Msg = "De " & RefInf & " a " & RefMax
        RaiseEvent OnGrupo(Msg)
        Try
            Conn.Open()
        Catch ex As SqlException
            m_Message = "Abrir SQL:" & ex.Message
            Return False
        End Try
        Try
            ConnCE = New SqlServerCe.SqlCeConnection(m_sConnSDF)
            ConnCE.Open()
        Catch ex As SqlServerCe.SqlCeException
            m_Message = "Abir SDF:" & ex.Message
            Return False
        End Try
        CmmCe = ConnCE.CreateCommand

        Sql = "SELECT Idproduto, Refproduto, CodBarraProduto, DescProduto, " & _
              " PvpProduto, Pvp1Produto, Pvp2Produto, Pvp3Produto " & _
              " FROM Produto "

        ' Bounds that match ignoring case select a single reference. Otherwise the range includes
        ' RefInf and excludes RefMax, matching the slices made by PassarProdutos.
        If UCase(RefInf) = UCase(RefMax) Then

            Sql = Sql & " WHERE Refproduto = @RefInf"
        Else
            Sql = Sql & " WHERE Refproduto >= @RefInf AND Refproduto < @RefMax"
        End If
        Cmm3 = Conn.CreateCommand
        Try
            With Cmm3
                .CommandText = Sql
                .CommandType = CommandType.Text
                .Parameters.Add(New SqlParameter("@RefInf", RefInf))
                .Parameters.Add(New SqlParameter("@RefMax", RefMax))
                Dr = Cmm3.ExecuteReader
            End With
        Catch ex As SqlException
            m_Message = "Pesquisa Produtos:" & ex.Message
        End Try
        Dim Ok As Boolean
        Try
            Sql = ""
            Dim InsOk As Boolean
            InsOk = True
            ' And is not short-circuiting, so Dr.Read is still called once more after InsOk turns
            ' False, before the loop ends.
            While Dr.Read And InsOk
                IdProduto = "" & Dr.GetValue(Dr.GetOrdinal("IdProduto"))
                RefProduto = "" & Dr.GetString(Dr.GetOrdinal("RefProduto"))
                DescProduto = "" & Dr.GetString(Dr.GetOrdinal("DescProduto"))
                CodBarraProduto = "" & Dr.GetString(Dr.GetOrdinal("CodBarraProduto"))
                Pvp(0) = "" & Dr.GetValue(Dr.GetOrdinal("PvpProduto"))
                Pvp(1) = "" & Dr.GetValue(Dr.GetOrdinal("Pvp1Produto"))
                Pvp(2) = "" & Dr.GetValue(Dr.GetOrdinal("Pvp2Produto"))
                Pvp(3) = "" & Dr.GetValue(Dr.GetOrdinal("Pvp3Produto"))
                Sql = " INSERT INTO Produto (IdProduto, RefProduto, DescProduto, CodBarraProduto, PvpProduto, " &
                      "Pvp1Produto, Pvp2Produto, Pvp3Produto, NewProduto )  " &
                      "Values ( " & IdProduto & ", " & ModBase.CVTextoSQL(RefProduto) & ", " _
                      & ModBase.CVTextoSQL(DescProduto) & ", " & CVTextoSQL(CodBarraProduto) & ", " _
                      & ConverteNumeroSQL(Pvp(0).ToString) & ", "
                Sql = Sql & ConverteNumeroSQL(Pvp(1).ToString) & ", " _
                & ConverteNumeroSQL(Pvp(2).ToString) & ", " & ConverteNumeroSQL(Pvp(3).ToString) & ", 0 );"
                CmmCe.CommandText = Sql
                Try
                    CmmCe.ExecuteNonQuery()
                    RaiseEvent OnCopia()
                Catch ex As SqlServerCe.SqlCeException
                    m_Message = "Inserir produto:" & ex.Message
                    InsOk = False
                End Try

            End While
            Ok = InsOk

        Catch Ex As DataException
            m_Message = "Ler Dados produtos: " & Ex.Message
            Ok = False
        End Try
        ' The reader is closed before its connection. The local connection is closed last.
        Dr.Close()
        Conn.Close()
        ConnCE.Close()

        Return Ok
    End Function


    ''' <summary>
    ''' Copies one reference range and offers retries. Each pass of the outer loop opens fresh
    ''' connections, prepares a parameterised insert, reads the range in RefProduto order and
    ''' inserts row by row. After each insert, RefInf moves to that reference. When reading throws,
    ''' the user is asked whether to retry, and the next pass resumes strictly after the last copied
    ''' reference. The result is OkGeral.
    ''' </summary>
    Public Function PassarGrupoProdutos(ByVal RefInf As String, ByVal RefMax As String) As Boolean
        Dim ConnCE As SqlServerCe.SqlCeConnection = Nothing
        Dim IdProduto As Integer = 0
        Dim RefProduto As String = ""
        Dim DescProduto As String = ""
        Dim CodBarraProduto As String = ""
        Dim Pvp(3) As Decimal
        Dim Dr As SqlDataReader = Nothing
        Dim Sql As String, Msg As String
        Dim CmmCe As SqlServerCe.SqlCeCommand
        Dim SqlInsert As String
        Dim Ok As Boolean
        Dim OkGeral As Boolean
        Dim Tentativas As Integer

        RefProduto = ""
        m_CtrConn = False
        Ok = True
        Tentativas = 0
        ' Ok doubles as "another pass wanted". It is cleared at the top of each pass and set True
        ' only by a read failure.
        Do While Ok
Tentar:
            ' Assigning the WithEvents field hooks Conn_StateChange to each new connection.
            Conn = New SqlConnection(m_sConnect)
            Ok = False
            Msg = "De " & RefInf & " a " & RefMax
            RaiseEvent OnGrupo(Msg)
            Try
                Conn.Open()
            Catch ex As SqlException
                m_Message = "Abrir SQL:" & ex.Message
                ' If the user answers No, the group ends with False. If the user answers Yes,
                ' control jumps back to the label and builds a new connection.
                If MsgBox(m_Message & ", Volta a tentar?", MsgBoxStyle.YesNo) <> MsgBoxResult.Yes Then
                    RaiseEvent OnRefrescar()
                    Return False
                End If
                GoTo Tentar
            End Try

            Try
                ConnCE = New SqlServerCe.SqlCeConnection(m_sConnSDF)
                ConnCE.Open()
            Catch ex As SqlServerCe.SqlCeException
                m_Message = "Abir SDF:" & ex.Message
                Return False
            End Try

            Try
                SqlInsert = "INSERT INTO Produto (IdProduto, RefProduto, DescProduto, CodBarraProduto, PvpProduto, " &
                      "Pvp1Produto, Pvp2Produto, Pvp3Produto, NewProduto )  " &
                      "Values ( ?, ?, ?, ?, ?, ?, ?, ?, ? ) "
                ' The command is prepared once per pass and reused for every row with new values.
                ' Its nine parameters are positional and follow the order of the ? markers.
                CmmCe = New SqlServerCe.SqlCeCommand(SqlInsert, ConnCE)
                With CmmCe
                    .Parameters.Add(New SqlServerCe.SqlCeParameter)
                    .Parameters(0).DbType = DbType.Int32
                    .Parameters.Add(New SqlServerCe.SqlCeParameter)
                    .Parameters(1).DbType = DbType.String
                    ' The sizes 15, 50 and 30 bound the reference, description and barcode values
                    ' passed to the insert.
                    .Parameters(1).Size = 15
                    .Parameters.Add(New SqlServerCe.SqlCeParameter)
                    .Parameters(2).DbType = DbType.String
                    .Parameters(2).Size = 50
                    .Parameters.Add(New SqlServerCe.SqlCeParameter)
                    .Parameters(3).DbType = DbType.String
                    .Parameters(3).Size = 30
                    .Parameters.Add(New SqlServerCe.SqlCeParameter)
                    .Parameters(4).DbType = DbType.Currency
                    .Parameters.Add(New SqlServerCe.SqlCeParameter)
                    .Parameters(5).DbType = DbType.Currency
                    .Parameters.Add(New SqlServerCe.SqlCeParameter)
                    .Parameters(6).DbType = DbType.Currency
                    .Parameters.Add(New SqlServerCe.SqlCeParameter)
                    .Parameters(7).DbType = DbType.Currency
                    .Parameters.Add(New SqlServerCe.SqlCeParameter)
                    .Parameters(8).DbType = DbType.Int16
                End With
                CmmCe.Prepare()
            Catch ex As SqlServerCe.SqlCeException
                m_Message = "Preparacao:" & ex.Message
                Return False
            End Try

            Sql = "SELECT Idproduto, Refproduto, CodBarraProduto, DescProduto, " &
                  " PvpProduto, Pvp1Produto, Pvp2Produto, Pvp3Produto " &
                  " FROM Produto "

            ' Example: a pass inserts up to reference "1234", and then reading fails. The retry
            ' has RefInf = "1234" and Tentativas = 1, so it asks for references after "1234" and
            ' does not insert that row twice. Until a row is inserted, the range still includes
            ' RefInf. The single-reference case ignores Tentativas.
            If UCase(RefInf) = UCase(RefMax) Then
                Sql = Sql & " WHERE Refproduto = @RefInf"
            ElseIf Tentativas > 0 Then
                Sql = Sql & " WHERE Refproduto > @RefInf" _
                    & " AND Refproduto < @RefMax ORDER BY RefProduto "
            Else
                Sql = Sql & " WHERE Refproduto >= @RefInf" _
                    & " AND Refproduto < @RefMax ORDER BY RefProduto "
            End If
            Dim Cmm3 As SqlCommand = Conn.CreateCommand
            Try
                With Cmm3
                    .CommandText = Sql
                    .CommandType = CommandType.Text
                    .Parameters.Add(New SqlParameter("@RefInf", RefInf))
                    .Parameters.Add(New SqlParameter("@RefMax", RefMax))
                    ' KeyInfo asks the server for key column metadata along with the rows.
                    Dr = .ExecuteReader(CommandBehavior.KeyInfo)
                End With
            Catch ex As SqlException
                m_Message = "Pesquisa Produtos:" & ex.Message
            End Try
            m_CtrConn = False
            Try
                Sql = ""
                Dim InsOk As Boolean 'Controla se queremos saltar registos existentes
                InsOk = True
                OkGeral = True
                ' InsOk becomes False at the end of the rows, when Read throws, or when the user
                ' declines after a failed insert.
                Do While InsOk
                    Try
                        ' Any exception from Read is treated as a lost connection. Ok = True sends
                        ' the pass to the retry prompt below.
                        InsOk = Dr.Read
                    Catch ex As Exception
                        InsOk = False
                        Ok = True
                    End Try
                    If InsOk Then
                        With CmmCe
                            Try
                                ' The id is turned into text and converted with CInt, in the
                                ' device's current culture. Prices are passed as read, so a NULL
                                ' stays NULL, and a NULL description or barcode becomes "".
                                .Parameters(0).Value = CInt("" & Dr.GetValue(Dr.GetOrdinal("IdProduto")))
                            Catch ex As SqlException
                                Ok = True
                                Exit Do
                            End Try
                            Try
                                .Parameters(1).Value = "" & Dr.GetString(Dr.GetOrdinal("RefProduto"))
                                RefProduto = "" & Dr.GetString(Dr.GetOrdinal("RefProduto"))
                            Catch ex As SqlException
                                Ok = True
                                Exit Do
                            End Try
                            Try
                                .Parameters(2).Value = "" & Dr.GetValue(Dr.GetOrdinal("DescProduto"))
                            Catch ex As SqlException
                                Ok = True
                                Exit Do
                            End Try
                            Try
                                .Parameters(3).Value = "" & Dr.GetValue(Dr.GetOrdinal("CodBarraProduto"))
                            Catch ex As SqlException
                                Ok = True
                                Exit Do
                            End Try
                            Try
                                .Parameters(4).Value = Dr.GetValue(Dr.GetOrdinal("PvpProduto"))
                            Catch ex As SqlException
                                Ok = True
                                Exit Do
                            End Try
                            Try
                                .Parameters(5).Value = Dr.GetValue(Dr.GetOrdinal("Pvp1Produto"))
                            Catch ex As SqlException
                                Ok = True
                                Exit Do
                            End Try
                            Try
                                .Parameters(6).Value = Dr.GetValue(Dr.GetOrdinal("Pvp2Produto"))
                            Catch ex As SqlException
                                Ok = True
                                Exit Do
                            End Try
                            Try
                                .Parameters(7).Value = Dr.GetValue(Dr.GetOrdinal("Pvp3Produto"))
                            Catch ex As SqlException
                                Ok = True
                                Exit Do
                            End Try

                            ' Copied rows are always stored with NewProduto = 0.
                            .Parameters(8).Value = 0

                        End With
                        Try
                            CmmCe.ExecuteNonQuery()
                            RaiseEvent OnCopia()
                            ' Moving RefInf to the last inserted reference is what makes a retry
                            ' pass resume after that row, through the strict lower bound.
                            RefInf = RefProduto
                            Tentativas = 1
                        Catch ex As SqlServerCe.SqlCeException
                            ' Yes skips this row and keeps reading. No ends the pass and makes the
                            ' group result False.
                            InsOk = MsgBox("Falha ao Inserir>" & RefProduto & "(" & ex.Message & "), continua", MsgBoxStyle.YesNo) = MsgBoxResult.Yes
                            If InsOk = False Then OkGeral = False
                        End Try
                    End If

                Loop
                ' OkGeral is reset to True at the start of every pass, so a later retry that
                ' reaches the end can still return True.
                If Ok Then OkGeral = False
            Catch Ex As DataException
                m_Message = "Ler Dados produtos: " & Ex.Message
                OkGeral = False
            End Try
            m_CtrConn = False
            ' After a normal end, all three objects are closed and the loop stops. After a read
            ' failure, only the local connection is closed here, and a new server connection is
            ' created on the next pass.
            If Ok = False Then
                Dr.Close()
                Conn.Close()
                ConnCE.Close()
            Else
                ConnCE.Close()
                Ok = MsgBox("Falha na Ligação. Voltar a Tentar", MsgBoxStyle.YesNo, "INVENTARIO") = MsgBoxResult.Yes
                RaiseEvent OnRefrescar()
            End If
        Loop
        Return OkGeral
    End Function

    ''' <summary>
    ''' This field is shared by PassarGrupoProdutos and the handler below. ContaProdutos and
    ''' PassarGrupoProdutosOld use local connections, whose events are not handled.
    ''' </summary>
    Private WithEvents Conn As SqlConnection

    ''' <summary>
    ''' This handler acts only while m_CtrConn is True. It shows the new state, reopens the
    ''' connection when the state is Broken or Closed, and asks the caller to refresh.
    ''' </summary>
    Private Sub Conn_StateChange(ByVal sender As Object, ByVal e As System.Data.StateChangeEventArgs) Handles Conn.StateChange
        If m_CtrConn Then
            MsgBox("FALHA NA CONECÇÃO:" & e.CurrentState.ToString)
            If e.CurrentState = ConnectionState.Broken Then
                Conn.Open()
            ElseIf e.CurrentState = ConnectionState.Closed Then
                Conn.Open()
            End If
            RaiseEvent OnRefrescar()
        End If
    End Sub

End Class
