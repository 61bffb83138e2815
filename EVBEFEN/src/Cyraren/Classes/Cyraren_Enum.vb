Namespace Cyraren.Classes

    ''' <summary>
    ''' Provisoria is 0, so an unassigned field of this type reads as Provisoria.
    ''' </summary>
    Public Enum CyrarenTipoLicenca
        Provisoria = 0
        Definitiva = 1
        Subscricao = 2
    End Enum

    Public Enum CyrarenMoedas
        Escudos = 0
        Euros = 1
        Outra = 2
    End Enum

    ''' <summary>
    ''' Numbering starts at 1, so the default value 0 of an unset field matches no named engine.
    ''' </summary>
    Public Enum CyrarenEngineSQL
        Access = 1
        SQLServer = 2
        SQLMSDE = 3
        SQLCe = 4
    End Enum

    Public Enum Cyraren_AppID
        None = 0
        Contabilidade = 1
        GestaoComercial = 2
        Tesouraria = 3
        Salarios = 4
        Condominios = 5
        Assistencia = 6
        ClienteEnc = 7
        VendedorEnc = 8
        ProducaoMono = 9
        ''' <summary>
        ''' ProducaoMono and TemposMono share the value 9, so converting 9 to text may give either
        ''' name.
        ''' </summary>
        TemposMono = 9
        Evdalia = 10
        GestorSQL = 11
        Imobilizado = 12
        Documental = 13
        ToqueSeguro = 14
        POSSeguro = 15
        Cfg = 16
        ''' <summary>
        ''' The hex literals &amp;H18 and &amp;H19 are 24 and 25, which leads into CNA = 26. Values
        ''' 17 to 23 and 27 to 29 have no name.
        ''' </summary>
        GestaoProducao = &H18
        RecolhaTempos = &H19
        CNA = 26

        PDA = 30
    End Enum

End Namespace
