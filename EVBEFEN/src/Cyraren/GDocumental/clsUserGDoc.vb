Imports System.Data.SqlClient
Imports EVBEFEN.Cyraren.Rotinas

Namespace Cyraren.GDocumental
'***
'*** Utilizador GestorGDoc..
'***
Public Class clsUserGDoc
    'Guardar os valores actuais..
    Dim mOldVarSupervisor As Boolean
    ''' <summary>
    ''' Snapshot fields. GuardaValores fills them and ReporValores copies them back. Before the
    ''' first GuardaValores they hold the type defaults (Nothing, False, 0), and ReporValores would
    ''' restore those.
    ''' </summary>
    Dim mOldVarCodigo As String 'local copy
    Dim mOldVarNome As String 'local copy
    Dim mOldVarReflete As Boolean
    Dim mOldVarIVA As Boolean
    Dim mOldVarAnular As Boolean
    Dim mOldVarReclassifica As Boolean
    Dim mOldVarLeftMargin As Single
    Dim mOldVarRightMargin As Single
    Dim mOldVarTopMargin As Single
    Dim mOldVarBottomMargin As Single

    Dim mOldVarPropriedades As String
    Dim mOldvarOnLine As Boolean
    Dim mOldvarLogOn As Boolean

    ''' <summary>
    ''' Current values. Iniciar resets them, Permissao sets the permission flags from a code, and
    ''' SaveConfigUsr writes the four margins to the server.
    ''' </summary>
    Dim mvarSupervisor As Boolean 'local copy
    Dim mvarCodigo As String 'local copy
    Dim mvarNome As String 'local copy
    Dim mvarReflete As Boolean 'local copy
    '***
    '*** Newr 1.1 Add Iva..
    '***
    Dim mvarIVA As Boolean 'local copy
    Dim mvarAnular As Boolean 'local copy

    Dim mvarReclassifica As Boolean
    Dim mvarLeftMargin As Single
    Dim mvarRightMargin As Single
    Dim mvarTopMargin As Single
    Dim mvarBottomMargin As Single
    Dim mvarPropriedades As String
    Dim mvarOnLine As Boolean
    Dim mvarLogOn As Boolean

    ''' <summary>
    ''' Set only by SaveConfigUsr when it fails. It is never cleared, so after a later successful
    ''' save it still holds the old error text.
    ''' </summary>
    Dim mvarMensagem As String

    Public ReadOnly Property Mensagem() As String
        Get
            Mensagem = mvarMensagem
        End Get
    End Property
    '***
    '*** IsConected Utilizador está ligado a esta BD. ?
    '***
    Public ReadOnly Property LogOn() As Boolean
        Get
            ' Has no setter. Permissao sets it True, Iniciar and LogOff set it False, and
            ' ReporValores restores the saved value.
            LogOn = mvarLogOn
        End Get
    End Property
    Public Property OnLine() As Boolean
        Get
            OnLine = mvarOnLine
        End Get
        Set(ByVal Value As Boolean)
            mvarOnLine = Value
        End Set
    End Property
    ''' <summary>
    ''' A string of digit flags read by PropGDoc, where position n (counting from 1) is permission
    ''' n. Iniciar fills it with 1000 "0" characters.
    ''' </summary>
    Public Property Propriedades() As String
        Get
            Propriedades = mvarPropriedades
        End Get
        Set(ByVal Value As String)
            mvarPropriedades = Value
        End Set
    End Property
    ''' <summary>
    ''' The four margins default to 560 in Iniciar. SaveConfigUsr sends them to the MarginLeft,
    ''' MarginRight, MarginTop and MarginBottom columns.
    ''' </summary>
    Public Property BottomMargin() As Single
        Get
            BottomMargin = mvarBottomMargin
        End Get
        Set(ByVal Value As Single)
            mvarBottomMargin = Value
        End Set
    End Property
    Public Property TopMargin() As Single
        Get
            TopMargin = mvarTopMargin
        End Get
        Set(ByVal Value As Single)
            mvarTopMargin = Value
        End Set
    End Property
    Public Property RightMargin() As Single
        Get
            RightMargin = mvarRightMargin
        End Get
        Set(ByVal Value As Single)
            mvarRightMargin = Value
        End Set
    End Property
    Public Property LeftMargin() As Single
        Get
            LeftMargin = mvarLeftMargin
        End Get
        Set(ByVal Value As Single)
            mvarLeftMargin = Value
        End Set
    End Property

    Public Property Reflete() As Boolean
        Get
            Reflete = mvarReflete
        End Get
        Set(ByVal Value As Boolean)

            mvarReflete = Value
        End Set
    End Property

    Public Property AnularDoc() As Boolean
        Get
            AnularDoc = mvarAnular
        End Get
        Set(ByVal Value As Boolean)

            mvarAnular = Value
        End Set
    End Property
    '***
    '*** Newr 1.1 Add Iva..
    '***
    Public Property Iva() As Boolean
        Get
            Iva = mvarIVA
        End Get
        Set(ByVal Value As Boolean)

            mvarIVA = Value
        End Set
    End Property

    Public Property RECLASSIFICA() As Boolean
        Get
            RECLASSIFICA = mvarReclassifica
        End Get
        Set(ByVal Value As Boolean)

            mvarReclassifica = Value
        End Set
    End Property

    Public Property nome() As String
        Get
            nome = mvarNome
        End Get

        Set(ByVal Value As String)

            mvarNome = Value
        End Set

    End Property

    Public Property CODIGO() As String
        Get
            CODIGO = mvarCodigo
        End Get

        Set(ByVal Value As String)

            mvarCodigo = Value
        End Set

    End Property

    Public Property Supervisor() As Boolean
        Get
            Supervisor = mvarSupervisor
        End Get
        Set(ByVal Value As Boolean)

            mvarSupervisor = Value
        End Set

    End Property
    '***
    '*** NewrLight
    '***
    Public ReadOnly Property GestorGDoc() As Boolean
        Get
            ' Returns the same flag as Iva, which Permissao sets from the tens digit of the code.
            GestorGDoc = Iva
        End Get
    End Property
    ''' <summary>
    ''' Decodes a code of up to three digits: hundreds digit = Supervisor, tens digit = Iva and
    ''' Reflete, units digit = AnularDoc and RECLASSIFICA. Each flag is set only when its digit is
    ''' exactly 1. Example "111": 111\100 = 1, 11\10 = 1 and 11 Mod 10 = 1, so all flags are set.
    ''' Example "210": 2 is not 1, so Supervisor stays False; the tens digit sets Iva. The result is
    ''' always True when the call returns.
    ''' </summary>
    Public Function Permissao(ByVal sCod As String) As Boolean
        Dim i As Integer
        ' All five permission flags are cleared first, so a flag is True only when its digit is 1.
        Iva = False : Reflete = False
        AnularDoc = False : Supervisor = False : RECLASSIFICA = False
        ' "" & turns Nothing into "". CInt throws on an empty or non-numeric string, which happens
        ' after the flags above are already cleared and before LogOn is set.
        i = CInt("" & sCod)
        '***
        '*** A unidade é supervisor..
        '***
        If i \ 100 = 1 Then Supervisor = True
        '***
        '*** Newr 1.1 Permissões Iva e Anular..
        '***
        If (i Mod 100) \ 10 = 1 Then
            Iva = True
            '***
            '*** Reflete => Softwise (-1) Microsoft (-1)
            '*** Iva => Microsoft DE/FE (-1)
            '***
            Reflete = True
        End If
        ' Mod is applied from left to right, so this is the units digit: 111 Mod 100 = 11, 11 Mod
        ' 10 = 1.
        If i Mod 100 Mod 10 = 1 Then
            AnularDoc = True
            RECLASSIFICA = True
        End If
        '***
        '*** LogOn e OK..
        '***
        mvarLogOn = True
        Permissao = True
    End Function
    ''' <summary>
    ''' Copies the current values into the snapshot fields so that ReporValores can bring them back
    ''' later. Mensagem is not included.
    ''' </summary>
    Public Sub GuardaValores()
        With Me
            mOldVarCodigo = .CODIGO
            mOldVarNome = .nome
            mOldVarIVA = .Iva
            mOldVarAnular = .AnularDoc
            mOldVarReclassifica = .RECLASSIFICA
            mOldVarReflete = .Reflete
            mOldVarSupervisor = .Supervisor

            mOldVarBottomMargin = .BottomMargin
            mOldVarLeftMargin = .LeftMargin
            mOldVarRightMargin = .RightMargin
            mOldVarTopMargin = .TopMargin

            ' Reads the fields directly. LogOn has no setter, so ReporValores has to write its
            ' field directly as well.
            mOldVarPropriedades = mvarPropriedades
            mOldvarOnLine = mvarOnLine
            mOldvarLogOn = mvarLogOn

        End With
    End Sub
    ''' <summary>
    ''' Restores the last snapshot taken by GuardaValores. It goes through the property setters,
    ''' which only store the value, so the result is the same as writing the fields.
    ''' </summary>
    Public Sub ReporValores()
        With Me
            .CODIGO = mOldVarCodigo
            .nome = mOldVarNome
            .Iva = mOldVarIVA
            .AnularDoc = mOldVarAnular
            .Reflete = mOldVarReflete
            .RECLASSIFICA = mOldVarReclassifica
            .Supervisor = mOldVarSupervisor

            .LeftMargin = mOldVarLeftMargin
            .RightMargin = mOldVarRightMargin
            .TopMargin = mOldVarTopMargin
            .BottomMargin = mOldVarBottomMargin

            .Propriedades = mOldVarPropriedades
            .OnLine = mOldvarOnLine
            mvarLogOn = mOldvarLogOn
        End With
    End Sub

    ''' <summary>
    ''' Called only from New, so every new instance starts with the defaults from Iniciar.
    ''' </summary>
    Private Sub Class_Initialize_Renamed()
        '**
        '** Por defeito OPERADOR..
        '**

        Call Iniciar()

    End Sub
    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub
    ''' <summary>
    ''' Resets the user to an unknown operator: no code or name, no permission flags, 560 for every
    ''' margin, all property flags "0", not online, not logged on. It does not touch the snapshot or
    ''' Mensagem. It always returns True.
    ''' </summary>
    Public Function Iniciar() As Boolean
        mvarCodigo = ""
        mvarNome = ""
        mvarIVA = False
        mvarAnular = False
        mvarReclassifica = False
        mvarReflete = False
        mvarSupervisor = False
        mvarLeftMargin = 560
        mvarRightMargin = 560
        mvarTopMargin = 560
        mvarBottomMargin = 560

        ' With 1000 zeros, PropGDoc denies every position up to 1000 until Propriedades is
        ' replaced, unless the user is Supervisor.
        mvarPropriedades = New String("0"c, 1000) '*** Sempre o max.
        mvarOnLine = False
        mvarLogOn = False 'sempre

        Iniciar = True
    End Function
    ''' <summary>
    ''' Writes the four margins to the row whose CodUsr matches CODIGO in the table named by
    ''' CfgTab.User, using the connection string and timeout of objConn. It returns True only when
    ''' the row was updated. On failure it returns False and puts the reason in Mensagem.
    ''' </summary>
    Public Function SaveConfigUsr(ByVal objConn As EVBEFEN.Cyraren.Classes.ClsCfgPosto, ByVal CfgTab As ClsGDocTabelas) As Boolean
        Dim Sql As String
        Dim Nregs As Integer
        Dim scn As SqlConnection
        Dim oCmd As SqlCommand
        Dim Ex As SqlException

        ' The margins are placed into the SQL text through ConverteNumeroSQL, and only the user
        ' code is passed as a parameter.
        Sql = "UPDATE " & CfgTab.User & " SET " _
            & "MarginLeft = " & ConverteNumeroSQL(LeftMargin) & " , " _
            & "MarginRight = " & ConverteNumeroSQL(RightMargin) & " , " _
            & "MarginTop = " & ConverteNumeroSQL(TopMargin) & " , " _
            & "MarginBottom = " & ConverteNumeroSQL(BottomMargin) _
            & " WHERE CodUsr = @CodUsr"

        SaveConfigUsr = False
        scn = New SqlConnection(objConn.ConnectStr)
        Try
            scn.Open()
            ' Set True as soon as Open succeeds, so in the Catch block it shows whether the
            ' connection is open and needs to be closed.
            SaveConfigUsr = True
            oCmd = scn.CreateCommand
            With oCmd
                .CommandText = Sql
                .CommandTimeout = objConn.TempoConn
                .Connection = scn
                ' "" & CODIGO sends an empty string instead of Nothing when no code is set.
                .Parameters.Add("@CodUsr", SqlDbType.NVarChar).Value = "" & CODIGO
                Nregs = .ExecuteNonQuery
            End With
            '***
            '*** Verificar se existe ..
            '***
            If Nregs = 0 Then
                mvarMensagem = "Utilizador não encontrado na gravação de dados."
                SaveConfigUsr = False
            End If
            scn.Close()
        Catch Ex
            ' Only SqlException is caught here. Any other exception leaves the method without
            ' reaching this block.
            If SaveConfigUsr Then scn.Close()
            mvarMensagem = "Erro ao actualizar utilizador:" & Ex.Message
            SaveConfigUsr = False
        End Try
    End Function
    '***
    '*** Permissao de Operação no GDoc..
    '***
    '*** ZTestes..
    '***
    Enum gdoc_ZPermissoesUser As Integer
        'Menu GDCFG => CFG Permissões
        gdocU_CFG_Menu = 1 'Ajuda no Grupo Visualisar o Menu GDCFG => CFG
        gdocU_CFG_Modelos = 2 'Visualizar Menu Modelos.
        gdocU_CFG_Listagens = 3
        gdocU_CFG_Licenca = 4
        gdocU_CFG_Utilizadores = 5
        ''' <summary>
        ''' Values 19 to 22 are numbered after the TAB block even though they are declared here.
        ''' Each value is a separate position in Propriedades, from 1 to 37.
        ''' </summary>
        gdocU_CFG_Grupos = 19
        gdocU_CFG_Atalhos = 20
        gdocU_CFG_ListaEmail = 21
        gdocU_CFG_Posto = 22
        '*** Menu TAB
        gdocU_TAB_Menu = 6 'Ajuda
        gdocU_TAB_PASTAS = 7
        gdocU_TAB_PASTAS_Novo = 8
        gdocU_TAB_PASTAS_Alterar = 9
        gdocU_TAB_PASTAS_Eliminar = 10
        gdocU_TAB_SP = 11
        gdocU_TAB_SP_Novo = 12
        gdocU_TAB_SP_Alterar = 13
        gdocU_TAB_SP_Eliminar = 14
        gdocU_TAB_CLASS = 15
        gdocU_TAB_CLASS_Novo = 16
        gdocU_TAB_CLASS_Alterar = 17
        gdocU_TAB_CLASS_Eliminar = 18
        gdocU_ARQUIVO_Menu = 23
        'START
        '*** Entidades/Processo/Documentos..
        '***
        gdocU_ENTIDADE = 24
        gdocU_ENTIDADE_Novo = 25
        gdocU_ENTIDADE_Alterar = 26
        gdocU_ENTIDADE_Eliminar = 27
        '***
        gdocU_PROCESSO = 28
        gdocU_PROCESSO_Novo = 29
        gdocU_PROCESSO_Alterar = 30
        gdocU_PROCESSO_Eliminar = 31
        gdocU_PROCESSO_Fechar = 32
        '***
        gdocU_DOCUMENTO = 33
        gdocU_DOCUMENTO_Novo = 34
        gdocU_DOCUMENTO_Alterar = 35
        gdocU_DOCUMENTO_Eliminar = 36
        ''' <summary>
        ''' gdocU_LastUse has the same value, 37, as this member: the highest position in use.
        ''' </summary>
        gdocU_DOCUMENTO_Fechar = 37
        'STOP

        gdocU_LastUse = 37


    End Enum
    '***
    '*** Verificar se é um utilizador com controlo..
    '***
    Public Function PropGDoc(ByVal n As gdoc_ZPermissoesUser) As Boolean
        ' Supervisor grants every permission. Otherwise the character at position n of
        ' Propriedades decides. Example: Propriedades "0100…" with n = 2 gives "1", so the result
        ' is True. A position past the end of the string, or a non-digit character (Val gives 0),
        ' gives False. n must be at least 1, because Mid rejects a start of 0.
        Dim bPermi As Boolean
        ' This initial True is always replaced by the value set at the end.
        PropGDoc = True
        '***
        '*** Supervisor => Acesso a tudo ..
        '***
        If Me.Supervisor Then bPermi = True
        If Not bPermi Then
            '***
            '*** User conhecido..
            '***
            If n > Len(mvarPropriedades) Then
                bPermi = False
            Else
                If Val(Mid(mvarPropriedades, n, 1)) = 1 Then
                    bPermi = True
                Else
                    bPermi = False
                End If
            End If
        End If

        PropGDoc = bPermi
    End Function
    ''' <summary>
    ''' Returns the user to the defaults of Iniciar and clears LogOn. The snapshot is kept, so
    ''' ReporValores can still restore the earlier session.
    ''' </summary>
    Public Function LogOff() As Boolean
        '*** Repor valores em memoria..
        LogOff = Iniciar()
    End Function
End Class
End Namespace
