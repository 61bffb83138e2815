Imports EVBEFEN.Cyraren.Rotinas

''' <summary>
''' Records what a terminal loads onto an order in per-terminal tables whose names end in the PDA
''' id: serial numbers go to EncNS and the loaded quantity (QtCarga) to EncPDA. Each public method
''' runs its statements in its own transaction on the given connection and commits only when it
''' returns True.
''' </summary>
Public Class ClsCarga
    Dim m_oConn As SqlClient.SqlConnection
    ''' <summary>
    ''' Suffix that NomeTabela appends to every table name.
    ''' </summary>
    Dim m_PdaID As String
    ''' <summary>
    ''' Overwritten from the arguments at the start of each call and used to build the SQL text.
    ''' </summary>
    Dim m_produtoID, m_LinhaID As Integer

    ''' <summary>
    ''' Last error text. InserirNS and RemoverNS do not clear it on success; Carregar does.
    ''' </summary>
    Dim m_Mensagem As String

    '6.0.0.17777

    Public Sub New(ByVal oConn As SqlClient.SqlConnection, ByVal PDA As String)
        m_oConn = oConn
        m_PdaID = PDA
    End Sub
    Public ReadOnly Property Mensagem() As String
        Get
            Return m_Mensagem
        End Get
    End Property
    ''' <summary>
    ''' Bracket-quotes the prefix plus the PDA id and doubles any "]" so the whole value stays one
    ''' identifier. For example, "EncNS" with id "07" gives [EncNS07], and id "A]B" gives
    ''' [EncNSA]]B].
    ''' </summary>
    Private Function NomeTabela(ByVal Prefixo As String) As String
        Return "[" & (Prefixo & m_PdaID).Replace("]", "]]") & "]"
    End Function
    ''' <summary>
    ''' Adds a serial number to a line and raises that line's QtCarga by one; either both changes
    ''' happen or neither does.
    ''' </summary>
    Public Function InserirNS(ByVal ProdId As Integer, ByVal LinID As Integer, ByVal NS As String) As Boolean
        Dim comm As SqlClient.SqlCommand
        Dim strSQL As String = ""
        Dim RegAlt As Long
        Dim bRes As Boolean = False

        Dim m_Trans As SqlClient.SqlTransaction = Nothing

        comm = Nothing

        m_produtoID = ProdId
        m_LinhaID = LinID

        Try
            m_Trans = m_oConn.BeginTransaction
            comm = m_oConn.CreateCommand
            ' The @NS parameter stays on this command and is reused by every later statement run
            ' through it.
            comm.Parameters.Add(New SqlClient.SqlParameter("@NS", NS))

            ' An update that changes nothing, used as an existence check. It counts rows for this
            ' product with this serial on any line, so a serial already loaded on another line of
            ' the same product is refused too.
            strSQL = "UPDATE " & NomeTabela("EncNS") & _
                " SET NS = NS " & _
                " WHERE Idproduto =  " & m_produtoID.ToString & _
                    " AND NS = @NS"

            With comm
                .Transaction = m_Trans
                .CommandType = CommandType.Text
                .CommandTimeout = 240
                .CommandText = strSQL
                RegAlt = .ExecuteNonQuery
            End With
            ' When no row matched, the serial is inserted for LinID and QtCarga rises by one, for
            ' example from 3 to 4, within the same transaction.
            If RegAlt = 0 Then

                strSQL = "INSERT INTO " & NomeTabela("EncNS") & " ( IdLinhaDoc, IdProduto, NS ) " & _
                         " VALUES( " & m_LinhaID.ToString & ", " & m_produtoID.ToString & ", @NS ) "

                With comm
                    .Transaction = m_Trans
                    .CommandType = CommandType.Text
                    .CommandTimeout = 240
                    .CommandText = strSQL

                    .ExecuteNonQuery()
                End With


                strSQL = "UPDATE " & NomeTabela("EncPDA") & _
                    " SET QtCarga = QtCarga + 1 " & _
                    " WHERE IdLinhaDoc = " & m_LinhaID.ToString & _
                        " AND Idproduto = " & m_produtoID.ToString

                With comm
                    .Transaction = m_Trans
                    .CommandType = CommandType.Text
                    .CommandTimeout = 240
                    .CommandText = strSQL

                    .ExecuteNonQuery()
                End With
                bRes = True
            Else
                bRes = False
                m_Mensagem = "Nº de Série já está na carga."
            End If

        Catch SQLEx As System.Data.DataException
            m_Mensagem = "ERRO NA DATA:" & SQLEx.Message
        Catch SQLEx As SqlClient.SqlException
            m_Mensagem = "ERRO NO SQL:" & SQLEx.Message
        Catch Ex As Exception
            m_Mensagem = "ERRO GERAL:" & Ex.Message
        End Try
        ' Any exception leaves bRes False, so the work is rolled back. If BeginTransaction itself
        ' failed, m_Trans is Nothing and there is nothing to commit or roll back.
        If Not (m_Trans Is Nothing) Then
            If bRes Then
                m_Trans.Commit()
            Else
                m_Trans.Rollback()
            End If
        End If
        Return (bRes)

    End Function

    ''' <summary>
    ''' Reverse of InserirNS: deletes the serial and lowers QtCarga by one in a single transaction.
    ''' It fails with a message when the line has no such serial.
    ''' </summary>
    Public Function RemoverNS(ByVal ProdId As Integer, ByVal LinID As Integer, ByVal NS As String) As Boolean
        Dim comm As SqlClient.SqlCommand
        Dim strSQL As String = ""
        Dim RegAlt As Long
        Dim bRes As Boolean = False

        Dim m_Trans As SqlClient.SqlTransaction = Nothing

        comm = Nothing

        m_produtoID = ProdId
        m_LinhaID = LinID

        Try
            m_Trans = m_oConn.BeginTransaction
            comm = m_oConn.CreateCommand
            comm.Parameters.Add(New SqlClient.SqlParameter("@NS", NS))

            strSQL = "UPDATE " & NomeTabela("EncNS") & _
                " SET NS = NS " & _
                " WHERE Idproduto =  " & m_produtoID.ToString & _
                    " AND IdLinhaDoc = " & m_LinhaID.ToString & _
                    " AND NS = @NS"

            With comm
                .Transaction = m_Trans
                .CommandType = CommandType.Text
                .CommandTimeout = 240
                .CommandText = strSQL
                RegAlt = .ExecuteNonQuery
            End With
            If RegAlt <> 0 Then

                strSQL = "DELETE FROM " & NomeTabela("EncNS") & _
                         " WHERE IdLinhaDoc = " & m_LinhaID.ToString & _
                         " AND Idproduto = " & m_produtoID.ToString & _
                         " AND NS = @NS"

                With comm
                    .Transaction = m_Trans
                    .CommandType = CommandType.Text
                    .CommandTimeout = 240
                    .CommandText = strSQL

                    .ExecuteNonQuery()
                End With


                strSQL = "UPDATE " & NomeTabela("EncPDA") & _
                    " SET QtCarga = QtCarga - 1 " & _
                    " WHERE IdLinhaDoc = " & m_LinhaID.ToString & _
                        " AND Idproduto = " & m_produtoID.ToString

                With comm
                    .Transaction = m_Trans
                    .CommandType = CommandType.Text
                    .CommandTimeout = 240
                    .CommandText = strSQL

                    .ExecuteNonQuery()
                End With
                bRes = True
            Else
                bRes = False
                m_Mensagem = "Nº de Série indicado não está em carga."
            End If

        Catch SQLEx As System.Data.DataException
            m_Mensagem = "ERRO NA DATA:" & SQLEx.Message
        Catch SQLEx As SqlClient.SqlException
            m_Mensagem = "ERRO NO SQL:" & SQLEx.Message
        Catch Ex As Exception
            m_Mensagem = "ERRO GERAL:" & Ex.Message
        End Try
        If Not (m_Trans Is Nothing) Then
            If bRes Then
                m_Trans.Commit()
            Else
                m_Trans.Rollback()
            End If
        End If
        RemoverNS = bRes

    End Function

    ''' <summary>
    ''' Sets QtCarga to Qt rather than adding to it, and only when the line's QtEnc is at least Qt.
    ''' For example, with QtEnc 5, Qt 5 updates one row and commits, while Qt 6 updates none and
    ''' rolls back with "Quantidade a carregar é inválida".
    ''' </summary>
    Public Function Carregar(ByVal ProdId As Integer, ByVal LinID As Integer, ByVal Qt As Decimal) As Boolean
        Dim comm As SqlClient.SqlCommand
        Dim strSQL As String = ""
        Dim RegAlt As Long
        Dim bRes As Boolean = False

        Dim m_Trans As SqlClient.SqlTransaction = Nothing

        comm = Nothing

        m_produtoID = ProdId
        m_LinhaID = LinID

        Try
            m_Trans = m_oConn.BeginTransaction
            comm = m_oConn.CreateCommand

            strSQL = "UPDATE " & NomeTabela("EncPDA") & _
                " SET QtCarga = " & ConverteNumeroSQL(Qt.ToString) & _
                " WHERE IdLinhaDoc = " & m_LinhaID.ToString & _
                        " AND Idproduto = " & m_produtoID.ToString & _
                        " AND QtEnc >= " & ConverteNumeroSQL(Qt.ToString)

            With comm
                .Transaction = m_Trans
                .CommandType = CommandType.Text
                .CommandTimeout = 240
                .CommandText = strSQL
                RegAlt = .ExecuteNonQuery
            End With
            ' Exactly one row must change, so a missing line fails here in the same way as an
            ' excessive quantity.
            If RegAlt <> 1 Then
                bRes = False
                m_Mensagem = "Quantidade a carregar é inválida."
            Else
                bRes = True
                m_Mensagem = ""
            End If

        Catch SQLEx As System.Data.DataException
            m_Mensagem = "ERRO NA DATA:" & SQLEx.Message
        Catch SQLEx As SqlClient.SqlException
            m_Mensagem = "ERRO NO SQL:" & SQLEx.Message
        Catch Ex As Exception
            m_Mensagem = "ERRO GERAL:" & Ex.Message
        End Try
        If Not (m_Trans Is Nothing) Then
            If bRes Then
                m_Trans.Commit()
            Else
                m_Trans.Rollback()
            End If
        End If
        Carregar = bRes

    End Function

End Class
