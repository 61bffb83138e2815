' Puts a DataGridView in front of its own Columns, Rows and Styles collections, which stay the
' source of truth: SyncColumns and SyncRows rebuild the grid from them, so grid row r shows record
' r and grid column c shows Columns(c). Display text is produced at each paint by OnCellFormatting
' from the column's Style, and edits made in the grid flow back into the records through
' OnCellValueChanged and SetCellData. m_Syncing is raised around every change this code makes to
' the grid, so that the grid's own events do not echo back. m_Active holds the active row, and
' ShowActive mirrors it to CurrentCell.
Imports GridEditMode = Renvaren.Controls.SmartGrid.EditMode

Namespace Renvaren.Controls.SmartGrid

    ''' <summary>
    ''' A grid over Row records: Columns pick the fields shown (DataMember) and name the Styles that
    ''' format them. LoadData runs DbConnector.Command on its open connection and keeps each record
    ''' whole, so fields that no column shows can still be read through Rows(n)("field").
    ''' ActiveRowIndex is -1 when no row is active. A CheckBoxEditor cell toggles its 0/1 value on a
    ''' click and raises CheckBoxEdit; a ComboBox column shows the form's own CellEditCustomControl
    ''' over the cell between BeforeCustomEdit and AfterCustomEdit; FullCellEdit edits in place.
    ''' </summary>
    Public Class SmartGrid
        Inherits DataGridView

        ''' <summary>
        ''' Raised after the toggled value has been stored in the record.
        ''' </summary>
        Public Event CheckBoxEdit(ByVal sender As Object, ByVal e As CheckBoxEditEventArgs)
        Public Event HeaderClick(ByVal sender As Object, ByVal e As CellEventArgs)
        ''' <summary>
        ''' Raised before the editor is placed, with the same arguments that AfterCustomEdit later
        ''' receives.
        ''' </summary>
        Public Event BeforeCustomEdit(ByVal sender As Object, ByVal e As CustomEditEventArgs)
        Public Event AfterCustomEdit(ByVal sender As Object, ByVal e As CustomEditEventArgs)

        Private ReadOnly m_Columns As NotifyingCollection(Of Column)
        Private ReadOnly m_Rows As NotifyingCollection(Of Row)
        Private ReadOnly m_Styles As NotifyingCollection(Of Style)
        Private ReadOnly m_Connector As New DbConnector
        Private m_Loaded As List(Of Row)
        Private m_Source As Object
        ''' <summary>
        ''' -1 when no row is active; kept at or below Rows.Count - 1.
        ''' </summary>
        Private m_Active As Integer = -1
        ''' <summary>
        ''' The number of leading columns frozen against horizontal scrolling.
        ''' </summary>
        Private m_Docked As Integer
        ''' <summary>
        ''' True while this code changes the grid, so OnCurrentCellChanged, OnCellValueChanged and
        ''' OnColumnWidthChanged ignore the events it causes.
        ''' </summary>
        Private m_Syncing As Boolean
        ''' <summary>
        ''' Whether the last mouse-down hit the row that was already active; OnCellClick reads it.
        ''' </summary>
        Private m_ClickOnActive As Boolean
        ''' <summary>
        ''' The open custom editor's arguments; Nothing while no custom edit is open.
        ''' </summary>
        Private m_EditArgs As CustomEditEventArgs

        Public Sub New()
            ' Each collection gets the routine to run for it: column changes rebuild everything,
            ' row changes refill the rows, and style changes only repaint, because
            ' OnCellFormatting reads the styles at paint time.
            m_Columns = New NotifyingCollection(Of Column)(AddressOf SyncColumns)
            m_Rows = New NotifyingCollection(Of Row)(AddressOf SyncRows)
            m_Styles = New NotifyingCollection(Of Style)(AddressOf Invalidate)
            ' Users cannot add or delete rows, so the grid's rows stay one-to-one with m_Rows.
            AllowUserToAddRows = False
            AllowUserToDeleteRows = False
            AllowUserToResizeRows = False
            MultiSelect = False
            ' With no row headers, column indices match Columns starting from the left edge.
            RowHeadersVisible = False
            SelectionMode = DataGridViewSelectionMode.CellSelect
            EnableHeadersVisualStyles = False
            ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        End Sub

        ''' <summary>
        ''' Shadows the grid's own Columns; inside this class the grid's collection is reached as
        ''' MyBase.Columns.
        ''' </summary>
        Public Shadows ReadOnly Property Columns() As NotifyingCollection(Of Column)
            Get
                Return m_Columns
            End Get
        End Property
        Public Shadows ReadOnly Property Rows() As NotifyingCollection(Of Row)
            Get
                Return m_Rows
            End Get
        End Property
        Public ReadOnly Property Styles() As NotifyingCollection(Of Style)
            Get
                Return m_Styles
            End Get
        End Property
        Public ReadOnly Property Cells(ByVal RowIndex As Integer, ByVal ColIndex As Integer) As Cell
            Get
                ' Returns a new Cell wrapper on each read.
                Return New Cell(Me, RowIndex, ColIndex)
            End Get
        End Property
        Public ReadOnly Property DbConnector() As DbConnector
            Get
                Return m_Connector
            End Get
        End Property
        ''' <summary>Setting it (the forms set Nothing) drops the rows loaded so far.</summary>
        Public Shadows Property DataSource() As Object
            Get
                Return m_Source
            End Get
            Set(ByVal value As Object)
                m_Source = value
                m_Loaded = Nothing
                ' Because m_Loaded is also cleared, LoadData must run again before Reload has
                ' records to restore.
                m_Rows.Reset(New Row() {})
            End Set
        End Property

        ''' <summary>Runs DbConnector.Command; with AutoColumns and no columns yet, one column per field.</summary>
        Public Sub LoadData(Optional ByVal AutoColumns As Boolean = False)
            m_Loaded = m_Connector.Fetch()
            ' Columns are only created when none exist, and they take their names from the first
            ' record; an empty result adds none.
            If AutoColumns AndAlso m_Columns.Count = 0 AndAlso m_Loaded.Count > 0 Then
                For Each n As String In m_Loaded(0).Names
                    ' Width 80, with the field name used as both header text and DataMember.
                    m_Columns.Add(New Column(80, n, n))
                Next
            End If
            Reload()
        End Sub
        ''' <summary>Shows the loaded records again, dropping rows added or changed since.</summary>
        Public Sub Reload()
            ' Before any LoadData, or after DataSource was set, there is nothing to restore and
            ' Rows stays as it is.
            If m_Loaded IsNot Nothing Then m_Rows.Reset(m_Loaded)
        End Sub

        ''' <summary>Clamped to -1 (none) .. Rows.Count - 1; the row is scrolled into view.</summary>
        Public Property ActiveRowIndex() As Integer
            Get
                Return m_Active
            End Get
            Set(ByVal value As Integer)
                ' A value above the last row clamps to it, and one below -1 clamps to -1; with no
                ' rows, any value gives -1. Example: 10 with 4 rows gives 3.
                m_Active = Math.Max(-1, Math.Min(value, m_Rows.Count - 1))
                ShowActive()
            End Set
        End Property

        ''' <summary>Closes the custom editor (raising AfterCustomEdit) and any in-place edit.</summary>
        Public Shadows Function EndEdit() As Boolean
            EndCustomEdit()
            Return MyBase.EndEdit()
        End Function

        ''' <summary>Reads a layout file: Style elements are added, Column elements replace the
        ''' columns. &lt;SmartGrid&gt;&lt;Style Name="N" FormatString="{0:F}" TextAlignment="MiddleRight"/&gt;
        ''' &lt;Column Width="60" HeaderText="Ref" DataMember="Ref" Style="N"/&gt;&lt;/SmartGrid&gt;</summary>
        Public Sub LoadXml(ByVal FileName As String)
            Dim doc As New System.Xml.XmlDocument
            doc.Load(FileName)
            ' Only direct children of the root element are read.
            For Each el As System.Xml.XmlElement In doc.DocumentElement.SelectNodes("Style")
                ' A missing attribute gives an empty string. Styles are added after the existing
                ' ones, and FindStyle returns the first of equal names, so a loaded style does not
                ' override an earlier style with the same name.
                Dim st As New Style With {.Name = el.GetAttribute("Name"), .FormatString = el.GetAttribute("FormatString")}
                ' Parsed without regard to case; a name that is not a member of the enum throws.
                If el.HasAttribute("TextAlignment") Then st.TextAlignment = [Enum].Parse(GetType(Alignment), el.GetAttribute("TextAlignment"), True)
                m_Styles.Add(st)
            Next
            Dim cols As New List(Of Column)
            For Each el As System.Xml.XmlElement In doc.DocumentElement.SelectNodes("Column")
                ' Val turns a missing or non-numeric Width into 0, which SyncColumns widens to 2.
                Dim c As New Column(CInt(Val(el.GetAttribute("Width"))), el.GetAttribute("HeaderText"), el.GetAttribute("DataMember"))
                c.Style = el.GetAttribute("Style")
                ' One style serves normal, selected and alternating rows, so rows from a layout
                ' file look alike whatever their state.
                c.SelectionStyle = c.Style
                c.AlternatingStyle = c.Style
                cols.Add(c)
            Next
            ' Replaces all the columns at once.
            m_Columns.Reset(cols)
        End Sub

        Public Property DockedColumns() As Integer
            Get
                Return m_Docked
            End Get
            Set(ByVal value As Integer)
                m_Docked = value
                ' Frozen is set per column in SyncColumns, so changing the count rebuilds the
                ' grid: 2 freezes columns 0 and 1.
                SyncColumns()
            End Set
        End Property
        Public Property RowHeight() As Integer
            Get
                Return RowTemplate.Height
            End Get
            Set(ByVal value As Integer)
                ' At least 2 pixels; SyncRows then applies the height to the rows already shown.
                RowTemplate.Height = Math.Max(value, 2)
                SyncRows()
            End Set
        End Property
        Public Property ColumnHeaderHeight() As Integer
            Get
                Return ColumnHeadersHeight
            End Get
            Set(ByVal value As Integer)
                ' At least 4 pixels.
                ColumnHeadersHeight = Math.Max(value, 4)
            End Set
        End Property
        Public Property HeaderFont() As Font
            Get
                ' Falls back to the grid's Font while the header style has none.
                Return If(ColumnHeadersDefaultCellStyle.Font, Font)
            End Get
            Set(ByVal value As Font)
                ColumnHeadersDefaultCellStyle.Font = value
            End Set
        End Property
        Public Property FullRowSelect() As Boolean
            Get
                Return SelectionMode = DataGridViewSelectionMode.FullRowSelect
            End Get
            Set(ByVal value As Boolean)
                SelectionMode = If(value, DataGridViewSelectionMode.FullRowSelect, DataGridViewSelectionMode.CellSelect)
            End Set
        End Property
        Public Property HeaderBackColor() As Color
            Get
                Return ColumnHeadersDefaultCellStyle.BackColor
            End Get
            Set(ByVal value As Color)
                ColumnHeadersDefaultCellStyle.BackColor = value
            End Set
        End Property
        Public Property HeaderForeColor() As Color
            Get
                Return ColumnHeadersDefaultCellStyle.ForeColor
            End Get
            Set(ByVal value As Color)
                ColumnHeadersDefaultCellStyle.ForeColor = value
            End Set
        End Property
        ''' <summary>The colours of the rows, not only of the empty area.</summary>
        Public Overrides Property BackColor() As Color
            Get
                Return DefaultCellStyle.BackColor
            End Get
            Set(ByVal value As Color)
                ' Sets the control, the cells' default and BackgroundColor, which is the area
                ' below the last row; the getter reads the cells' default.
                MyBase.BackColor = value
                DefaultCellStyle.BackColor = value
                BackgroundColor = value
            End Set
        End Property
        Public Overrides Property ForeColor() As Color
            Get
                Return DefaultCellStyle.ForeColor
            End Get
            Set(ByVal value As Color)
                MyBase.ForeColor = value
                DefaultCellStyle.ForeColor = value
            End Set
        End Property
        Public Property AlternatingBackColor() As Color
            Get
                ' An empty alternating colour reads as the main one.
                Return If(AlternatingRowsDefaultCellStyle.BackColor.IsEmpty, BackColor, AlternatingRowsDefaultCellStyle.BackColor)
            End Get
            Set(ByVal value As Color)
                AlternatingRowsDefaultCellStyle.BackColor = value
            End Set
        End Property
        Public Property AlternatingForeColor() As Color
            Get
                Return If(AlternatingRowsDefaultCellStyle.ForeColor.IsEmpty, ForeColor, AlternatingRowsDefaultCellStyle.ForeColor)
            End Get
            Set(ByVal value As Color)
                AlternatingRowsDefaultCellStyle.ForeColor = value
            End Set
        End Property
        Public Property SelectionBackColor() As Color
            Get
                Return DefaultCellStyle.SelectionBackColor
            End Get
            Set(ByVal value As Color)
                DefaultCellStyle.SelectionBackColor = value
            End Set
        End Property
        Public Property SelectionForeColor() As Color
            Get
                Return DefaultCellStyle.SelectionForeColor
            End Get
            Set(ByVal value As Color)
                DefaultCellStyle.SelectionForeColor = value
            End Set
        End Property
        ''' <summary>The grid shows scroll bars as needed either way.</summary>
        Public Property AutoScroll As Boolean
        ''' <summary>Arrow keys move the active cell only when this is on.</summary>
        Public Property KeyNavigation As Boolean
        Public ReadOnly Property ScrollWidth() As Integer
            Get
                ' The system's scroll bar width, not a value read from the grid.
                Return SystemInformation.VerticalScrollBarWidth
            End Get
        End Property
        Public ReadOnly Property RowHeaderWidth() As Integer
            Get
                Return If(RowHeadersVisible, RowHeadersWidth, 0)
            End Get
        End Property
        ''' <summary>Vertical scroll position in pixels; 0 is the top.</summary>
        Public Property ScrollVPos() As Integer
            Get
                ' Assumes every row has RowHeight: first shown row 4 at height 20 gives 80. With
                ' no row shown the index is -1, and 0 is returned.
                Return Math.Max(FirstDisplayedScrollingRowIndex, 0) * RowHeight
            End Get
            Set(ByVal value As Integer)
                ' Rounds down to a whole row and stops at the last row: 95 at height 20 shows row
                ' 4 first. Ignored when the grid has no rows.
                If MyBase.Rows.Count > 0 Then FirstDisplayedScrollingRowIndex = Math.Min(value \ RowHeight, MyBase.Rows.Count - 1)
            End Set
        End Property

        ' ---- cells ----
        Friend Function CellData(ByVal r As Integer, ByVal c As Integer) As Object
            Dim dm As String = m_Columns(c).DataMember
            ' A field the record lacks reads as Nothing.
            If Not m_Rows(r).Has(dm) Then Return Nothing
            Return m_Rows(r)(dm)
        End Function
        Friend Sub SetCellData(ByVal r As Integer, ByVal c As Integer, ByVal value As Object)
            Dim dm As String = m_Columns(c).DataMember
            ' Writes to fields the record lacks are dropped.
            If Not m_Rows(r).Has(dm) Then Return
            m_Rows(r)(dm) = value
            ' The grid may not hold this row or column yet, so the grid cell is only updated when
            ' it exists.
            If r < MyBase.Rows.Count AndAlso c < MyBase.ColumnCount Then
                ' Raised so that OnCellValueChanged does not write the same value back into the
                ' record.
                m_Syncing = True
                MyBase.Rows(r).Cells(c).Value = GridValue(r, c)
                m_Syncing = False
            End If
        End Sub
        Friend Function CellText(ByVal r As Integer, ByVal c As Integer) As String
            Dim st As Style = FindStyle(m_Columns(c).Style)
            ' A column without a matching style is formatted through a new default Style.
            If st Is Nothing Then st = New Style
            Return st.Format(CellData(r, c))
        End Function
        Private Function FindStyle(ByVal Name As String) As Style
            For Each st As Style In m_Styles
                ' Names match without regard to case, and the first match wins.
                If String.Compare(st.Name, Name, StringComparison.OrdinalIgnoreCase) = 0 Then Return st
            Next
            Return Nothing
        End Function
        Private Shared Function IsChecked(ByVal v As Object) As Boolean
            If v Is Nothing OrElse TypeOf v Is DBNull Then Return False
            ' Booleans pass through unchanged.
            If TypeOf v Is Boolean Then Return v
            ' Any other value counts by its numeric text: "1" or "2.5" is checked, while "0" or
            ' non-numeric text is not.
            Return Val(v.ToString()) <> 0
        End Function
        Private Function GridValue(ByVal r As Integer, ByVal c As Integer) As Object
            ' Checkbox columns get a Boolean, which is the value their DataGridViewCheckBoxColumn
            ' cells display.
            If m_Columns(c).CellEdit = CellEditType.CheckBoxEditor Then Return IsChecked(CellData(r, c))
            Return CellData(r, c)
        End Function
        Private Shared Function ToContent(ByVal a As Alignment) As DataGridViewContentAlignment
            Select Case a
                ' Only middle alignments are produced; anything that is not right or centre
                ' becomes left.
                Case Alignment.Right, Alignment.MiddleRight : Return DataGridViewContentAlignment.MiddleRight
                Case Alignment.MiddleCenter : Return DataGridViewContentAlignment.MiddleCenter
                Case Else : Return DataGridViewContentAlignment.MiddleLeft
            End Select
        End Function

        ' ---- keeping the DataGridView in step with Columns and Rows ----
        Private Sub SyncColumns()
            m_Syncing = True
            Try
                ' Rows are cleared before columns; SyncRows refills them at the end.
                MyBase.Rows.Clear()
                MyBase.Columns.Clear()
                For i As Integer = 0 To m_Columns.Count - 1
                    Dim c As Column = m_Columns(i)
                    ' Each column is hooked again, so a later change to it rebuilds the grid.
                    c.Changed = AddressOf SyncColumns
                    Dim gc As DataGridViewColumn
                    If c.CellEdit = CellEditType.CheckBoxEditor Then
                        gc = New DataGridViewCheckBoxColumn
                    Else
                        gc = New DataGridViewTextBoxColumn
                    End If
                    gc.HeaderText = c.HeaderText
                    gc.MinimumWidth = 2
                    ' Never narrower than the 2-pixel minimum set on the line above.
                    gc.Width = Math.Max(c.Width, 2)
                    ' No sorting, so grid row r always stays record r.
                    gc.SortMode = DataGridViewColumnSortMode.NotSortable
                    ' Only FullCellEdit columns accept typing; checkbox and custom edits are
                    ' driven from OnCellClick.
                    gc.ReadOnly = c.CellEdit <> CellEditType.FullCellEdit
                    gc.HeaderCell.Style.Alignment = ToContent(c.Alignment)
                    ' The first DockedColumns columns are frozen.
                    gc.Frozen = i < m_Docked
                    MyBase.Columns.Add(gc)
                Next
            Finally
                m_Syncing = False
            End Try
            ' Clearing the columns emptied the rows, so they are refilled.
            SyncRows()
        End Sub
        Private Sub SyncRows()
            m_Syncing = True
            Try
                MyBase.Rows.Clear()
                ' Without columns the grid holds no cells, and its rows stay empty.
                If MyBase.ColumnCount > 0 Then
                    For r As Integer = 0 To m_Rows.Count - 1
                        ' One value per grid column, taken from Columns by the same index.
                        Dim values(MyBase.ColumnCount - 1) As Object
                        For c As Integer = 0 To values.Length - 1
                            values(c) = GridValue(r, c)
                        Next
                        MyBase.Rows.Add(values)
                        ' The height is applied to each row as well, once the row exists.
                        MyBase.Rows(r).Height = RowHeight
                    Next
                End If
            Finally
                m_Syncing = False
            End Try
            ' Only the upper end needs clamping here: active 5 with 3 rows becomes 2, and with no
            ' rows it becomes -1.
            m_Active = Math.Min(m_Active, m_Rows.Count - 1)
            ShowActive()
        End Sub
        Private Sub ShowActive()
            m_Syncing = True
            Try
                ' No active row, no columns, or a row the grid does not hold leaves no current
                ' cell.
                If m_Active < 0 OrElse MyBase.ColumnCount = 0 OrElse m_Active >= MyBase.Rows.Count Then
                    CurrentCell = Nothing
                Else
                    ' Keeps the current column when moving between rows, and otherwise uses the
                    ' first column.
                    Dim c As Integer = If(CurrentCell Is Nothing, 0, CurrentCell.ColumnIndex)
                    CurrentCell = MyBase.Rows(m_Active).Cells(c)
                End If
            Finally
                m_Syncing = False
            End Try
            ' Repaints so that rows pick up their selection style in OnCellFormatting.
            Invalidate()
        End Sub
        Protected Overrides Sub OnCurrentCellChanged(ByVal e As System.EventArgs)
            MyBase.OnCurrentCellChanged(e)
            ' Events raised by this code, or raised before the constructor has created m_Rows, are
            ' ignored; only other moves update m_Active.
            If m_Syncing OrElse m_Rows Is Nothing Then Return
            m_Active = If(CurrentCell Is Nothing, -1, CurrentCell.RowIndex)
        End Sub
        Protected Overrides Sub OnColumnWidthChanged(ByVal e As DataGridViewColumnEventArgs)
            MyBase.OnColumnWidthChanged(e)
            ' A user resize is written back into the matching Column.
            If Not m_Syncing AndAlso m_Columns IsNot Nothing AndAlso e.Column.Index < m_Columns.Count Then m_Columns(e.Column.Index).SetWidthQuiet(e.Column.Width)
        End Sub
        Protected Overrides Sub OnCellValueChanged(ByVal e As DataGridViewCellEventArgs)
            MyBase.OnCellValueChanged(e)
            ' Programmatic changes, header cells and rows outside m_Rows are not written back.
            If m_Syncing OrElse m_Rows Is Nothing OrElse e.RowIndex < 0 OrElse e.RowIndex >= m_Rows.Count Then Return
            SetCellData(e.RowIndex, e.ColumnIndex, MyBase.Rows(e.RowIndex).Cells(e.ColumnIndex).Value)
        End Sub
        Protected Overrides Sub OnCellFormatting(ByVal e As DataGridViewCellFormattingEventArgs)
            MyBase.OnCellFormatting(e)
            If e.RowIndex < 0 OrElse e.RowIndex >= m_Rows.Count OrElse e.ColumnIndex >= m_Columns.Count Then Return
            Dim col As Column = m_Columns(e.ColumnIndex)
            ' The active row uses SelectionStyle, odd rows use AlternatingStyle and the others use
            ' Style: an inactive row 3 takes AlternatingStyle, and row 4 takes Style.
            Dim st As Style = FindStyle(If(e.RowIndex = m_Active, col.SelectionStyle, If(e.RowIndex Mod 2 = 1, col.AlternatingStyle, col.Style)))
            ' Alignment comes from the style when one matches, and otherwise from the column.
            e.CellStyle.Alignment = ToContent(If(st Is Nothing, col.Alignment, st.TextAlignment))
            If st IsNot Nothing AndAlso st.HasFont Then e.CellStyle.Font = st.Font
            ' Checkbox cells keep their Boolean. All other cells show the style-formatted record
            ' value, and FormattingApplied stops the grid from formatting it again.
            If col.CellEdit <> CellEditType.CheckBoxEditor Then
                e.Value = CellText(e.RowIndex, e.ColumnIndex)
                e.FormattingApplied = True
            End If
        End Sub

        ' ---- user actions ----
        Protected Overrides Sub OnCellMouseDown(ByVal e As DataGridViewCellMouseEventArgs)
            ' Read before the base call, because that call moves the current cell and so changes
            ' m_Active through OnCurrentCellChanged.
            m_ClickOnActive = e.RowIndex >= 0 AndAlso e.RowIndex = m_Active
            MyBase.OnCellMouseDown(e)
        End Sub
        Protected Overrides Sub OnCellClick(ByVal e As DataGridViewCellEventArgs)
            MyBase.OnCellClick(e)
            If e.RowIndex < 0 OrElse e.RowIndex >= m_Rows.Count OrElse e.ColumnIndex < 0 OrElse e.ColumnIndex >= m_Columns.Count Then Return
            Dim col As Column = m_Columns(e.ColumnIndex)
            ' GridEditMode is this namespace's EditMode under an alias, because EditMode alone
            ' names the inherited DataGridView property. Outside DirectEditing, a click edits only
            ' when its row was already active, so the first click just selects.
            If col.EditMode <> GridEditMode.DirectEditing AndAlso Not m_ClickOnActive Then Return
            Select Case col.CellEdit
                Case CellEditType.CheckBoxEditor
                    Dim old As Object = CellData(e.RowIndex, e.ColumnIndex)
                    Dim now As Boolean = Not IsChecked(old)
                    ' The stored type is kept: a Boolean flips as a Boolean, and anything else
                    ' becomes 1 or 0, so "0" becomes 1.
                    SetCellData(e.RowIndex, e.ColumnIndex, If(TypeOf old Is Boolean, CObj(now), CObj(If(now, 1, 0))))
                    RaiseEvent CheckBoxEdit(Me, New CheckBoxEditEventArgs(e.RowIndex, e.ColumnIndex, now))
                Case CellEditType.ComboBox
                    ' A ComboBox column without an editor control does nothing on click.
                    If col.CellEditCustomControl IsNot Nothing Then BeginCustomEdit(e.RowIndex, e.ColumnIndex)
                Case CellEditType.FullCellEdit
                    ' True selects the whole cell text when editing begins.
                    BeginEdit(True)
            End Select
        End Sub
        Protected Overrides Sub OnColumnHeaderMouseClick(ByVal e As DataGridViewCellMouseEventArgs)
            MyBase.OnColumnHeaderMouseClick(e)
            ' Row -1 marks a header cell.
            RaiseEvent HeaderClick(Me, New CellEventArgs(-1, e.ColumnIndex))
        End Sub
        Protected Overrides Function ProcessDataGridViewKey(ByVal e As KeyEventArgs) As Boolean
            Select Case e.KeyCode
                Case Keys.Up, Keys.Down, Keys.Left, Keys.Right, Keys.PageUp, Keys.PageDown
                    ' Returning True swallows the key, so with KeyNavigation off these keys do
                    ' nothing; other keys reach the grid as usual.
                    If Not KeyNavigation Then Return True
            End Select
            Return MyBase.ProcessDataGridViewKey(e)
        End Function

        ''' <summary>Puts the column's editor control over the cell, in the coordinates of its own parent.</summary>
        Private Sub BeginCustomEdit(ByVal r As Integer, ByVal c As Integer)
            ' Closes any custom editor still open, and any in-place edit, before opening this one.
            EndEdit()
            Dim ctl As Control = m_Columns(c).CellEditCustomControl
            m_EditArgs = New CustomEditEventArgs(ctl, New Cell(Me, r, c))
            ' Raised before placement, so handlers can load the control with this cell's value.
            RaiseEvent BeforeCustomEdit(Me, m_EditArgs)
            ' False asks for the whole cell rectangle, even where part of it is scrolled out of
            ' view.
            Dim rc As Rectangle = GetCellDisplayRectangle(c, r, False)
            Dim p As Point = PointToScreen(rc.Location)
            ' Grid client coordinates pass through screen coordinates into those of the control's
            ' own parent, which need not be the grid.
            If ctl.Parent IsNot Nothing Then p = ctl.Parent.PointToClient(p)
            ctl.SetBounds(p.X, p.Y, rc.Width, rc.Height)
            ' Leaving the control or pressing Enter in it ends the edit; EndCustomEdit removes
            ' both handlers so they do not pile up over repeated edits.
            AddHandler ctl.Leave, AddressOf CustomEditLeave
            AddHandler ctl.KeyDown, AddressOf CustomEditKey
            ctl.Visible = True
            ctl.BringToFront()
            ctl.Focus()
        End Sub
        Private Sub EndCustomEdit()
            Dim a As CustomEditEventArgs = m_EditArgs
            If a Is Nothing Then Return
            ' Cleared first, so a call made while this one is still running returns at once.
            m_EditArgs = Nothing
            RemoveHandler a.Control.Leave, AddressOf CustomEditLeave
            RemoveHandler a.Control.KeyDown, AddressOf CustomEditKey
            ' Handlers see the control before it is hidden.
            RaiseEvent AfterCustomEdit(Me, a)
            a.Control.Visible = False
            Invalidate()
        End Sub
        Private Sub CustomEditLeave(ByVal sender As Object, ByVal e As System.EventArgs)
            EndCustomEdit()
        End Sub
        Private Sub CustomEditKey(ByVal sender As Object, ByVal e As KeyEventArgs)
            If e.KeyCode = Keys.Enter Then EndCustomEdit()
        End Sub
    End Class

End Namespace
