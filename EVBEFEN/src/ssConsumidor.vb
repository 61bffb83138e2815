''' <summary>
''' The end customer of an assistance request.
''' </summary>
Public Structure ssConsumidor
    Public Nome As String
    Public Morada As String
    Public Localidade As String
    Public CPostal As String
    Public Telefone As String
    Public Notas As String

    Public Sub Clear()
        Nome = ""
        Morada = ""
        Localidade = ""
        CPostal = ""
        Telefone = ""
        Notas = ""
    End Sub
End Structure
