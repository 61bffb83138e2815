' Draws a scrollable list by hand: each record in DataRows becomes one row painted from a
' RowTemplate, whose TextCells place text at fixed offsets inside the row. Records come from
' DbConnector.Fetch into a held list, and Reload copies that list into DataRows. ActiveRowIndex is
' the single selection, and setting it moves the private scroll bar, whose Value is the index of
' the first row shown. OnPaint, RowTop and OnMouseDown all walk the rows down from that index,
' adding each row's height, so the active row may differ in height when its template does.
Imports Renvaren.Controls.SmartGrid

Namespace Renvaren.Controls.AdvancedList

    ''' <summary>
    ''' Only these three are mapped in DrawRow; MiddleLeft, the default, draws at the near edge.
    ''' </summary>
    Public Enum Alignment
        MiddleLeft
        MiddleCenter
        MiddleRight
    End Enum

    ''' <summary>What a text cell shows: ConstantData when set, else the field ColumnName.</summary>
    Public Class CellSource
        ''' <summary>
        ''' A non-empty value is drawn as it is, and FormatString is not applied to it.
        ''' </summary>
        Public Property ConstantData As String = ""
        ''' <summary>
        ''' Checked with Row.Has first, so a name the record lacks draws as an empty cell.
        ''' </summary>
        Public Property ColumnName As String = ""
    End Class

    ''' <summary>A text placed at Bounds inside a row; a width of -1 reaches the right edge.</summary>
    Public Class TextCell
        Public Property Name As String = ""
        ''' <summary>
        ''' Relative to the row's top-left corner; DrawRow moves it down by the row's y.
        ''' </summary>
        Public Property Bounds As Rectangle
        Public Property Alignment As Alignment = Alignment.MiddleLeft
        ''' <summary>
        ''' Passed to String.Format with the value as {0}; when empty, the value's ToString is used.
        ''' </summary>
        Public Property FormatString As String = ""
        Public ReadOnly Property CellSource As New CellSource
    End Class

    Public Class RowTemplate
        Public Property Name As String = ""
        ''' <summary>
        ''' Used for every row drawn with this template and for the header; a row whose template
        ''' index is out of range counts as 16 high.
        ''' </summary>
        Public Property Height As Integer = 16
        ''' <summary>
        ''' Color.Empty paints the row with the control's BackColor.
        ''' </summary>
        Public Property BackColor As Color = Color.Empty
        Public ReadOnly Property CellTemplates As New List(Of TextCell)
    End Class

    ''' <summary>The fixed header: drawn with template TemplateIndex, cell i showing Data(i) unless it
    ''' has ConstantData.</summary>
    Public Class HeaderRow
        Public ReadOnly Property TemplateIndex As Integer
        ''' <summary>
        ''' Matched to cell templates by position; cells past its length show empty unless they have
        ''' ConstantData.
        ''' </summary>
        Public ReadOnly Property Data As String()
        Public Sub New(ByVal TemplateIndex As Integer, ByVal Data() As String)
            Me.TemplateIndex = TemplateIndex
            Me.Data = Data
        End Sub
    End Class

    ''' <summary>
    ''' A list whose rows are drawn from templates of text cells: TemplateIndex for the rows,
    ''' SelectedTemplateIndex for the selected one and HeaderRow's for the header that stays on top
    ''' when ShowHeader. LoadData runs DbConnector.Command on its open connection; SelectedRow gives
    ''' the whole record of the selected row, or Nothing when none is selected.
    ''' </summary>
    Public Class AdvancedList
        Inherits UserControl

        ''' <summary>
        ''' The rows that are drawn; an index here is the index that ActiveRowIndex and the scroll
        ''' bar use.
        ''' </summary>
        Private ReadOnly m_Rows As New List(Of Row)
        Private ReadOnly m_Templates As New List(Of RowTemplate)
        Private ReadOnly m_Connector As New DbConnector
        Private ReadOnly m_Bar As New VScrollBar
        ''' <summary>
        ''' The last fetched records, kept apart from m_Rows so that Reload can restore them;
        ''' Nothing before LoadData and after DataSource is set.
        ''' </summary>
        Private m_Loaded As List(Of Row)
        Private m_Source As Object
        ''' <summary>
        ''' -1 means no selection; the ActiveRowIndex setter keeps it inside -1 .. m_Rows.Count - 1.
        ''' </summary>
        Private m_Active As Integer = -1

        Public Sub New()
            ' The control paints itself fully, double-buffered, repaints on resize and can take
            ' focus for key navigation.
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.Selectable, True)
            BackColor = SystemColors.Window
            m_Bar.Dock = DockStyle.Right
            ' Scrolling only repaints, because the scroll value itself is the first row drawn.
            AddHandler m_Bar.ValueChanged, Sub() Invalidate()
            Controls.Add(m_Bar)
        End Sub

        Public Property HeaderRow As HeaderRow
        Public Property ShowHeader As Boolean
        Public Property TemplateIndex As Integer
        Public Property SelectedTemplateIndex As Integer
        Public Property KeyNavigation As Boolean
        Public ReadOnly Property Templates() As List(Of RowTemplate)
            Get
                Return m_Templates
            End Get
        End Property
        Public ReadOnly Property DataRows() As List(Of Row)
            Get
                Return m_Rows
            End Get
        End Property
        Public ReadOnly Property DbConnector() As DbConnector
            Get
                Return m_Connector
            End Get
        End Property
        Public Property ScrollbarWidth() As Integer
            Get
                Return m_Bar.Width
            End Get
            Set(ByVal value As Integer)
                m_Bar.Width = value
            End Set
        End Property
        ''' <summary>Setting it (the form sets Nothing) drops the rows loaded so far.</summary>
        Public Property DataSource() As Object
            Get
                Return m_Source
            End Get
            Set(ByVal value As Object)
                m_Source = value
                m_Loaded = Nothing
                m_Rows.Clear()
                ActiveRowIndex = -1
            End Set
        End Property
        ''' <summary>
        ''' Only fills m_Loaded; DataRows is unchanged until Reload copies the records in.
        ''' </summary>
        Public Sub LoadData()
            m_Loaded = m_Connector.Fetch()
        End Sub
        Public Sub Reload()
            m_Rows.Clear()
            If m_Loaded IsNot Nothing Then m_Rows.AddRange(m_Loaded)
            ' Reapplies the old selection through the setter, so it is clamped to the new row
            ' count and scrolled into view.
            ActiveRowIndex = m_Active
        End Sub
        ''' <summary>Clamped to -1 (none) .. DataRows.Count - 1; the row is scrolled into view.</summary>
        Public Property ActiveRowIndex() As Integer
            Get
                Return m_Active
            End Get
            Set(ByVal value As Integer)
                m_Active = Math.Max(-1, Math.Min(value, m_Rows.Count - 1))
                ' A LargeChange of 1 lets Value reach Maximum, so the last row can become the
                ' first one shown.
                m_Bar.Maximum = Math.Max(m_Rows.Count - 1, 0)
                m_Bar.LargeChange = 1
                ' The active row is above the first shown row, so it becomes the first.
                If m_Active >= 0 AndAlso m_Active < m_Bar.Value Then m_Bar.Value = m_Active
                ' The active row is cut off at the bottom, so the first row advances until the
                ' active row's bottom fits. Example: header 16, rows 16, client height 100, active
                ' 7: from Value 0 the bottoms are 144, 128, 112 and 96, so Value ends at 3.
                While m_Active >= 0 AndAlso m_Bar.Value < m_Active AndAlso RowTop(m_Active) + RowHeight(m_Active) > ClientSize.Height
                    m_Bar.Value += 1
                End While
                Invalidate()
            End Set
        End Property
        Public ReadOnly Property SelectedRow() As Row
            Get
                If m_Active < 0 Then Return Nothing
                Return m_Rows(m_Active)
            End Get
        End Property

        Private Function Template(ByVal i As Integer) As RowTemplate
            ' An index outside Templates gives Nothing, so OnPaint skips such rows instead of
            ' failing.
            If i < 0 OrElse i >= m_Templates.Count Then Return Nothing
            Return m_Templates(i)
        End Function
        Private Function RowHeight(ByVal r As Integer) As Integer
            ' The active row is measured with the selected template, so its height may differ from
            ' the other rows.
            Dim t As RowTemplate = Template(If(r = m_Active, SelectedTemplateIndex, TemplateIndex))
            Return If(t Is Nothing, 16, t.Height)
        End Function
        Private Function HeaderHeight() As Integer
            ' 0 when the header is hidden, when there is no HeaderRow or when its template index
            ' is out of range; rows then start at the top.
            If Not ShowHeader OrElse HeaderRow Is Nothing OrElse Template(HeaderRow.TemplateIndex) Is Nothing Then Return 0
            Return Template(HeaderRow.TemplateIndex).Height
        End Function
        ''' <summary>Top of row r in the client area, the first shown row being the scroll bar's value.</summary>
        Private Function RowTop(ByVal r As Integer) As Integer
            Dim y As Integer = HeaderHeight()
            ' Sums the heights of the shown rows before r; when r is at or before the first shown
            ' row, the loop does not run and the header height is returned.
            For i As Integer = m_Bar.Value To r - 1
                y += RowHeight(i)
            Next
            Return y
        End Function

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            ' The scroll bar is a child docked on the right, so rows are drawn only up to its left
            ' edge.
            Dim w As Integer = ClientSize.Width - m_Bar.Width
            Dim y As Integer = HeaderHeight()
            For r As Integer = m_Bar.Value To m_Rows.Count - 1
                ' Stops at the first row that would start below the visible area.
                If y >= ClientSize.Height Then Exit For
                Dim t As RowTemplate = Template(If(r = m_Active, SelectedTemplateIndex, TemplateIndex))
                If t IsNot Nothing Then DrawRow(e.Graphics, t, m_Rows(r), Nothing, y, w)
                ' A row skipped for want of a template still takes its 16 pixels.
                y += RowHeight(r)
            Next
            ' The header is painted last at y 0, in the space that HeaderHeight reserved above the
            ' rows.
            If HeaderHeight() > 0 Then DrawRow(e.Graphics, Template(HeaderRow.TemplateIndex), Nothing, HeaderRow.Data, 0, w)
        End Sub
        Private Sub DrawRow(ByVal g As Graphics, ByVal t As RowTemplate, ByVal data As Row, ByVal texts() As String, ByVal y As Integer, ByVal w As Integer)
            Using back As New SolidBrush(If(t.BackColor.IsEmpty, BackColor, t.BackColor)), fore As New SolidBrush(ForeColor), sf As New StringFormat
                g.FillRectangle(back, 0, y, w, t.Height)
                sf.LineAlignment = StringAlignment.Center
                sf.Trimming = StringTrimming.EllipsisCharacter
                sf.FormatFlags = StringFormatFlags.NoWrap
                For i As Integer = 0 To t.CellTemplates.Count - 1
                    Dim c As TextCell = t.CellTemplates(i)
                    Dim b As Rectangle = c.Bounds
                    ' A negative width runs the cell to the right edge: X 120 in a drawing width
                    ' of 400 gives 280.
                    If b.Width < 0 Then b.Width = w - b.X
                    b.Offset(0, y)
                    ' Text is always centred vertically, cut with an ellipsis and never wrapped;
                    ' only the horizontal alignment varies.
                    sf.Alignment = If(c.Alignment = Alignment.MiddleRight, StringAlignment.Far, If(c.Alignment = Alignment.MiddleCenter, StringAlignment.Center, StringAlignment.Near))
                    g.DrawString(CellText(c, data, texts, i), Font, fore, b, sf)
                Next
            End Using
        End Sub
        Private Shared Function CellText(ByVal c As TextCell, ByVal data As Row, ByVal texts() As String, ByVal i As Integer) As String
            ' ConstantData wins over both the record field and the header text.
            If c.CellSource.ConstantData <> "" Then Return c.CellSource.ConstantData
            Dim v As Object = Nothing
            If data IsNot Nothing AndAlso data.Has(c.CellSource.ColumnName) Then v = data(c.CellSource.ColumnName)
            ' Header text for this cell's position replaces any record value; rows pass no texts
            ' and the header passes no record.
            If texts IsNot Nothing AndAlso i < texts.Length Then v = texts(i)
            ' A missing field or a database null shows as an empty string and is never formatted.
            If v Is Nothing OrElse TypeOf v Is DBNull Then Return ""
            If c.FormatString <> "" Then Return String.Format(c.FormatString, v)
            Return v.ToString()
        End Function

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            ' Takes focus so that later Up and Down keys reach OnKeyDown.
            Focus()
            Dim y As Integer = HeaderHeight()
            For r As Integer = m_Bar.Value To m_Rows.Count - 1
                ' Clicks in the header or below the last row change nothing.
                If e.Y >= y AndAlso e.Y < y + RowHeight(r) Then
                    ActiveRowIndex = r
                    Exit For
                End If
                y += RowHeight(r)
            Next
        End Sub
        Protected Overrides Function IsInputKey(ByVal keyData As Keys) As Boolean
            ' Up and Down would otherwise move focus to another control; with KeyNavigation on
            ' they go to OnKeyDown.
            If keyData = Keys.Up OrElse keyData = Keys.Down Then Return KeyNavigation
            Return MyBase.IsInputKey(keyData)
        End Function
        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            If Not KeyNavigation Then Return
            ' With no selection, Down picks row 0; past the last row, the setter clamps.
            If e.KeyCode = Keys.Down Then ActiveRowIndex = m_Active + 1
            ' Up stops at row 0 and does nothing when no row is selected.
            If e.KeyCode = Keys.Up AndAlso m_Active > 0 Then ActiveRowIndex = m_Active - 1
        End Sub
    End Class

End Namespace
