Namespace Aplicacao
''' <summary>
''' Lists the setting groups a user can choose from, read from GrupoSS.txt in the install folder,
''' each line giving a label and that group's settings file. Entries sit at indexes 1 to
''' NumeroLinhas of m_Linhas, while index 0 is a placeholder. An empty list therefore still yields
''' the fallback file name InstSS.txt. LinhaSel picks the current entry and FicheiroCFG returns its
''' file name.
''' </summary>
Public Class ClsFileCfg
    ' Ficheiro de Inicializacao
    Public Structure LinhaCFG
        Dim Texto As String
        Dim Ficheiro As String
    End Structure

#Region "Private vars"

    ''' <summary>
    ''' Index 0 is never returned by Texto, Ficheiro or FicheiroCFG; real entries start at 1.
    ''' </summary>
    Private m_Linhas() As LinhaCFG
    Private m_NumeroLinhas As Integer
    Private m_LinhaSel As Integer
    Private m_PathInstall As String

#End Region


#Region "Cons e init"

    Sub New(ByVal PathInstall As String)
        m_PathInstall = PathInstall
        Me.Inicializar()
    End Sub

    Sub Inicializar()
        ReDim m_Linhas(0)

        With m_Linhas(0)
            .Texto = "Sem Ficheiro de Grupo"
            .Ficheiro = "InstSS.txt"
        End With
        m_NumeroLinhas = 0
        m_LinhaSel = 0
    End Sub

#End Region


#Region "Configuracao Propriedades"

    Public Property NumeroLinhas() As Integer
        Get
            Return m_NumeroLinhas
        End Get
        Set(ByVal Value As Integer)
            m_NumeroLinhas = Value
        End Set
    End Property

    Public Property LinhaSel() As Integer
        Get
            Return m_LinhaSel
        End Get
        Set(ByVal Value As Integer)
            m_LinhaSel = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns "#N/D#" for any index outside 1 to NumeroLinhas, including the placeholder at 0.
    ''' </summary>
    Public Function Texto(ByVal i As Integer) As String
        Dim s As String = "#N/D#"
        If i > 0 And i <= Me.NumeroLinhas Then
            s = m_Linhas(i).Texto
        End If
        Return s

    End Function

    Public Function Ficheiro(ByVal i As Integer) As String
        Dim s As String = "#N/D#"
        If i > 0 And i <= Me.NumeroLinhas Then
            s = m_Linhas(i).Ficheiro
        End If
        Return s

    End Function

    ''' <summary>
    ''' Falls back to InstSS.txt when nothing valid is selected, for example LinhaSel 0 after a
    ''' failed load.
    ''' </summary>
    Public Function FicheiroCFG() As String
        Dim s As String = "InstSS.txt"
        If m_LinhaSel > 0 And m_LinhaSel <= Me.NumeroLinhas Then
            s = m_Linhas(m_LinhaSel).Ficheiro
        End If
        Return s
    End Function
#End Region

#Region "Funcoes Publicas"

    ''' <summary>
    ''' Rebuilds the list from scratch on each call and selects the first entry when there is one.
    ''' </summary>
    Public Function CarregaConfiguracoes() As Boolean
        Dim sr As System.IO.StreamReader
        Dim fs As System.IO.FileStream
        Dim Original As String
        Dim i As Integer

        Try
            fs = New System.IO.FileStream(m_PathInstall & "\GrupoSS.txt", IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read)
            sr = New System.IO.StreamReader(fs)
            sr.BaseStream.Seek(0, System.IO.SeekOrigin.Begin)
            CarregaConfiguracoes = True
            Inicializar()
            Do While sr.Peek > -1
                Original = sr.ReadLine
                ' Lines of five characters or fewer are skipped and do not count as entries.
                If Original.Length > 5 Then
                    NumeroLinhas = NumeroLinhas + 1
                    ReDim Preserve m_Linhas(NumeroLinhas)
                    ' Splits at the first semicolon: "Loja A;CfgA.txt" gives label "Loja A" and
                    ' file "CfgA.txt", neither part trimmed. A line without a semicolon still
                    ' counts, labelled "Linha Incorrecta" with InstSS.txt.
                    i = Original.IndexOf(";")
                    With m_Linhas(NumeroLinhas)
                        If i >= 0 Then
                            .Ficheiro = Original.Substring(i + 1)
                            .Texto = Original.Substring(0, i)

                        Else
                            .Ficheiro = "InstSS.txt"
                            .Texto = "Linha Incorrecta"

                        End If

                    End With


                End If

            Loop
            sr.Close()

            If NumeroLinhas > 0 Then
                m_LinhaSel = 1

            End If

        Catch ex As Exception

            CarregaConfiguracoes = False
            With m_Linhas(0)
                .Texto = "..."
                .Ficheiro = "InstSS.txt"

            End With
            NumeroLinhas = 0
            m_LinhaSel = 0
        End Try
        ' A readable file with no qualifying lines also returns False, overriding the True
        ' assigned earlier.
        Return (NumeroLinhas > 0)
    End Function
#End Region
End Class
End Namespace
