Imports System.Data.Sql
Imports System.Data.SqlTypes
Imports System.Data.SqlClient

Imports EVBEFEN.Cyraren.Rotinas.ModBase

Imports System.Data.SqlServerCe
Imports Microsoft.WindowsCE.Forms
Imports System.Data


''' <summary>
''' Copies stock-count lines from a local SQL Server Compact database into the InvPDA table on a
''' central SQL Server. The constructor opens the central connection and records the outcome in
''' Status and Message, and Exportar refuses to run unless Status is True. InfoInventario reads the
''' local InvMaster row into Inventario. Exportar reads the count id locally and confirms on the
''' server that the count is still unprocessed. It then makes sure InvPDA exists through
''' VerificarExistenciaTabela and CriarTabelaInvPDA, inserts each detail line, flags it as exported
''' locally, and raises OnBegin, OnExecute and OnEnd to report progress. Errors that are caught are
''' reported through Message and a False result.
''' </summary>
Public Class ClsExport

#Region "Propriedades e Metodos Privados"

    ''' <summary>
    ''' Central connection, opened in the constructor and shared by Exportar and both table helpers;
    ''' it stays open between calls.
    ''' </summary>
    Private Conn As SqlConnection

    ''' <summary>
    ''' False after a failed central connection or a failed InfoInventario; Exportar checks it
    ''' before doing anything else.
    ''' </summary>
    Private m_Status As Boolean
    Private m_Message As String

    ''' <summary>
    ''' Device code written as CodPDA on every server row; it also limits the delete of earlier rows
    ''' to this device.
    ''' </summary>
    Private m_CodPDA As String

    Private m_Inventario As String

    ''' <summary>
    ''' Local SQL Server Compact connection string; set to empty when the central connection fails.
    ''' </summary>
    Private m_sConnStr As String
#End Region

#Region "Propriedades e Metodos Publicos"

    ''' <summary>
    ''' Any exception from Open is swallowed, and success is judged afterwards from the connection
    ''' state alone.
    ''' </summary>
    Public Sub New(ByVal sConnIni As String, ByVal sConnCe As String, ByVal PDA As String)

        ' Inicializa a ligação ao sistema central
        Conn = New SqlConnection(sConnIni)
        Try
            Conn.Open()
        Catch ex As Exception
        End Try

        ' Se contectou corretamente inicializar propriedades
        If Conn.State = ConnectionState.Open Then
            m_Status = True
            m_Message = ""
            m_CodPDA = PDA

            m_sConnStr = sConnCe

            ' Opcionais
            m_Inventario = ""

        Else
            m_Status = False
            m_Message = "Ligaçao não estabelecida ao sistema central"

            m_Inventario = "Falha ao abrir Ligacao ao Sistema Central"

            m_CodPDA = ""
            m_sConnStr = ""

        End If
    End Sub

    ''' <summary>
    ''' Raised once before the insert loop with the number of local lines selected for export, so a
    ''' progress display can be sized.
    ''' </summary>
    Public Event OnBegin(ByVal Maximo As Integer)

    Public Event OnEnd()

    ''' <summary>
    ''' Raised for each line before its insert, with the product reference and the 1-based line
    ''' counter.
    ''' </summary>
    Public Event OnExecute(ByVal Mensagem As String, ByVal Linha As Integer)

    Public ReadOnly Property Status() As Boolean
        Get
            Return m_Status
        End Get
    End Property

    Public ReadOnly Property Message() As String
        Get
            Return m_Message
        End Get
    End Property

    ''' <summary>
    ''' Holds "code - description" after a successful InfoInventario; otherwise it holds the text
    ''' set by the constructor.
    ''' </summary>
    Public ReadOnly Property Inventario() As String
        Get
            Return m_Inventario
        End Get
    End Property

    ''' <summary>
    ''' Opens its own local connection, reads the first InvMaster row and builds Inventario from
    ''' CodInv and DescInv. Returns False when the database cannot be opened or the table is empty.
    ''' Because it overwrites m_Status, a failure here also blocks a later Exportar call, even while
    ''' the central connection is open.
    ''' </summary>
    Public Function InfoInventario() As Boolean

        Dim bOk As Boolean

        Dim ConnLocal As New SqlCeConnection(m_sConnStr)

        Try
            ConnLocal.Open()
            bOk = True
        Catch er As SqlCeException
            bOk = False
            m_Message = er.Message
        End Try
        If bOk Then

            Dim Comm As New SqlCeCommand("SELECT * FROM InvMaster", ConnLocal)

            Try
                Dim r As SqlCeDataReader
                r = Comm.ExecuteReader()
                ' Only the first row is used; an empty table gives False and leaves Message
                ' unchanged.
                If Not r.Read Then
                    bOk = False
                Else
                    m_Inventario = r.GetString(r.GetOrdinal("CodInv")) + " - " + r.GetString(r.GetOrdinal("DescInv"))
                    bOk = True
                End If
                r.Close()
            Catch er As SqlCeException
                bOk = False
                m_Message = er.Message
            End Try

            ConnLocal.Close()
        End If

        m_Status = bOk
        InfoInventario = bOk

    End Function

    ''' <summary>
    ''' With Tudo True, it first deletes this device's earlier server rows for the count and then
    ''' re-sends every local line. With Tudo False, it sends only lines with ExportInv = 0. Returns
    ''' False with Message set when a step fails.
    ''' </summary>
    Public Function Exportar(ByVal Tudo As Boolean) As Boolean
        Dim Status As Boolean = True

        Dim sSql As String
        Dim iRes As Integer
        Dim sTabela As String
        Dim sConnLocal As String

        Dim sCodPDA As String

        sConnLocal = m_sConnStr

        sCodPDA = Me.m_CodPDA

        ' Valida a ligação ao sistema central
        If Me.Status = False Then
            ' Status here is the property, so a failed constructor or InfoInventario stops the
            ' export before any database work.
            Return False
        End If

        ' Obtem ligações
        Dim objconnlocal As New SqlCeConnection(sConnLocal)

        ' Abrir Ligação ao BD Local
        Try
            objconnlocal.Open()
        Catch db As SqlCeException
            Status = False
            Me.m_Message = "BD LOCAL:" + db.Message
        End Try

        ' Valida ligações
        If Status = False Then
            Return False
        End If

        Dim iEmp As Integer = 0
        Dim sEmp As String = ""

        Dim ComandoLocal As SqlCeCommand
        Dim ComandoServidor As SqlClient.SqlCommand

        Dim IdInv As Integer = 0

        Dim sArm As String = ""
        Dim sRef As String

        ' The count id comes from the first InvMaster row of the local database.
        sTabela = "SELECT IdInv FROM InvMaster"

        ComandoLocal = New SqlCeCommand(sTabela, objconnlocal)

        Dim data As SqlCeDataReader = Nothing
        Try
        data = ComandoLocal.ExecuteReader()

        If Not data.Read Then
            Status = False
            Me.m_Message = "Sem inventário associado."
        Else
            ' The id is read as its stored value and converted to Integer.
            IdInv = CInt(data.GetValue(data.GetOrdinal("IdInv")))
        End If

        data.Close()

        If Status = False Then
            objconnlocal.Close()
            Return False
        End If

        ' Fechar inventário
        sTabela = "UPDATE InvMaster " + _
                  "SET Registo = Registo " + _
                  " WHERE IdInv = " + CStr(IdInv) + _
                  " AND ProcessadoInv = 0 "

        ' The UPDATE sets Registo to itself, so no data changes. Its affected-row count is the
        ' test that the count is still open: it is zero when the count is missing or ProcessadoInv
        ' is not 0.
        ComandoServidor = New SqlClient.SqlCommand(sTabela, Conn)

        Dim iNum As Integer

        Try
            iNum = ComandoServidor.ExecuteNonQuery
            If iNum <= 0 Then
                Me.m_Message = "Inventário já fechado ou foi eliminado"
            End If

        Catch dbs As SqlClient.SqlException
            ' -1 makes the next test treat a server error the same way as a closed count.
            iNum = -1
            Me.m_Message = "BD SISTEMA:" + dbs.Message

        End Try

        If iNum <= 0 Then
            Status = False
        Else
            Dim IdArm As Integer
            Dim IdLinha As Integer
            Dim iLinha As Integer

            Dim Local As String
            Dim Ref As String
            Dim IdProduto As Integer
            Dim Qt As Decimal

            ' When the table is missing and cannot be created, Message holds the CREATE error.
            If VerificarExistenciaTabela() = False Then
                Status = False
            Else
                ' Percorrer do Sql Compact para guardar no sql

                With ComandoLocal
                    ' The same self-assignment is used on the local table, so iNum becomes the
                    ' number of lines to export; for example, 40 unsent lines gives OnBegin(40).
                    .CommandText = "UPDATE InvDetail " + _
                                   "SET ExportInv = ExportInv "

                    If Tudo = False Then
                        .CommandText += " WHERE ExportInv = 0 "
                    End If

                    iNum = .ExecuteNonQuery

                    ' The inner join drops lines whose RefInv has no match in Produto, so fewer
                    ' rows than iNum may be read.
                    .CommandText = "SELECT I.*, P.IdProduto  " + _
                                   "FROM InvDetail AS I  " + _
                                   "INNER JOIN Produto AS P ON I.RefInv = P.RefProduto "

                    If Tudo = False Then
                        .CommandText += " WHERE ExportInv = 0 "
                    End If

                    data = .ExecuteReader()
                End With

                If Tudo Then


                    ' Limpar PDAInv
                    Try
                        ' Removes rows this device sent earlier for the same count, so a full
                        ' re-send does not duplicate them. A failure here sets Status to False,
                        ' which stops the loop before any insert.
                        sSql = "DELETE FROM InvPDA   " + _
                               "WHERE IdInv = " + CStr(IdInv) + _
                               " AND CodPDA = @CodPDA"

                        ComandoServidor.CommandText = sSql
                        ComandoServidor.Parameters.Clear()
                        ComandoServidor.Parameters.AddWithValue("@CodPDA", m_CodPDA)
                        ComandoServidor.ExecuteNonQuery()
                    Catch dbs As SqlClient.SqlException
                        Status = False
                        Me.m_Message = "BD SISTEMA: " + dbs.Message
                    End Try
                End If

                RaiseEvent OnBegin(iNum)

                iLinha = 0

                Try
                    ' Ler dados temporarios
                    While data.Read And Status And iNum > 0

                        iLinha += 1

                        ' The detail's IdInv column serves as the line id: it is stored in
                        ' IdLinPDA and selects the row to flag as exported.
                        IdLinha = CInt(data.GetValue(data.GetOrdinal("IdInv")))
                        IdArm = CInt(data.GetValue(data.GetOrdinal("IdArmInv")))
                        IdProduto = CInt(data.GetValue(data.GetOrdinal("IdProduto")))

                        Ref = "" + data.GetString(data.GetOrdinal("RefInv"))
                        Local = "" + data.GetString(data.GetOrdinal("LocalInv"))
                        Qt = CDec(data.GetValue(data.GetOrdinal("QtInv")))


                        RaiseEvent OnExecute(Ref, iLinha)
                        Try

                            ' The central connection is closed and reopened for every line before
                            ' its insert.
                            If Conn.State = ConnectionState.Open Then Conn.Close()
                            Conn.Open()

                            ' Numeric ids are placed in the text, while the device code, reference
                            ' and location are parameters. Registo gets the server's current date
                            ' as yyyy-mm-dd (style 120 cut to 10 characters).
                            sSql = "INSERT INTO InvPDA (" + " IdInv, CodPDA, IdLinPDA, IdProduto, IdArmazem, RefProduto, QtLinPDA, LocalPDA, Registo" + " ) " + _
                               "VALUES ( " + _
                                CStr(IdInv) + ", " + _
                                "@CodPDA" + ", " + _
                                CStr(IdLinha) + ", " + _
                                CStr(IdProduto) + ", " + _
                                CStr(IdArm) + ", " + _
                                "@RefProduto" + ", " + _
                                ConverteNumeroSQL(Qt.ToString) + ", " + _
                                "@LocalPDA" + _
                                ", CONVERT(NVARCHAR(10), getdate(), 120)) "

                            ComandoServidor.Connection = Conn
                            ComandoServidor.CommandText = sSql
                            ComandoServidor.Parameters.Clear()
                            ComandoServidor.Parameters.AddWithValue("@CodPDA", sCodPDA)
                            ComandoServidor.Parameters.AddWithValue("@RefProduto", Ref)
                            ComandoServidor.Parameters.AddWithValue("@LocalPDA", Local)
                            ComandoServidor.ExecuteNonQuery()

                        Catch dbs As SqlClient.SqlException
                            Status = False
                            Me.m_Message = "INSERIR/SISTEMA:" + dbs.Message
                        End Try

                        ' A line is flagged ExportInv = 1 only after its insert succeeds; the
                        ' ExportInv = 0 filter leaves lines that are already flagged unchanged
                        ' during a full re-send.
                        If Status Then
                            'Marcar registo a exportado
                            ComandoLocal.CommandText = "UPDATE InvDetail " + _
                                                       "SET ExportInv = 1 " + _
                                                       " WHERE ExportInv = 0 " + _
                                                       " AND IdInv = " + CStr(IdLinha)

                            Try
                                ComandoLocal.ExecuteNonQuery()
                            Catch db As SqlCeException
                                Status = False
                                Me.m_Message = "UPDATE/LOCAL:" + db.Message
                            End Try
                        End If
                    End While
                Catch dbe As DataException

                    Status = False
                    Me.m_Message = "FALHA A LER ORIGEM:" + dbe.Message

                End Try

                ' OnEnd is raised whenever the loop was reached, even after a failure inside it.
                RaiseEvent OnEnd()

                data.Close()

            End If

        End If

        Catch ex As Exception
            Status = False
            Me.m_Message = ex.Message
            If data IsNot Nothing Then data.Close()
        End Try

        ' Fechar Ligações
        objconnlocal.Close()
        Return Status

    End Function

