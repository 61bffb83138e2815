Namespace Renvaren.Controls.SmartGrid

    Public Enum Alignment
        Left
        Right
        MiddleLeft
        MiddleCenter
        MiddleRight
    End Enum

    ''' <summary>How a column's cells are edited; None (the default) leaves them read-only.</summary>
    Public Enum CellEditType
        None
        ComboBox
        CheckBoxEditor
        FullCellEdit
    End Enum

    ''' <summary>DirectEditing opens the editor (or ticks the box) on the first click; the others on
    ''' a click on a cell of the row that is already active.</summary>
    Public Enum EditMode
        None
        ClickAndOne
        DirectEditing
        FullScreenEditor
    End Enum

    ''' <summary>A list that tells its owner of every change, so the grid or list redraws.</summary>
    Public Class NotifyingCollection(Of T)
        Inherits System.Collections.ObjectModel.Collection(Of T)
        Private ReadOnly m_Changed As Action
        Private m_Quiet As Boolean

        Friend Sub New(ByVal Changed As Action)
            m_Changed = Changed
        End Sub
        ''' <summary>Replaces every item with one notification.</summary>
        Friend Sub Reset(ByVal Items As IEnumerable(Of T))
            m_Quiet = True
            Clear()
            For Each it As T In Items
                Add(it)
            Next
            m_Quiet = False
            m_Changed()
        End Sub
        Private Sub Notify()
            If Not m_Quiet Then m_Changed()
        End Sub
        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As T)
            MyBase.InsertItem(index, item)
            Notify()
        End Sub
        Protected Overrides Sub SetItem(ByVal index As Integer, ByVal item As T)
            MyBase.SetItem(index, item)
            Notify()
        End Sub
        Protected Overrides Sub RemoveItem(ByVal index As Integer)
            MyBase.RemoveItem(index)
            Notify()
        End Sub
        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            Notify()
        End Sub
    End Class

    ''' <summary>A named cell style; columns name it in Style, SelectionStyle and AlternatingStyle.
    ''' FormatString is either composite ("{0:F}") or a bare pattern ("#,##0.00").</summary>
    Public Class Style
        Private m_Font As Font
        Public Property Name As String = ""
        Public Property FormatString As String = ""
        Public Property TextAlignment As Alignment = Alignment.MiddleLeft
        ''' <summary>The grid's font is used until one is set.</summary>
        Public Property Font() As Font
            Get
                Return If(m_Font, Control.DefaultFont)
            End Get
            Set(ByVal value As Font)
                m_Font = value
            End Set
        End Property
        Friend ReadOnly Property HasFont As Boolean
            Get
                Return m_Font IsNot Nothing
            End Get
        End Property

        Friend Function Format(ByVal v As Object) As String
            If v Is Nothing OrElse TypeOf v Is DBNull Then Return ""
            Try
                If FormatString.Contains("{0") Then Return String.Format(FormatString, v)
                If FormatString <> "" AndAlso TypeOf v Is IFormattable Then Return DirectCast(v, IFormattable).ToString(FormatString, Nothing)
            Catch ex As FormatException
            End Try
            Return v.ToString()
        End Function
    End Class

    Public Class Column
        Private m_Width As Integer = 80
        Private m_HeaderText As String = ""
        Private m_DataMember As String = ""
        Private m_CellEdit As CellEditType
        Private m_EditMode As EditMode
        Private m_Custom As Control
        Private m_Alignment As Alignment = Alignment.MiddleLeft
        ''' <summary>Set by the grid: a change after the column was added re-lays the grid out.</summary>
        Friend Changed As Action

        Public Sub New()
        End Sub
        Public Sub New(ByVal Width As Integer, ByVal HeaderText As String, ByVal DataMember As String)
            m_Width = Width
            m_HeaderText = HeaderText
            m_DataMember = DataMember
        End Sub
        Private Sub Change()
            If Changed IsNot Nothing Then Changed()
        End Sub
        Public Property Style As String = ""
        Public Property SelectionStyle As String = ""
        Public Property AlternatingStyle As String = ""
        Public Property Width() As Integer
            Get
                Return m_Width
            End Get
            Set(ByVal value As Integer)
                m_Width = value
                Change()
            End Set
        End Property
        ''' <summary>Kept without a re-layout when the user drags the column's edge.</summary>
        Friend Sub SetWidthQuiet(ByVal value As Integer)
            m_Width = value
        End Sub
        Public Property HeaderText() As String
            Get
                Return m_HeaderText
            End Get
            Set(ByVal value As String)
                m_HeaderText = value
                Change()
            End Set
        End Property
        ''' <summary>The field of the row that the column shows.</summary>
        Public Property DataMember() As String
            Get
                Return m_DataMember
            End Get
            Set(ByVal value As String)
                m_DataMember = value
                Change()
            End Set
        End Property
        ''' <summary>Header alignment, and the cells' when no style of the column is found.</summary>
        Public Property Alignment() As Alignment
            Get
                Return m_Alignment
            End Get
            Set(ByVal value As Alignment)
                m_Alignment = value
                Change()
            End Set
        End Property
        Public Property CellEdit() As CellEditType
            Get
                Return m_CellEdit
            End Get
            Set(ByVal value As CellEditType)
                m_CellEdit = value
                Change()
            End Set
        End Property
        Public Property EditMode() As EditMode
            Get
                Return m_EditMode
            End Get
            Set(ByVal value As EditMode)
                m_EditMode = value
                Change()
            End Set
        End Property
        ''' <summary>The form's own editor (a ComboBox) that a ComboBox column shows over the cell.</summary>
        Public Property CellEditCustomControl() As Control
            Get
                Return m_Custom
            End Get
            Set(ByVal value As Control)
                m_Custom = value
                Change()
            End Set
        End Property
    End Class

    ''' <summary>The field names of a row's values, in order.</summary>
    Public Class Mapping
        Friend ReadOnly Names() As String

        Public Sub New(ByVal Names() As String)
            Me.Names = Names
        End Sub
        Friend Function IndexOf(ByVal Name As String) As Integer
            If Name Is Nothing Then Return -1
            For i As Integer = 0 To Names.Length - 1
                If String.Compare(Names(i), Name, StringComparison.OrdinalIgnoreCase) = 0 Then Return i
            Next
            Return -1
        End Function
    End Class

    ''' <summary>One record: every field of it, whether a column shows it or not.</summary>
    Public Class Row
        Private ReadOnly m_Map As Mapping
        Private ReadOnly m_Values() As Object

        Public Sub New(ByVal Values As System.Collections.IEnumerable, ByVal Map As Mapping)
            m_Map = Map
            ReDim m_Values(Map.Names.Length - 1)
            Dim i As Integer = 0
            For Each v As Object In Values
                If i > m_Values.Length - 1 Then Exit For
                m_Values(i) = v
                i += 1
            Next
        End Sub
        ''' <summary>The value of a field; an unknown name throws ArgumentException.</summary>
        Default Public Property Item(ByVal Name As String) As Object
            Get
                Return m_Values(Index(Name))
            End Get
            Set(ByVal value As Object)
                m_Values(Index(Name)) = value
            End Set
        End Property
        Private Function Index(ByVal Name As String) As Integer
            Dim i As Integer = m_Map.IndexOf(Name)
            If i < 0 Then Throw New ArgumentException("Campo desconhecido: " & Name)
            Return i
        End Function
        Friend ReadOnly Property Names() As String()
            Get
                Return m_Map.Names
            End Get
        End Property
        Friend Function Has(ByVal Name As String) As Boolean
            Return m_Map.IndexOf(Name) >= 0
        End Function
    End Class

    ''' <summary>One cell of the grid: Text as shown, Data the field's value in the row.</summary>
    Public Class Cell
        Private ReadOnly m_Grid As SmartGrid
        Private ReadOnly m_Row As Integer
        Private ReadOnly m_Col As Integer

        Friend Sub New(ByVal Grid As SmartGrid, ByVal RowIndex As Integer, ByVal ColIndex As Integer)
            m_Grid = Grid
            m_Row = RowIndex
            m_Col = ColIndex
        End Sub
        Public ReadOnly Property Text() As String
            Get
                Return m_Grid.CellText(m_Row, m_Col)
            End Get
        End Property
        Public Property Data() As Object
            Get
                Return m_Grid.CellData(m_Row, m_Col)
            End Get
            Set(ByVal value As Object)
                m_Grid.SetCellData(m_Row, m_Col, value)
            End Set
        End Property
    End Class

    ''' <summary>Holds the query a grid or list loads; its connection is opened by the caller.</summary>
    Public Class DbConnector
        Public Property Command As System.Data.SqlClient.SqlCommand
        Public ReadOnly Property CommandText() As String
            Get
                If Command Is Nothing Then Return ""
                Return Command.CommandText
            End Get
        End Property
        ''' <summary>Runs the command and returns one Row per record, each with all its fields.</summary>
        Friend Function Fetch() As List(Of Row)
            Dim rows As New List(Of Row)
            Using rd As System.Data.IDataReader = Command.ExecuteReader()
                Dim names(rd.FieldCount - 1) As String
                For i As Integer = 0 To names.Length - 1
                    names(i) = rd.GetName(i)
                Next
                Dim map As New Mapping(names)
                While rd.Read()
                    Dim values(names.Length - 1) As Object
                    rd.GetValues(values)
                    rows.Add(New Row(values, map))
                End While
            End Using
            Return rows
        End Function
    End Class

    Public Class CellEventArgs
        Inherits System.EventArgs
        Public ReadOnly Property Row As Integer
        Public ReadOnly Property Column As Integer
        Public Sub New(ByVal Row As Integer, ByVal Column As Integer)
            Me.Row = Row
            Me.Column = Column
        End Sub
    End Class

    Public Class CheckBoxEditEventArgs
        Inherits CellEventArgs
        Public ReadOnly Property Checked As Boolean
        Public Sub New(ByVal Row As Integer, ByVal Column As Integer, ByVal Checked As Boolean)
            MyBase.New(Row, Column)
            Me.Checked = Checked
        End Sub
    End Class

    Public Class CustomEditEventArgs
        Inherits System.EventArgs
        Public ReadOnly Property Control As Control
        Public ReadOnly Property Cell As Cell
        Public Sub New(ByVal Control As Control, ByVal Cell As Cell)
            Me.Control = Control
            Me.Cell = Cell
        End Sub
    End Class

End Namespace
