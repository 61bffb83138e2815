Imports System.Data.SqlClient
Namespace Aplicacao
''' <summary>
''' The logged-in user of the terminal: clsUserFact, checked against the Users table of the
''' licence object's central database.
''' </summary>
Public Class ClsGereUsers
    Inherits EVBEFEN.Cyraren.Gestao.clsUserFact

    Private m_Lic As clsComandoInv

    Public Sub New(ByVal Lic As clsComandoInv)
        MyBase.New(Lic)
        m_Lic = Lic
    End Sub

    Public Function ValidarUser(ByVal Codigo As String, ByVal Senha As String) As Boolean
        Dim cn As New SqlConnection(m_Lic.ConnectionString)
        Try
            cn.Open()
            Return Connect(Codigo, Senha, cn, Nothing)
        Catch ex As SqlException
            Return False
        Finally
            cn.Close()
        End Try
    End Function

    Public ReadOnly Property Message() As String
        Get
            Return GetMensagemErro()
        End Get
    End Property
End Class
End Namespace
