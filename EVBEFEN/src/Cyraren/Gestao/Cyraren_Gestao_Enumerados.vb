Namespace Cyraren.Gestao

    Public Enum GestaoTipoBackOffice
        GestaoComercial = 0
        Facturacao = 1
        ToqueSeguro = 2
        POSSeguro = 3
    End Enum

    ''' <summary>
    ''' Both this enum and GestaoTipoBackOffice give 0 to GestaoComercial, but their other members
    ''' differ.
    ''' </summary>
    Public Enum GestaoTipoAplicacao
        GestaoComercial = 0
        PostoVendaRemoto = 1
        IntegradorVendasRemotas = 2
        IntegradorBaseDados = 3
        FTPConnect = 4
        FTPMobile = 5
    End Enum

    Public Enum AplicacoesLicencaGestao
        ''' <summary>
        ''' With None at -1, the default 0 of an unset field is BackOffice. ToqueSeguro here is 7,
        ''' but it is 2 in GestaoTipoBackOffice and 14 in Cyraren_AppID, so values cannot be cast
        ''' between these enums.
        ''' </summary>
        None = -1
        BackOffice = 0
        PostoRemoto = 1
        IntegradorVendas = 2
        ImportadorBaseDados = 3
        FTPConnect = 4
        FTPMobile = 5
        Producao = 6
        ToqueSeguro = 7
        POSSeguro = 8
        RecolhaTempos = 9
    End Enum

End Namespace
