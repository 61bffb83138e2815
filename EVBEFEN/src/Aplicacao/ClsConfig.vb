' Picks an inherited setting by a caller's choice: a price caption by position or a number format
' by kind of value, falling back to a default instead of failing.
Namespace Aplicacao
''' <summary>
''' The company settings as frmProduto reads them: the four price captions and the number formats.
''' </summary>
Public Class ClsConfig
    Inherits EVBEFEN.Cyraren.Gestao.clsConfigFact

    Public Enum FormatosValores
        PVP
        Quantidade
        Financeiros
    End Enum

    Public Sub New(ByVal Lic As EVBEFEN.Cyraren.Gestao.clsLicFact, ByVal User As EVBEFEN.Cyraren.Gestao.clsUserFact)
        MyBase.New(Lic, User, New EVBEFEN.Cyraren.GDocumental.ClsGDocTabelas())
    End Sub

    ''' <summary>
    ''' Any index other than 0, 1 or 2, including negatives, returns txtPvp3, so Item(3) and Item(7)
    ''' give the same caption.
    ''' </summary>
    Public Overloads ReadOnly Property Item(ByVal Index As Integer) As String
        Get
            Select Case Index
                Case 0 : Return TxtPVP
                Case 1 : Return txtPvp1
                Case 2 : Return txtPvp2
                Case Else : Return txtPvp3
            End Select
        End Get
    End Property

    ''' <summary>
    ''' PVP and any value outside the enum both fall to PvpFormato.
    ''' </summary>
    Public Function Formato(ByVal Tipo As FormatosValores) As String
        Select Case Tipo
            Case FormatosValores.Quantidade : Return QuantidadeFormato
            Case FormatosValores.Financeiros : Return PrFinFormato
            Case Else : Return PvpFormato
        End Select
    End Function
End Class
End Namespace
