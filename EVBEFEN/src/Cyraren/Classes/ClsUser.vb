' Holds the logged-in user's code, name, three level flags, four print margins and a permission
' string, all as plain stored values. New calls Init_Base to set the defaults, and the default
' Item property reads one permission from the string by its position.
Option Strict On
Namespace Cyraren.Classes
''' <summary>
''' Base of the logged-in user: code, name, the three level flags, the print margins and the
''' permission string, whose character at position n grants permission n when it is "1".
''' </summary>
Public Class ClsUser
    Private mvarCodigo As String
    Private mvarNome As String
    Private mvarSupervisor As Boolean
    Private mvarSegunda As Boolean
    Private mvarTerceira As Boolean
    Private mvarLeftMargin As Integer
    Private mvarRightMargin As Integer
    Private mvarTopMargin As Integer
    Private mvarBottomMargin As Integer
    ''' <summary>
    ''' Init_Base fills this with 1000 "0" characters, so every position up to 1000 reads as denied
    ''' until Propriedades is replaced.
    ''' </summary>
    Private mvarPropriedades As String

    Public Sub New()
        Init_Base()
    End Sub

    ''' <summary>
    ''' Protected, so a derived class can call it again to bring an instance back to the defaults
    ''' that New sets.
    ''' </summary>
    Protected Sub Init_Base()
        mvarCodigo = ""
        mvarNome = ""
        mvarSupervisor = False
        mvarSegunda = False
        mvarTerceira = False
        ' Each of the four margins starts at 560.
        mvarLeftMargin = 560
        mvarRightMargin = 560
        mvarTopMargin = 560
        mvarBottomMargin = 560
        mvarPropriedades = New String("0"c, 1000)
    End Sub

    Public Property Codigo() As String
        Get
            Return mvarCodigo
        End Get
        Set(ByVal Value As String)
            mvarCodigo = Value
        End Set
    End Property
    Public Property Nome() As String
        Get
            Return mvarNome
        End Get
        Set(ByVal Value As String)
            mvarNome = Value
        End Set
    End Property
    Public Property Supervisor() As Boolean
        Get
            Return mvarSupervisor
        End Get
        Set(ByVal Value As Boolean)
            mvarSupervisor = Value
        End Set
    End Property
    Public Property Segunda() As Boolean
        Get
            Return mvarSegunda
        End Get
        Set(ByVal Value As Boolean)
            mvarSegunda = Value
        End Set
    End Property
    Public Property Terceira() As Boolean
        Get
            Return mvarTerceira
        End Get
        Set(ByVal Value As Boolean)
            mvarTerceira = Value
        End Set
    End Property
    Public Property LeftMargin() As Integer
        Get
            Return mvarLeftMargin
        End Get
        Set(ByVal Value As Integer)
            mvarLeftMargin = Value
        End Set
    End Property
    Public Property RightMargin() As Integer
        Get
            Return mvarRightMargin
        End Get
        Set(ByVal Value As Integer)
            mvarRightMargin = Value
        End Set
    End Property
    Public Property TopMargin() As Integer
        Get
            Return mvarTopMargin
        End Get
        Set(ByVal Value As Integer)
            mvarTopMargin = Value
        End Set
    End Property
    Public Property BottomMargin() As Integer
        Get
            Return mvarBottomMargin
        End Get
        Set(ByVal Value As Integer)
            mvarBottomMargin = Value
        End Set
    End Property
    Public Property Propriedades() As String
        Get
            Return mvarPropriedades
        End Get
        Set(ByVal Value As String)
            ' Any string is accepted here; a shorter one makes every position past its end read as
            ' False through Item.
            mvarPropriedades = Value
        End Set
    End Property

    Default Public ReadOnly Property Item(ByVal Index As Integer) As Boolean
        Get
            ' AndAlso stops Mid from running past the end of the string. Example "0100": Index 2
            ' gives "1", so the result is True; Index 5 exceeds the length of 4, so the result is
            ' False. A non-digit character gives Val 0, so the result is False; an Index below 1
            ' makes Mid throw.
            Return Index <= Len(mvarPropriedades) AndAlso Val(Mid(mvarPropriedades, Index, 1)) = 1
        End Get
    End Property
End Class
End Namespace
