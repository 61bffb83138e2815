Module Principal
    Sub Main()
        Application.Run(New frmMain)  'MODULO GESTAO COMERCIAL
    End Sub
End Module
