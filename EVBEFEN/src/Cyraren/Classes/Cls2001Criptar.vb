Namespace Cyraren.Classes
''' <summary>
''' The cipher under the names its callers use (DoEncrypta, DoDescrypta, Valido); the work is
''' clsCriptar7's.
''' </summary>
Public Class Cls2001Criptar
    Inherits clsCriptar7

    Public Function DoEncrypta(ByVal Texto As String, ByVal Chave As String) As Boolean
        Return DoEncryptar(Texto, Chave)
    End Function

    Public Function DoDescrypta(ByVal Texto As String, ByVal Chave As String) As Boolean
        Return DoDescryptar(Texto, Chave)
    End Function

    Public ReadOnly Property Valido() As Boolean
        Get
            Return OperacaoOK
        End Get
    End Property
End Class

''' <summary>
''' The older name of the same cipher, tried by DescodificarSenha when Cls2001Criptar fails.
''' </summary>
Public Class cls0000Criptar
    Inherits Cls2001Criptar
End Class
End Namespace
