' Lists user operation codes, with Nenhum set to -1 so Saida starts at zero.
Namespace Aplicacao


    Public Enum OperacoesUser
        Nenhum = -1
        Saida = 0
        Utilizador = 1
        Menu = 2

    End Enum

End Namespace
