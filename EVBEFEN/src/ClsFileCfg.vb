Imports System.IO

''' <summary>
''' Holds a list of installation entries read from GrupoSS.txt, each a display text and a
''' configuration file name. Slot 0 is a fixed default, and real entries live at indices 1 to
''' NumeroLinhas.
''' </summary>
Public Class ClsFileCfg

#Region "Classe com Ficheiro de Configuração"
    Public Structure LinhaCFG
        Public Texto As String
        Public Ficheiro As String
    End Structure
#End Region

#Region "Declarações da Classe"
    Dim m_Linhas() As LinhaCFG
    Dim m_NumeroLinhas As Integer
    Dim m_LinhaSel As Integer
    Dim m_PathInstall As String
#End Region

#Region "Métodos e funções Públicas"
    Public Sub New(ByVal PathInstall As String)
        m_PathInstall = PathInstall
        Inicializar()
    End Sub
    ''' <summary>
    ''' Resets to only the default slot 0, which points at InstSS.txt, with no entries and no
    ''' selection. The constructor and every load call it.
    ''' </summary>
    Public Sub Inicializar()
        Dim Contador As Integer = 0
        ReDim m_Linhas(0)
        m_Linhas(Contador).Texto = "Sem Ficheiro de Grupo"
        m_Linhas(Contador).Ficheiro = "InstSS.txt"
        m_NumeroLinhas = 0
        m_LinhaSel = 0
    End Sub

    Public Property NumeroLinhas() As Integer
        Get
            NumeroLinhas = m_NumeroLinhas
        End Get
        Set(ByVal Value As Integer)
            m_NumeroLinhas = Value
        End Set
    End Property

    Public Property LinhaSel() As Integer
        Get
            LinhaSel = m_LinhaSel
        End Get
        Set(ByVal Value As Integer)
            m_LinhaSel = Value
        End Set
    End Property

    ''' <summary>
    ''' Index 0 and anything beyond NumeroLinhas give "#N/D#", so callers count from 1.
    ''' </summary>
    Public Function Texto(ByVal i As Integer) As String
        Dim mTexto As String
        mTexto = "#N/D#"
        If i > 0 And i <= NumeroLinhas Then
            mTexto = m_Linhas(i).Texto
        End If
        Texto = mTexto
    End Function

    Public Function Ficheiro(ByVal i As Integer) As String
        Dim mFicheiro As String
        mFicheiro = "#N/D#"
        If i > 0 And i <= NumeroLinhas Then
            mFicheiro = m_Linhas(i).Ficheiro
        End If
        Ficheiro = mFicheiro
    End Function

    ''' <summary>
    ''' With no valid selection, such as after a failed load, the default InstSS.txt is returned
    ''' instead of an entry.
    ''' </summary>
    Public Function FicheiroCFG() As String
        Dim mFicheiro As String
        mFicheiro = "InstSS.txt"
        If m_LinhaSel > 0 And m_LinhaSel <= NumeroLinhas Then
            mFicheiro = m_Linhas(m_LinhaSel).Ficheiro
        End If
        FicheiroCFG = mFicheiro
    End Function

    ''' <summary>
    ''' Lines of five characters or fewer are skipped; the others are split at the first semicolon,
    ''' so "Loja A;InstA.txt" gives text "Loja A" and file "InstA.txt". A line with no semicolon
    ''' still counts as an entry but gets a placeholder text and InstSS.txt.
    ''' </summary>
    Public Function CarregaConfiguracoes() As Boolean
        Dim bOK As Boolean
        Dim Ficheiro As FileStream
        Dim Leitor As StreamReader
        Dim LinhaNova As String
        Dim PosSep As Integer
        Dim Ex As Exception

        Try
            Ficheiro = New FileStream(m_PathInstall & "\GrupoSS.txt", FileMode.Open, FileAccess.Read, FileShare.Read)
            Leitor = New StreamReader(Ficheiro)
            Leitor.BaseStream.Seek(0, SeekOrigin.Begin)
            bOK = True
            Inicializar()
            Do While Leitor.Peek() > -1
                LinhaNova = Leitor.ReadLine
                If LinhaNova.Length > 5 Then
                    NumeroLinhas = NumeroLinhas + 1
                    ReDim Preserve m_Linhas(NumeroLinhas)
                    PosSep = LinhaNova.IndexOf(";")
                    With m_Linhas(NumeroLinhas)
                        If PosSep >= 0 Then
                            .Ficheiro = LinhaNova.Substring(PosSep + 1)
                            .Texto = LinhaNova.Substring(0, PosSep)
                        Else
                            .Ficheiro = "InstSS.txt"
                            .Texto = "Linha Incorrecta"
                        End If
                    End With
                End If
            Loop
            Leitor.Close()
            ' The first entry becomes selected after a load that found any.
            If NumeroLinhas > 0 Then
                m_LinhaSel = 1
            End If
        Catch Ex
            ' Any failure, including a missing file, leaves no entries and no selection.
            bOK = False
            m_Linhas(0).Texto = "..."
            m_Linhas(0).Ficheiro = "InstSS.txt"
            NumeroLinhas = 0
            m_LinhaSel = 0
        End Try
        ' True only when at least one entry was read.
        CarregaConfiguracoes = (NumeroLinhas > 0)
    End Function
#End Region

End Class
