Imports EVBEFEN.Cyraren

Namespace Cyraren.Grelha
#Region "Classe Módulo Grelha de objectos"
''' <summary>
''' Keeps one SmartGrid's layout in m_dados and moves it both ways: WriteCfgGrelha pushes m_dados
''' into the grid, ReadCfgGrelha pulls the grid back into m_dados, and ReadXML and WriteXML load and
''' save m_dados as XML in the per-grid .txt file. ObterConfiguracoes and AplicarConfiguracoes turn
''' m_dados into rows of an editing grid and back.
''' </summary>
Public Class GrelhaSS_SQL
    'Dados da grelha
    Private m_dados As GrelhaMobileSS
    Private m_Mensagem As String
    'Objecto sobre o qual vai decorrer a instância do tratamento da grelha (Renvaren.Controls.SmartGrid.SmartGrid)
    Private m_grid As Renvaren.Controls.SmartGrid.SmartGrid

    'Path para os ficheiros
    Private m_FileTXT As String
    ''' <summary>
    ''' Layout file for the grid's own LoadXml, read only when the .txt file cannot be loaded;
    ''' m_FileTXT holds the serialized GrelhaMobileSS that is both read and written.
    ''' </summary>
    Private m_FileXML As String
    Private m_Titulo As String
    'Erros de leitura e escrita?
    Private m_IOErro As Boolean
    'Array de String's c/a configuração da grelha
    Private m_Array(,) As String
    ''' <summary>
    ''' Used only by GetListaCampos, which runs the grid's query on it, so it must be open by then.
    ''' </summary>
    Private m_oConn As SqlClient.SqlConnection
    Private m_tecladoON As Boolean
    ''' <summary>
    ''' Widths and heights in m_dados are stored unscaled: they are multiplied by this when applied
    ''' and divided when read back, so a stored width of 40 at factor 2 becomes an 80-pixel column
    ''' and reads back as 40.
    ''' </summary>
    Private m_Factor As Single
    ''' <summary>
    ''' Obj must be a SmartGrid, since it is assigned to m_grid. Nothing is loaded here: m_dados
    ''' stays Nothing until LoadCfgGrelha, so the colour properties and the editing methods need
    ''' that call first. For CodFile "Cli" the files are "ZCli.xml" and "Cli.txt" in the program's
    ''' folder.
    ''' </summary>
    Public Sub New(ByRef Obj As Object, ByVal CodFile As String, ByVal Titulo As String, ByRef oConn As SqlClient.SqlConnection, ByVal TecladoON As Boolean, ByVal Factor As Single)
        m_oConn = oConn
        m_tecladoON = TecladoON
        'Guardar a referência do objecto
        m_grid = Obj
        PreencherEstilos()
        m_Titulo = Titulo

        'Montar os nomes de ficheiros
        Dim BasePath As String  'pasta local onde residem os ficheiros
        ' The folder comes from the running assembly's CodeBase, so the files sit beside the
        ' executable. On the desktop CodeBase is a file: URI, hence LocalPath.
        BasePath = System.IO.Path.GetDirectoryName(New Uri(System.Reflection.[Assembly].GetExecutingAssembly.GetName.CodeBase).LocalPath)
        m_FileXML = BasePath & "\Z" & CodFile & ".xml"
        m_FileTXT = BasePath & "\" & CodFile & ".txt"
        m_Factor = Factor
    End Sub
    ''' <summary>
    ''' Replaces the grid's styles with five named ones; a column's Estilo string must match one of
    ''' these names, and the same list fills the style choice in ObterConfiguracoes. "{0:F}" shows
    ''' fixed-point numbers and "{0:C}" shows currency in the current culture.
    ''' </summary>
    Private Sub PreencherEstilos()
        m_grid.Styles.Clear()
        Dim estilo As New Renvaren.Controls.SmartGrid.Style
        With estilo
            .Name = "DIREITA"
            .FormatString = "{0}"
            .TextAlignment = Renvaren.Controls.SmartGrid.Alignment.MiddleRight
        End With
        m_grid.Styles.Add(estilo)
        estilo = New Renvaren.Controls.SmartGrid.Style
        With estilo
            .Name = "ESQUERDA"
            .FormatString = "{0}"
            .TextAlignment = Renvaren.Controls.SmartGrid.Alignment.MiddleLeft
        End With
        m_grid.Styles.Add(estilo)
        estilo = New Renvaren.Controls.SmartGrid.Style
        With estilo
            .Name = "CENTRADO"
            .FormatString = "{0}"
            .TextAlignment = Renvaren.Controls.SmartGrid.Alignment.MiddleCenter
        End With
        m_grid.Styles.Add(estilo)
        estilo = New Renvaren.Controls.SmartGrid.Style
        With estilo
            .Name = "NUMERO"
            .FormatString = "{0:F}"
            .TextAlignment = Renvaren.Controls.SmartGrid.Alignment.MiddleRight
        End With
        m_grid.Styles.Add(estilo)
        estilo = New Renvaren.Controls.SmartGrid.Style
        With estilo
            .Name = "MOEDA"
            .FormatString = "{0:C}"
            .TextAlignment = Renvaren.Controls.SmartGrid.Alignment.MiddleRight
        End With
        m_grid.Styles.Add(estilo)
    End Sub
    Public ReadOnly Property Factor() As Single
        Get
            Return m_Factor
        End Get
    End Property
    Public ReadOnly Property TecladoON() As Boolean
        Get
            Return m_tecladoON
        End Get
    End Property
    ''' <summary>
    ''' Both header colour properties read m_dados and so need a loaded configuration.
    ''' </summary>
    Public ReadOnly Property HeaderBackColor() As System.Drawing.Color
        Get
            Return System.Drawing.Color.FromArgb(m_dados.CabBackColor)
        End Get
    End Property
    Public ReadOnly Property HeaderForeColor() As System.Drawing.Color
        Get
            Return System.Drawing.Color.FromArgb(m_dados.CabForeColor)
        End Get
    End Property
    Public ReadOnly Property Titulo() As String
        Get
            Return m_Titulo
        End Get
    End Property
    Public Property Mensagem() As String
        Get
            Return m_Mensagem
        End Get
        Set(ByVal Value As String)
            m_Mensagem = Value
        End Set
    End Property
    ''' <summary>
    ''' Deserializes m_dados from the .txt file, replacing it only on success; on failure it returns
    ''' False with the reason in m_Mensagem. m_IOErro is set only for IO errors, such as a missing
    ''' file, not for malformed XML.
    ''' </summary>
    Private Function ReadXML() As Boolean
        Dim sr As System.IO.TextReader = Nothing
        Dim bOK As Boolean = True
        Dim x As New System.Xml.Serialization.XmlSerializer(GetType(GrelhaMobileSS))
        m_IOErro = False
        Try
            sr = New System.IO.StreamReader(m_FileTXT)
            m_dados = x.Deserialize(sr)
        Catch IOerr As System.IO.IOException
            m_Mensagem = "Erro IO:" & IOerr.Message
            m_IOErro = True
            bOK = False
        Catch XMLerr As System.Xml.XmlException
            m_Mensagem = "Erro XML:" & XMLerr.Message
            bOK = False
        Catch err As Exception
            m_Mensagem = "Erro Geral:" & err.Message
            bOK = False
        Finally
            If sr IsNot Nothing Then sr.Close()
        End Try
        ReadXML = bOK
    End Function
    ''' <summary>
    ''' Overwrites the .txt file with m_dados; failures are both stored in m_Mensagem and shown in a
    ''' message box.
    ''' </summary>
    Private Function WriteXML() As Boolean
        Dim sw As IO.StreamWriter
        Dim bOK As Boolean = True
        Dim x As New System.Xml.Serialization.XmlSerializer(GetType(GrelhaMobileSS))
        Try
            sw = New IO.StreamWriter(m_FileTXT)
            x.Serialize(sw, m_dados)
            sw.Close()
        Catch IOerr As IO.IOException
            m_Mensagem = "Erro IO:" & IOerr.Message
            bOK = False
        Catch XMLerr As System.Xml.XmlException
            m_Mensagem = "Erro XML:" & XMLerr.Message
            bOK = False
        Catch err As Exception
            m_Mensagem = "Erro Geral:" & err.Message
            bOK = False
        End Try
        If Not bOK Then
            MsgBox(m_Mensagem, MsgBoxStyle.Critical, "Gravar cnfiguração:" & m_FileTXT)
        End If
        Return bOK
    End Function
    ''' <summary>
    ''' Rebuilds the grid's columns from m_dados, taking indices 0 to ColunaMax in order and
    ''' skipping empty slots, so column order follows the stored indices. Each column uses one style
    ''' name for normal, selected and alternating rows. Always returns True.
    ''' </summary>
    Public Function WriteCfgGrelha() As Boolean
        Dim Col As ColunaSS
        With m_grid
            .Columns.Clear()
            Dim i As Integer
            Dim Column As Renvaren.Controls.SmartGrid.Column
            For i = 0 To m_dados.ColunaMax
                Col = m_dados.GetColuna(i)
                If Not (Col Is Nothing) Then
                    With Col
                        Column = New Renvaren.Controls.SmartGrid.Column(.Largura * m_Factor, .Titulo, .Campo)
                        'Style
                        Column.Style = .Estilo
                        Column.SelectionStyle = .Estilo
                        Column.AlternatingStyle = .Estilo
                    End With
                    .Columns.Add(Column)
                End If
            Next
            .DockedColumns = m_dados.ColFixas
            ' Heights are scaled, but the font size hLetra below is used as stored, in points, and
            ' the grid's current font name is kept.
            .RowHeight = m_Factor * m_dados.hLinha
            .ColumnHeaderHeight = m_Factor * m_dados.hHeader
            .Font = New System.Drawing.Font(.Font.Name, m_dados.hLetra, System.Drawing.FontStyle.Regular)
            .HeaderFont = New System.Drawing.Font(.HeaderFont.Name, m_dados.hLetra, System.Drawing.FontStyle.Regular)
            .FullRowSelect = m_dados.SelectFullRow
            .RowHeadersVisible = m_dados.HeaderRowVisible
            .HeaderBackColor = System.Drawing.Color.FromArgb(m_dados.CabBackColor)
            .HeaderForeColor = System.Drawing.Color.FromArgb(m_dados.CabForeColor)
            .BackColor = System.Drawing.Color.FromArgb(m_dados.FundoBackColor)
            .ForeColor = System.Drawing.Color.FromArgb(m_dados.FundoForeColor)
            .AlternatingBackColor = System.Drawing.Color.FromArgb(m_dados.OutroBackColor)
            .AlternatingForeColor = System.Drawing.Color.FromArgb(m_dados.OutroForeColor)
            .SelectionBackColor = System.Drawing.Color.FromArgb(m_dados.SelectionBackColor)
            .SelectionForeColor = System.Drawing.Color.FromArgb(m_dados.SelectionForeColor)
            Dim i2 As Integer
            ' Every named style gets the same font size so that styled cells match the grid font.
            For i2 = 0 To m_grid.Styles.Count - 1
                With m_grid.Styles(i2)
                    .Font = New System.Drawing.Font(.Font.Name, m_dados.hLetra, System.Drawing.FontStyle.Regular)
                End With
            Next
        End With
        Return True
    End Function
    ''' <summary>
    ''' The .txt configuration wins. If it cannot be read, the grid's XML layout is tried and any
    ''' error there is ignored; whatever layout the grid then has is captured into m_dados, so
    ''' m_dados is always set after this call.
    ''' </summary>
    Public Function LoadCfgGrelha() As Boolean
        m_dados = New GrelhaMobileSS
        If ReadXML() Then
            WriteCfgGrelha()
        Else
            Try    'Tenta abrir Grelha no formato DataBinding - definda de início
                m_grid.LoadXml(m_FileXML)
            Catch err As Exception
            End Try
            'Ler as configurações já aplicadas na Grelha
            ReadCfgGrelha()
        End If
        Return True
    End Function
    ''' <summary>
    ''' Captures the grid's live layout and saves it to the .txt file.
    ''' </summary>
    Private Sub SaveCfgGrelhas()
        ReadCfgGrelha()
        WriteXML()
    End Sub
    ''' <summary>
    ''' Inverse of WriteCfgGrelha: every grid column becomes a stored column in grid order, and
    ''' sizes are divided by m_Factor, so a 90-pixel column at factor 1.5 is stored as 60. The font
    ''' size is taken from the grid font.
    ''' </summary>
    Private Sub ReadCfgGrelha()
        m_dados = New GrelhaMobileSS
        Dim i As Integer
        With m_grid
            For i = 0 To .Columns.Count - 1
                m_dados.AddColuna(.Columns(i).HeaderText, .Columns(i).DataMember, .Columns(i).Width / m_Factor, .Columns(i).Style)
            Next
            With m_dados
                'Definições globais
                .ColFixas = m_grid.DockedColumns
                .hLetra = m_grid.Font.Size
                .hHeader = m_grid.ColumnHeaderHeight / m_Factor
                .hLinha = m_grid.RowHeight / m_Factor
                .SelectFullRow = m_grid.FullRowSelect
                .HeaderRowVisible = m_grid.RowHeadersVisible
                'Cores
                .CabForeColor = m_grid.HeaderForeColor.ToArgb
                .CabBackColor = m_grid.HeaderBackColor.ToArgb
                .FundoForeColor = m_grid.ForeColor.ToArgb
                .FundoBackColor = m_grid.BackColor.ToArgb
                .OutroForeColor = m_grid.AlternatingForeColor.ToArgb
                .OutroBackColor = m_grid.AlternatingBackColor.ToArgb
                .SelectionForeColor = m_grid.SelectionForeColor.ToArgb
                .SelectionBackColor = m_grid.SelectionBackColor.ToArgb
            End With
        End With
    End Sub
    ''' <summary>
    ''' Fills the editing grid Obj with one row per stored column, holding field, title, width and
    ''' style; the first three columns open a full-screen editor. Cb gets the style names of the
    ''' configured grid and CbFields the query's field names, while the global settings and colours
    ''' are returned through the ByRef arguments.
    ''' </summary>
    Public Sub ObterConfiguracoes(ByRef Obj As Object, ByRef Cb As ComboBox, ByRef CbFields As ComboBox, ByRef ColFix As Integer, ByRef hHeader As Integer, ByRef hLinha As Integer, ByRef hLetra As Integer, ByRef HeaderRowVisible As Boolean, ByRef SelectFullRow As Boolean, ByRef HBColor As System.Drawing.Color, ByRef HFColor As System.Drawing.Color, ByRef FBColor As System.Drawing.Color, ByRef FFColor As System.Drawing.Color, ByRef OBColor As System.Drawing.Color, ByRef OFColor As System.Drawing.Color, ByRef SBColor As System.Drawing.Color, ByRef SFColor As System.Drawing.Color)
        Dim grid As Renvaren.Controls.SmartGrid.SmartGrid
        Dim sLarg As Integer
        Dim Col As ColunaSS
        Dim r As Renvaren.Controls.SmartGrid.Row
        Dim Coluna As Renvaren.Controls.SmartGrid.Column
        Dim i As Integer
        Dim Titulo() As String = {"Campo", "Titulo", "Largura", "Estilo"}
        ' The mapping names match the columns' data members, and each row's values are added below
        ' in the same order.
        Dim sMap As Renvaren.Controls.SmartGrid.Mapping = New Renvaren.Controls.SmartGrid.Mapping(Titulo)
        Dim View As Collection

        Dim i2 As Integer
        grid = Obj
        sLarg = grid.Width - grid.ScrollWidth - 2 - grid.RowHeaderWidth
        grid.Columns.Clear()
        Coluna = New Renvaren.Controls.SmartGrid.Column(50, "Coluna", "Campo")
        sLarg = sLarg - 50
        With Coluna
            .CellEdit = Renvaren.Controls.SmartGrid.CellEditType.FullCellEdit
            .EditMode = Renvaren.Controls.SmartGrid.EditMode.FullScreenEditor
        End With
        grid.Columns.Add(Coluna)
        Coluna = New Renvaren.Controls.SmartGrid.Column(50, "Título", "Titulo")
        sLarg = sLarg - 50
        With Coluna
            .CellEdit = Renvaren.Controls.SmartGrid.CellEditType.FullCellEdit
            .EditMode = Renvaren.Controls.SmartGrid.EditMode.FullScreenEditor
        End With
        grid.Columns.Add(Coluna)
        Coluna = New Renvaren.Controls.SmartGrid.Column(30, "Larg", "Largura")
        With Coluna
            .CellEdit = Renvaren.Controls.SmartGrid.CellEditType.FullCellEdit
            .EditMode = Renvaren.Controls.SmartGrid.EditMode.FullScreenEditor
        End With
        grid.Columns.Add(Coluna)
        Coluna = New Renvaren.Controls.SmartGrid.Column(50, "Estilo", "Estilo")
        sLarg = sLarg - 50
        grid.Columns.Add(Coluna)
        With m_dados
            ' Empty slots between 0 and ColunaMax are skipped, so rows follow the stored column
            ' order.
            For i = 0 To .ColunaMax
                Col = .GetColuna(i)
                If Not (Col Is Nothing) Then
                    View = New Collection
                    With Col
                        View.Add(.Campo)
                        View.Add(.Titulo)
                        View.Add(.Largura)
                        View.Add(.Estilo)
                    End With

                    r = New Renvaren.Controls.SmartGrid.Row(View, sMap)
                    grid.Rows.Add(r)
                End If
            Next
        End With
        ' Carregar os estilos definidos
        With Cb
            .Items.Clear()
            ' The blank first item lets a column be given no style.
            .Items.Add("")
            For i2 = 0 To m_grid.Styles.Count - 1
                .Items.Add(m_grid.Styles(i2).Name)
            Next
        End With

        ' This runs a query on m_oConn, so the connection must be open here.
        GetListaCampos(CbFields)
        'Definições globais
        With m_dados
            ColFix = .ColFixas
            hHeader = .hHeader
            hLetra = .hLetra
            hLinha = .hLinha
            SelectFullRow = .SelectFullRow
            HeaderRowVisible = .HeaderRowVisible
            'Cores
            HBColor = System.Drawing.Color.FromArgb(.CabBackColor)
            HFColor = System.Drawing.Color.FromArgb(.CabForeColor)
            FBColor = System.Drawing.Color.FromArgb(.FundoBackColor)
            FFColor = System.Drawing.Color.FromArgb(.FundoForeColor)
            OBColor = System.Drawing.Color.FromArgb(.OutroBackColor)
            OFColor = System.Drawing.Color.FromArgb(.OutroForeColor)
            SBColor = System.Drawing.Color.FromArgb(.SelectionBackColor)
            SFColor = System.Drawing.Color.FromArgb(.SelectionForeColor)
        End With
    End Sub
    ''' <summary>
    ''' Reverses ObterConfiguracoes: the stored columns are cleared and rebuilt from the editing
    ''' grid's rows by cell position (field, title, width, style), and the global settings replace
    ''' those in m_dados. The result is then applied to the configured grid and saved to the .txt
    ''' file at once.
    ''' </summary>
    Public Sub AplicarConfiguracoes(ByRef Obj As Object, ByVal ColFix As Integer, ByVal hHeader As Integer, ByVal hLinha As Integer, ByVal hLetra As Integer, ByRef HeaderRowVisible As Boolean, ByRef SelectFullRow As Boolean, ByVal HBColor As System.Drawing.Color, ByVal HFColor As System.Drawing.Color, ByVal FBColor As System.Drawing.Color, ByVal FFColor As System.Drawing.Color, ByVal OBColor As System.Drawing.Color, ByVal OFColor As System.Drawing.Color, ByVal SBColor As System.Drawing.Color, ByVal SFColor As System.Drawing.Color)

        Dim sCampo As String = ""
        Dim sTitulo As String = ""
        Dim sEstilo As String = ""
        Dim i As Integer
        Dim sLarg As Integer = 0
        Dim grid As Renvaren.Controls.SmartGrid.SmartGrid
        grid = Obj
        m_dados.ClearColunas()
        With grid
            For i = 0 To .Rows.Count - 1
                ' Prefixing "" makes a missing cell text an empty string.
                sCampo = "" & .Cells(i, 0).Text
                sTitulo = "" & .Cells(i, 1).Text
                ' Converting the width text to Integer throws for blank or non-numeric text, which
                ' then becomes width 0; "35" gives 35.
                Try
                    sLarg = "" & .Cells(i, 2).Text
                Catch err As Exception
                    sLarg = 0
                End Try
                sEstilo = "" & .Cells(i, 3).Text
                m_dados.AddColuna(sTitulo, sCampo, sLarg, sEstilo)
            Next
        End With
        With m_dados
            'Definições globais
            .ColFixas = ColFix
            .hHeader = hHeader
            .hLetra = hLetra
            .hLinha = hLinha
            .SelectFullRow = SelectFullRow
            .HeaderRowVisible = HeaderRowVisible
            'Cores
            .CabBackColor = HBColor.ToArgb
            .CabForeColor = HFColor.ToArgb
            .FundoBackColor = FBColor.ToArgb
            .FundoForeColor = FFColor.ToArgb
            .OutroBackColor = OBColor.ToArgb
            .OutroForeColor = OFColor.ToArgb
            .SelectionBackColor = SBColor.ToArgb
            .SelectionForeColor = SFColor.ToArgb
        End With
        WriteCfgGrelha()
        'Sempre que aplica grava em ficheiro
        WriteXML()
    End Sub
    ''' <summary>
    ''' Reloads the configuration first so m_dados is set before the editing form, which receives
    ''' this object, opens modally.
    ''' </summary>
    Public Sub EditarConfiguracoes()
        Dim Frm As FrmGrelhaSQL
        LoadCfgGrelha()
        Frm = New FrmGrelhaSQL(Me)
        Frm.ShowDialog()
    End Sub
    ''' <summary>
    ''' A negative ActiveRowIndex means no row is selected; then no card is shown, and the reason is
    ''' left in m_Mensagem for the caller.
    ''' </summary>
    Public Function VerFicha() As Boolean
        Dim idx As Integer
        Dim Frm As frmFichaSQL
        idx = m_grid.ActiveRowIndex
        If idx < 0 Then
            m_Mensagem = "Tem de selecionar a linha que pretende consultar."
            VerFicha = False
        Else
            Frm = New frmFichaSQL(Me)
            Frm.ShowDialog()
            VerFicha = True
        End If
    End Function
    ''' <summary>
    ''' Builds one DetailView item per grid column, labelled with the header text plus ":" and
    ''' holding that column's text in the active row; item height follows the grid row height. The
    ''' active row must be valid, which VerFicha checks before opening the card form.
    ''' </summary>
    Public Sub CarregarFicha(ByRef Obj As Object)
        Dim Col As Renvaren.Controls.DetailView.Item
        Dim Idx As Integer
        Dim i As Integer
        Dim Det As Renvaren.Controls.DetailView.DetailView
        Det = Obj
        Idx = m_grid.ActiveRowIndex
        With Det
            .Items.Clear()
            For i = 0 To m_grid.Columns.Count - 1
                Col = New Renvaren.Controls.DetailView.Item
                With Col
                    .Label = m_grid.Columns(i).HeaderText & ":"
                    .LabelWidth = -1
                    .TextAlign = HorizontalAlignment.Left
                    .Style = Renvaren.Controls.DetailView.RenvarenItemStyle.Default
                    .ItemBorder = Renvaren.Controls.DetailView.ItemBorder.Rectangle
                    .Text = m_grid.Cells(Idx, i).Text
                    .LabelAlignment = HorizontalAlignment.Right
                    .Height = m_grid.RowHeight
                End With
                .Items.Add(Col)
            Next
        End With
    End Sub
    ''' <summary>
    ''' Errors thrown by the grid when setting the row become False; on an empty grid the target
    ''' index is -1.
    ''' </summary>
    Public Function MoveLast() As Boolean
        Try
            m_grid.ActiveRowIndex = (m_grid.Rows.Count - 1)
            MoveLast = True
        Catch err As Exception
            MoveLast = False
        End Try
    End Function
    ''' <summary>
    ''' The upper bound is left to the grid; False comes only from an error it throws.
    ''' </summary>
    Public Function MoveNext() As Boolean
        Try
            m_grid.ActiveRowIndex = (m_grid.ActiveRowIndex + 1)
            MoveNext = True
        Catch err As Exception
            MoveNext = False
        End Try
    End Function
    ''' <summary>
    ''' Stops at the first row, returning False without moving.
    ''' </summary>
    Public Function MovePrevious() As Boolean
        Try
            If m_grid.ActiveRowIndex > 0 Then
                m_grid.ActiveRowIndex = (m_grid.ActiveRowIndex - 1)
                MovePrevious = True
            Else
                MovePrevious = False
            End If
        Catch err As Exception
            MovePrevious = False
        End Try
    End Function
    Public Function MoveFirst() As Boolean
        Try
            m_grid.ActiveRowIndex = 0
            MoveFirst = True
        Catch err As Exception
            MoveFirst = False
        End Try
    End Function
    ''' <summary>
    ''' Runs the grid connector's command text on m_oConn and lists each result column name in Cb,
    ''' replacing its items. The reader is closed afterwards, and errors are not caught but reach
    ''' the caller.
    ''' </summary>
    Public Function GetListaCampos(ByVal Cb As ComboBox) As Boolean
        Dim sSQL As String = m_grid.DbConnector.CommandText
        Dim oCmd As SqlClient.SqlCommand = m_oConn.CreateCommand
        oCmd.CommandText = sSQL
        oCmd.CommandType = CommandType.Text
        If sSQL.ToUpper.IndexOf(" WHERE ") <> 0 Then
            sSQL = sSQL & " AND 1 = 0 "
        Else
            sSQL = sSQL & " WHERE 1 = 0 "
        End If
        Dim oReader As SqlClient.SqlDataReader = oCmd.ExecuteReader
        Dim i As Integer
        Cb.Items.Clear()
        For i = 0 To oReader.FieldCount - 1
            Cb.Items.Add(oReader.GetName(i))
        Next
        oReader.Close()
        Return True
    End Function
End Class
#End Region
End Namespace
