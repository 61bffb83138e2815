Namespace Cyraren.Grelha

  ''' <summary>
  ''' Holds layout settings for a grid: sizes, flags, colours kept as ARGB integers and an array of
  ''' ColunaSS.
  ''' </summary>
  Public Class GrelhaMobileSS
    Private m_ColFixas As Integer
    Private m_hHeader As Integer
    Private m_hLinha As Integer
    Private m_hLetra As Integer
    Private m_SelectFullRow As Boolean
    Private m_HeaderRowVisible As Boolean
    Private m_Colunas() As ColunaSS = Nothing
    ''' <summary>
    ''' Index of the last column, not the count: -1 when empty, 0 after the first AddColuna.
    ''' </summary>
    Private m_UltimaColuna As Integer = -1
    Private m_CabBackColor As Integer
    Private m_CabForeColor As Integer
    Private m_SelectionBackColor As Integer
    Private m_SelectionForeColor As Integer

    Private m_FundoBackColor As Integer
    Private m_FundoForeColor As Integer
    Private m_OutroBackColor As Integer
    Private m_OutroForeColor As Integer

    ''' <summary>
    ''' Defaults: letter size 8, header and row height 20, white on blue header, black on white
    ''' body, white on gray selection.
    ''' </summary>
    Public Sub New()
      m_hLetra = 8
      m_hHeader = 20
      m_hLinha = 20

      ' Stored with ToArgb; Color.FromArgb turns these integers back into colours.
      m_CabBackColor = System.Drawing.Color.Blue.ToArgb
      m_CabForeColor = System.Drawing.Color.White.ToArgb
      m_FundoBackColor = System.Drawing.Color.White.ToArgb
      m_OutroBackColor = System.Drawing.Color.White.ToArgb

      m_FundoForeColor = System.Drawing.Color.Black.ToArgb
      m_OutroForeColor = System.Drawing.Color.Black.ToArgb

      m_SelectionForeColor = System.Drawing.Color.White.ToArgb
      m_SelectionBackColor = System.Drawing.Color.Gray.ToArgb

    End Sub

    ''' <summary>
    ''' Resets both the array and the index, so AddColuna restarts at 0.
    ''' </summary>
    Public Sub ClearColunas()
      m_Colunas = Nothing
      m_UltimaColuna = -1
    End Sub

    Public Property ColFixas() As Integer
      Get
        ColFixas = m_ColFixas
      End Get
      Set(ByVal Value As Integer)
        m_ColFixas = Value
      End Set
    End Property
    Public Property hLinha() As Integer
      Get
        hLinha = m_hLinha
      End Get
      Set(ByVal Value As Integer)
        m_hLinha = Value
      End Set
    End Property

    Public Property hHeader() As Integer
      Get
        hHeader = m_hHeader
      End Get
      Set(ByVal Value As Integer)
        m_hHeader = Value
      End Set
    End Property

    Public Property hLetra() As Integer
      Get
        hLetra = m_hLetra
      End Get
      Set(ByVal Value As Integer)
        m_hLetra = Value
      End Set
    End Property

    Public Property SelectFullRow() As Boolean
      Get
        SelectFullRow = m_SelectFullRow
      End Get
      Set(ByVal Value As Boolean)
        m_SelectFullRow = Value
      End Set
    End Property

    Public Property HeaderRowVisible() As Boolean
      Get
        HeaderRowVisible = m_HeaderRowVisible
      End Get
      Set(ByVal Value As Boolean)
        m_HeaderRowVisible = Value
      End Set
    End Property

    ''' <summary>
    ''' Exposes the last index, i.e. count minus one; AddColuna and GetColuna rely on it matching
    ''' the array.
    ''' </summary>
    Public Property ColunaMax() As Integer
      Get
        ColunaMax = m_UltimaColuna
      End Get
      Set(ByVal Value As Integer)
        m_UltimaColuna = Value
      End Set
    End Property


    Public Property CabForeColor() As Integer
      Get
        CabForeColor = m_CabForeColor
      End Get
      Set(ByVal Value As Integer)
        m_CabForeColor = Value
      End Set
    End Property

    Public Property CabBackColor() As Integer
      Get
        CabBackColor = m_CabBackColor
      End Get
      Set(ByVal Value As Integer)
        m_CabBackColor = Value
      End Set
    End Property

    Public Property SelectionForeColor() As Integer
      Get
        SelectionForeColor = m_SelectionForeColor
      End Get
      Set(ByVal Value As Integer)
        m_SelectionForeColor = Value
      End Set
    End Property

    Public Property SelectionBackColor() As Integer
      Get
        SelectionBackColor = m_SelectionBackColor
      End Get
      Set(ByVal Value As Integer)
        m_SelectionBackColor = Value
      End Set
    End Property

    Public Property OutroForeColor() As Integer
      Get
        OutroForeColor = m_OutroForeColor
      End Get
      Set(ByVal Value As Integer)
        m_OutroForeColor = Value
      End Set
    End Property

    Public Property OutroBackColor() As Integer
      Get
        OutroBackColor = m_OutroBackColor
      End Get
      Set(ByVal Value As Integer)
        m_OutroBackColor = Value
      End Set
    End Property

    Public Property FundoForeColor() As Integer
      Get
        FundoForeColor = m_FundoForeColor
      End Get
      Set(ByVal Value As Integer)
        m_FundoForeColor = Value
      End Set
    End Property

    Public Property FundoBackColor() As Integer
      Get
        FundoBackColor = m_FundoBackColor
      End Get
      Set(ByVal Value As Integer)
        m_FundoBackColor = Value
      End Set
    End Property

    ''' <summary>
    ''' Replacing the array does not change m_UltimaColuna.
    ''' </summary>
    Public Property Colunas() As ColunaSS()
      Get
        Colunas = m_Colunas
      End Get
      Set(ByVal Value As ColunaSS())
        m_Colunas = Value
      End Set
    End Property

    ''' <summary>
    ''' Grows the array by one with ReDim Preserve, keeping earlier columns: the first call makes
    ''' index 0 and length 1, the second index 1 and length 2.
    ''' </summary>
    Public Sub AddColuna(ByVal Titulo As String, ByVal Campo As String, ByVal Largura As Integer, ByVal Estilo As String)
      m_UltimaColuna = m_UltimaColuna + 1
      ReDim Preserve m_Colunas(m_UltimaColuna)

      m_Colunas(m_UltimaColuna) = New ColunaSS()
      With m_Colunas(m_UltimaColuna)
        .Campo = Campo
        ' Width goes through CStr here and back through CInt in ColunaSS.Largura.
        .Largura = CStr(Largura)
        .Titulo = Titulo
        .Estilo = Estilo
      End With
    End Sub

    ''' <summary>
    ''' Out-of-range indices give Nothing rather than an exception.
    ''' </summary>
    Public Function GetColuna(ByVal i As Integer) As ColunaSS
      If i > m_UltimaColuna Or i < 0 Then
        Return Nothing
      Else
        GetColuna = m_Colunas(i)
      End If
    End Function

  End Class

  ''' <summary>
  ''' Describes one grid column: title, bound field name, width and style text.
  ''' </summary>
  Public Class ColunaSS
    Private m_Titulo As String
    Private m_Campo As String
    Private m_Estilo As String
    Private m_Largura As Integer

    Public Property Titulo() As String
      Get
        Titulo = m_Titulo
      End Get
      Set(ByVal Value As String)
        m_Titulo = Value
      End Set
    End Property

    Public Property Campo() As String
      Get
        Campo = m_Campo
      End Get
      Set(ByVal Value As String)
        m_Campo = Value
      End Set
    End Property

    ''' <summary>
    ''' Width is stored as Integer but exposed as String: setting "80" stores 80, and non-numeric
    ''' text throws InvalidCastException.
    ''' </summary>
    Public Property Largura() As String
      Get
        Largura = m_Largura
      End Get
      Set(ByVal Value As String)
        m_Largura = CInt(Value)
      End Set
    End Property
    Public Property Estilo() As String
      Get
        Estilo = m_Estilo
      End Get
      Set(ByVal Value As String)
        m_Estilo = Value
      End Set
    End Property

  End Class

End Namespace