#End Region

#Region "Propriedades Comandos BD"

#Region "Conta Artigos"

    ''' <summary>
    ''' Checks for InvPDA with a one-row select; any SqlException, not only a missing table, leads
    ''' to an attempt to create it.
    ''' </summary>
    Private Function VerificarExistenciaTabela() As Boolean
        Dim sSql As String
        Dim Comm As SqlClient.SqlCommand

        sSql = "SELECT TOP 1 * " + _
                "FROM InvPDA"

        Comm = New SqlClient.SqlCommand(sSql, Conn)

        Dim r As SqlClient.SqlDataReader
        r = Nothing

        Try
            r = Comm.ExecuteReader()
            r.Close()
            Return True

        Catch sqlex As SqlClient.SqlException
            Return CriarTabelaInvPDA()
        End Try
    End Function

    ''' <summary>
    ''' The column widths limit the inserted values: CodPDA 10, RefProduto 15 and LocalPDA 20
    ''' characters, with QtLinPDA as money. Registo at 10 characters holds the date text written by
    ''' Exportar.
    ''' </summary>
    Private Function CriarTabelaInvPDA() As Boolean
        Dim sSql As String

        Dim Comm As SqlClient.SqlCommand

        sSql = "CREATE TABLE InvPDA ( " + _
                 " IdInv INT " + _
                 ", CodPDA nvarchar(10) " + _
                 ", IdLinPDA INT " + _
                 ", IdProduto INT " + _
                 ", IdArmazem INT " + _
                 ", RefProduto nvarchar(15) " + _
                 ", QtLinPDA Money " + _
                    ", LocalPDA nvarchar(20) " + _
                 ", Registo nvarchar(10) ) "

        Comm = New SqlClient.SqlCommand(sSql, Conn)

        Try
            Comm.ExecuteNonQuery()
            Return True

        Catch sqlex As SqlClient.SqlException
            Me.m_Message = sqlex.Message
            Return False
        End Try
    End Function

#End Region

#End Region

End Class
