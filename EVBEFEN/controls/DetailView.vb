' Lays out and paints a list of label/value lines in a scrolling panel. Each Item reports every
' property change to its owning DetailView through Relayout, which measures all lines to set the
' scrollable height and then repaints; Relayout itself sets the owner link on each item in the
' collection. OnPaint repeats the same per-line measuring, offset by the scroll position, so
' layout and drawing agree only while both advance by the same amounts. A line keeps its fixed
' height unless it is an ItemTextBox with both AutoHeight and MultiLine, which grows to fit its
' wrapped text.
Imports Renvaren.Controls.SmartGrid

Namespace Renvaren.Controls.DetailView

    Public Enum RenvarenArrowStyle
        None
        Themes
    End Enum

    Public Enum RenvarenItemStyle
        [Default]
    End Enum

    ''' <summary>
    ''' Rectangle makes Framed true for any Item; an ItemTextBox can also be framed through Border.
    ''' </summary>
    Public Enum ItemBorder
        None
        Rectangle
    End Enum

    ''' <summary>One label/value line of a DetailView. A change redraws the view that holds it.</summary>
    Public Class Item
        ''' <summary>
        ''' Set by DetailView.Relayout; Nothing until the item is in a view's Items and that view
        ''' has laid out, so earlier changes redraw nothing.
        ''' </summary>
        Friend Owner As DetailView
        Private m_Label As String = ""
        Private m_Text As String = ""
        ''' <summary>
        ''' A negative value means the view's LabelWidth is used.
        ''' </summary>
        Private m_LabelWidth As Integer = -1
        ''' <summary>
        ''' The fixed line height, and also the minimum height of a growing line.
        ''' </summary>
        Private m_Height As Integer = 16
        ''' <summary>
        ''' Nothing means the view's Font is used for measuring and drawing.
        ''' </summary>
        Private m_TextFont As Font
        Private m_LabelFont As Font
        Private m_TextAlign As HorizontalAlignment = HorizontalAlignment.Left
        Private m_LabelAlignment As HorizontalAlignment = HorizontalAlignment.Left
        Private m_ItemBorder As ItemBorder

        Protected Sub Changed()
            ' Relayout recomputes the total height and invalidates, so every setter below redraws
            ' the whole view.
            If Owner IsNot Nothing Then Owner.Relayout()
        End Sub
        Public Property Style As RenvarenItemStyle
        Public Property Label() As String
            Get
                Return m_Label
            End Get
            Set(ByVal value As String)
                m_Label = value
                Changed()
            End Set
        End Property
        Public Property Text() As String
            Get
                Return m_Text
            End Get
            Set(ByVal value As String)
                m_Text = value
                Changed()
            End Set
        End Property
        ''' <summary>-1 takes the view's LabelWidth.</summary>
        Public Property LabelWidth() As Integer
            Get
                Return m_LabelWidth
            End Get
            Set(ByVal value As Integer)
                m_LabelWidth = value
                Changed()
            End Set
        End Property
        Public Property Height() As Integer
            Get
                Return m_Height
            End Get
            Set(ByVal value As Integer)
                m_Height = value
                Changed()
            End Set
        End Property
        ''' <summary>The view's font until one is set.</summary>
        Public Property TextFont() As Font
            Get
                Return m_TextFont
            End Get
            Set(ByVal value As Font)
                m_TextFont = value
                Changed()
            End Set
        End Property
        Public Property LabelFont() As Font
            Get
                Return m_LabelFont
            End Get
            Set(ByVal value As Font)
                m_LabelFont = value
                Changed()
            End Set
        End Property
        Public Property TextAlign() As HorizontalAlignment
            Get
                Return m_TextAlign
            End Get
            Set(ByVal value As HorizontalAlignment)
                m_TextAlign = value
                Changed()
            End Set
        End Property
        Public Property LabelAlignment() As HorizontalAlignment
            Get
                Return m_LabelAlignment
            End Get
            Set(ByVal value As HorizontalAlignment)
                m_LabelAlignment = value
                Changed()
            End Set
        End Property
        Public Property ItemBorder() As ItemBorder
            Get
                Return m_ItemBorder
            End Get
            Set(ByVal value As ItemBorder)
                m_ItemBorder = value
                Changed()
            End Set
        End Property
        ''' <summary>Whether the value box has a frame.</summary>
        Friend Overridable ReadOnly Property Framed() As Boolean
            Get
                Return m_ItemBorder = ItemBorder.Rectangle
            End Get
        End Property
        ''' <summary>Whether the line grows to show all of its text.</summary>
        Friend Overridable ReadOnly Property Grows() As Boolean
            Get
                ' A plain item never grows and always keeps its Height.
                Return False
            End Get
        End Property
    End Class

    ''' <summary>
    ''' An Item whose value box can be framed through Border and can grow to fit wrapped text; its
    ''' setters redraw like the base ones.
    ''' </summary>
    Public Class ItemTextBox
        Inherits Item
        Private m_AutoHeight As Boolean
        Private m_Border As Boolean
        Private m_MultiLine As Boolean

        Public Property AutoHeight() As Boolean
            Get
                Return m_AutoHeight
            End Get
            Set(ByVal value As Boolean)
                m_AutoHeight = value
                Changed()
            End Set
        End Property
        Public Property Border() As Boolean
            Get
                Return m_Border
            End Get
            Set(ByVal value As Boolean)
                m_Border = value
                Changed()
            End Set
        End Property
        Public Property MultiLine() As Boolean
            Get
                Return m_MultiLine
            End Get
            Set(ByVal value As Boolean)
                m_MultiLine = value
                Changed()
            End Set
        End Property
        Friend Overrides ReadOnly Property Framed() As Boolean
            Get
                ' Either Border or the inherited ItemBorder frames the box.
                Return m_Border OrElse MyBase.Framed
            End Get
        End Property
        Friend Overrides ReadOnly Property Grows() As Boolean
            Get
                ' Both flags are needed; AutoHeight alone or MultiLine alone keeps the fixed
                ' Height.
                Return m_AutoHeight AndAlso m_MultiLine
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Shows Items one under the other, each a label of LabelWidth, a gap of SeparatorWidth and its
    ''' text; it scrolls when they do not fit. Display only.
    ''' </summary>
    Public Class DetailView
        Inherits Panel

        ''' <summary>
        ''' Created with Relayout as its callback.
        ''' </summary>
        Private ReadOnly m_Items As NotifyingCollection(Of Item)
        ''' <summary>
        ''' The label width for items whose own LabelWidth is negative.
        ''' </summary>
        Private m_LabelWidth As Integer = 70
        ''' <summary>
        ''' Serves both as the horizontal gap between label and text and as the vertical gap after
        ''' each line.
        ''' </summary>
        Private m_SeparatorWidth As Integer = 2

        Public Sub New()
            ' Assigned first, so that Relayout can walk it.
            m_Items = New NotifyingCollection(Of Item)(AddressOf Relayout)
            ' The vertical scroll bar appears once the AutoScrollMinSize set by Relayout exceeds
            ' the client height.
            AutoScroll = True
            DoubleBuffered = True
            ResizeRedraw = True
            BackColor = SystemColors.Window
        End Sub

        Public ReadOnly Property Items() As NotifyingCollection(Of Item)
            Get
                Return m_Items
            End Get
        End Property
        Public Property ArrowStyle As RenvarenArrowStyle
        ''' <summary>Up and Down scroll by a line when this is on.</summary>
        Public Property KeyNavigation As Boolean
        Public Property LabelWidth() As Integer
            Get
                Return m_LabelWidth
            End Get
            Set(ByVal value As Integer)
                m_LabelWidth = value
                Relayout()
            End Set
        End Property
        Public Property SeparatorWidth() As Integer
            Get
                Return m_SeparatorWidth
            End Get
            Set(ByVal value As Integer)
                m_SeparatorWidth = value
                Relayout()
            End Set
        End Property

        Private Function LabelW(ByVal it As Item) As Integer
            ' A negative per-item width takes the view's width: -1 with the default 70 gives 70.
            Return If(it.LabelWidth < 0, m_LabelWidth, it.LabelWidth)
        End Function
        Private Function TextW(ByVal it As Item) As Integer
            ' Whatever is left after the label and the gap, at least 1: client width 300, label 70
            ' and gap 2 give 228.
            Return Math.Max(ClientSize.Width - LabelW(it) - m_SeparatorWidth, 1)
        End Function
        Private Function LineHeight(ByVal g As Graphics, ByVal it As Item) As Integer
            ' Fixed lines ignore how long their text is.
            If Not it.Grows Then Return it.Height
            ' Measures the text wrapped at the width of the text column.
            Dim sz As SizeF = g.MeasureString(it.Text, If(it.TextFont, Font), TextW(it))
            ' Adds two pixels of margin to the rounded-up text height and never goes below Height:
            ' text 45.3 high gives 48.
            Return Math.Max(it.Height, CInt(Math.Ceiling(sz.Height)) + 2)
        End Function
        Friend Sub Relayout()
            ' Guards against calls made before the constructor has created m_Items.
            If m_Items Is Nothing Then Return
            For Each it As Item In m_Items
                ' Owner is reassigned on every pass, so items added since the last layout start
                ' reporting their changes.
                it.Owner = Me
            Next
            ' Measuring needs a window handle; OnHandleCreated calls back here once the handle
            ' exists.
            If Not IsHandleCreated Then Return
            Dim total As Integer = 0
            Using g As Graphics = CreateGraphics()
                For Each it As Item In m_Items
                    ' Each line adds its height plus one separator, so three 16-pixel lines with a
                    ' gap of 2 give 54.
                    total += LineHeight(g, it) + m_SeparatorWidth
                Next
            End Using
            ' A width of 0 keeps the panel from scrolling sideways; only the height is laid out.
            AutoScrollMinSize = New Size(0, total)
            Invalidate()
        End Sub

        Protected Overrides Sub OnHandleCreated(ByVal e As System.EventArgs)
            MyBase.OnHandleCreated(e)
            ' The first layout that really measures, because Relayout skipped measuring until the
            ' handle existed.
            Relayout()
        End Sub
        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            ' AutoScrollPosition.Y is zero or negative, so once scrolled, the lines start above
            ' the client area.
            Dim y As Integer = AutoScrollPosition.Y
            Using fore As New SolidBrush(ForeColor), sf As New StringFormat
                For Each it As Item In m_Items
                    Dim h As Integer = LineHeight(e.Graphics, it)
                    Dim lab As New Rectangle(0, y, LabelW(it), h)
                    Dim txt As New Rectangle(lab.Right + m_SeparatorWidth, y, TextW(it), h)
                    ' Growing lines start at the top so wrapped text reads downward; fixed lines
                    ' are centred vertically.
                    sf.LineAlignment = If(it.Grows, StringAlignment.Near, StringAlignment.Center)
                    sf.Alignment = ToAlign(it.LabelAlignment)
                    e.Graphics.DrawString(it.Label, If(it.LabelFont, Font), fore, lab, sf)
                    sf.Alignment = ToAlign(it.TextAlign)
                    e.Graphics.DrawString(it.Text, If(it.TextFont, Font), fore, txt, sf)
                    ' One pixel less in width and height keeps the right and bottom edges inside
                    ' the text rectangle.
                    If it.Framed Then e.Graphics.DrawRectangle(SystemPens.ControlDark, txt.X, txt.Y, txt.Width - 1, txt.Height - 1)
                    ' Advances by the same height plus separator that Relayout sums, which keeps
                    ' the scroll range and the drawing in agreement.
                    y += h + m_SeparatorWidth
                Next
            End Using
        End Sub
        Private Shared Function ToAlign(ByVal a As HorizontalAlignment) As StringAlignment
            If a = HorizontalAlignment.Right Then Return StringAlignment.Far
            If a = HorizontalAlignment.Center Then Return StringAlignment.Center
            Return StringAlignment.Near
        End Function
        Protected Overrides Function IsInputKey(ByVal keyData As Keys) As Boolean
            ' Without this, Up and Down would move focus and never reach OnKeyDown.
            If keyData = Keys.Up OrElse keyData = Keys.Down Then Return KeyNavigation
            Return MyBase.IsInputKey(keyData)
        End Function
        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            If Not KeyNavigation OrElse (e.KeyCode <> Keys.Up AndAlso e.KeyCode <> Keys.Down) Then Return
            ' Each key press moves 20 pixels.
            Dim stepY As Integer = If(e.KeyCode = Keys.Down, 20, -20)
            ' The getter reports a negative offset and the setter takes a positive one, hence the
            ' sign flip: when scrolled 40, Down sets 60; Up near the top stops at 0.
            AutoScrollPosition = New Point(0, Math.Max(-AutoScrollPosition.Y + stepY, 0))
        End Sub
    End Class

End Namespace
