' Stand-in for ComponentOne's C1FlexGrid (not to be had here): a cell grid drawn by itself, with
' fixed rows and columns, check cells, a new-row line, a cell button, sorting and the events the
' screens handle. Written from the project's own calls; only those members are here.

Imports System.ComponentModel
Imports System.Text.RegularExpressions

Namespace C1.Win.C1FlexGrid

    Public Enum CheckEnum
        None
        Checked
        Unchecked
    End Enum

    <Flags>
    Public Enum SortFlags
        None = 0
        Ascending = 1
        Descending = 2
    End Enum

    Public Enum ClearFlags
        Content = 1
        Style = 2
    End Enum

    Public Enum TextAlignEnum
        LeftCenter
        CenterCenter
    End Enum

    Public Enum AllowDraggingEnum
        None
    End Enum

    Public Enum AllowResizingEnum
        None
        Both
    End Enum

    Public Enum HighLightEnum
        Never
        WithFocus
    End Enum

    Public Enum SelectionModeEnum
        [Default]
        Row
        RowRange
    End Enum

    Public Enum FocusRectEnum
        None
    End Enum

    Public Class RowColEventArgs
        Inherits EventArgs
        Public ReadOnly Row As Integer
        Public ReadOnly Col As Integer
        Public Cancel As Boolean

        Public Sub New(ByVal Row As Integer, ByVal Col As Integer)
            Me.Row = Row
            Me.Col = Col
        End Sub
    End Class

    Public Class RangeEventArgs
        Inherits EventArgs
    End Class

    Public Class SortColEventArgs
        Inherits EventArgs
        Public ReadOnly Col As Integer
        Public Cancel As Boolean

        Public Sub New(ByVal Col As Integer)
            Me.Col = Col
        End Sub
    End Class

    Public Delegate Sub RowColEventHandler(ByVal sender As Object, ByVal e As RowColEventArgs)
    Public Delegate Sub RangeEventHandler(ByVal sender As Object, ByVal e As RangeEventArgs)
    Public Delegate Sub SortColEventHandler(ByVal sender As Object, ByVal e As SortColEventArgs)

    Public Class CellStyle
        Public Property Name As String
        Public Property BackColor As Color = Color.Empty
        Public Property TextAlign As TextAlignEnum = TextAlignEnum.LeftCenter
    End Class

    Public Class CellStyleCollection
        Private ReadOnly mStyles As New Dictionary(Of String, CellStyle)

        Public Function Add(ByVal Name As String) As CellStyle
            Dim cs As New CellStyle With {.Name = Name}
            mStyles(Name) = cs
            Return cs
        End Function
    End Class

    Public Class Column
        Friend ReadOnly Grid As C1FlexGrid
        Public Property Name As String = ""
        Public Property Width As Integer = 85
        Public Property ComboList As String = ""
        Public Property DataType As Type
        Public Property Sort As SortFlags
        Public ReadOnly Property Style As New CellStyle

        Friend Sub New(ByVal Grid As C1FlexGrid)
            Me.Grid = Grid
        End Sub

        ''' <summary>
        ''' The caption is the text of the first fixed row.
        ''' </summary>
        Public Property Caption() As String
            Get
                Return If(Grid.Rows.Fixed > 0, CStr(Grid(0, Index)), "")
            End Get
            Set(ByVal value As String)
                If Grid.Rows.Fixed > 0 Then Grid(0, Index) = value
            End Set
        End Property

        Public ReadOnly Property Index() As Integer
            Get
                Return Grid.Cols.IndexOf(Me)
            End Get
        End Property

        Public ReadOnly Property WidthDisplay() As Integer
            Get
                Return Width
            End Get
        End Property

        ''' <summary>
        ''' Left edge in the grid's unscrolled coordinates.
        ''' </summary>
        Public ReadOnly Property Left() As Integer
            Get
                Dim intLeft As Integer
                For intCol As Integer = 0 To Index - 1
                    intLeft += Grid.Cols(intCol).Width
                Next
                Return intLeft
            End Get
        End Property
    End Class

    Public Class ColumnCollection
        Private ReadOnly mGrid As C1FlexGrid
        Private ReadOnly mCols As New List(Of Column)
        ''' <summary>
        ''' This is 0 unless it is set; a new C1FlexGrid starts with one fixed column.
        ''' </summary>
        Public Property Fixed As Integer

        Friend Sub New(ByVal Grid As C1FlexGrid)
            mGrid = Grid
        End Sub

        Public Property Count() As Integer
            Get
                Return mCols.Count
            End Get
            Set(ByVal value As Integer)
                Do While mCols.Count < value
                    mCols.Add(New Column(mGrid))
                Loop
                If mCols.Count > value Then mCols.RemoveRange(value, mCols.Count - value)
                mGrid.Invalidate()
            End Set
        End Property

        Default Public ReadOnly Property Item(ByVal Index As Integer) As Column
            Get
                Return mCols(Index)
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal Name As String) As Column
            Get
                Return mCols.Find(Function(c) String.Equals(c.Name, Name, StringComparison.OrdinalIgnoreCase))
            End Get
        End Property

        Friend Function IndexOf(ByVal Col As Column) As Integer
            Return mCols.IndexOf(Col)
        End Function
    End Class

    Public Class Row
        Private ReadOnly mGrid As C1FlexGrid
        Friend ReadOnly Cells As New Dictionary(Of Integer, Object)
        Friend ReadOnly Styles As New Dictionary(Of Integer, CellStyle)
        Private mintHeight As Integer = -1

        Friend Sub New(ByVal Grid As C1FlexGrid)
            mGrid = Grid
        End Sub

        Default Public Property Item(ByVal Col As Integer) As Object
            Get
                Dim obj As Object = Nothing
                Cells.TryGetValue(Col, obj)
                Return obj
            End Get
            Set(ByVal value As Object)
                ' A check column keeps its values as Booleans.
                If value IsNot Nothing AndAlso Col < mGrid.Cols.Count AndAlso mGrid.Cols(Col).DataType Is GetType(Boolean) AndAlso Not TypeOf value Is Boolean Then value = CBool(value)
                Cells(Col) = value
                mGrid.Invalidate()
            End Set
        End Property

        Public Property Height() As Integer
            Get
                Return mintHeight
            End Get
            Set(ByVal value As Integer)
                mintHeight = value
                mGrid.Invalidate()
            End Set
        End Property

        Public Property HeightDisplay() As Integer
            Get
                Return If(mintHeight < 0, mGrid.Rows.DefaultSize, mintHeight)
            End Get
            Set(ByVal value As Integer)
                Height = value
            End Set
        End Property
    End Class

    Public Class RowCollection
        Private ReadOnly mGrid As C1FlexGrid
        Friend ReadOnly List As New List(Of Row)
        Public Property Fixed As Integer = 1
        Public Property DefaultSize As Integer = 17

        Friend Sub New(ByVal Grid As C1FlexGrid)
            mGrid = Grid
        End Sub

        Public Property Count() As Integer
            Get
                Return List.Count
            End Get
            Set(ByVal value As Integer)
                Do While List.Count < value
                    List.Add(New Row(mGrid))
                Loop
                If List.Count > value Then List.RemoveRange(value, List.Count - value)
                mGrid.Invalidate()
            End Set
        End Property

        Default Public ReadOnly Property Item(ByVal Index As Integer) As Row
            Get
                Return List(Index)
            End Get
        End Property
    End Class

    Public Class C1FlexGrid
        Inherits Control
        Implements ISupportInitialize

        Private Const CheckSize As Integer = 13
        Private Const ButtonWidth As Integer = 18

        Public ReadOnly Property Rows As RowCollection
        Public ReadOnly Property Cols As ColumnCollection
        Public ReadOnly Property Styles As New CellStyleCollection
        Public Property AllowEditing As Boolean = True
        Public Property AllowDelete As Boolean
        Public Property AllowDragging As AllowDraggingEnum
        Public Property AllowResizing As AllowResizingEnum
        Public Property ExtendLastCol As Boolean
        Public Property HighLight As HighLightEnum
        Public Property SelectionMode As SelectionModeEnum
        Public Property FocusRect As FocusRectEnum
        Public Property BorderStyle As Util.BaseControls.BorderStyleEnum
        Public Property StyleInfo As String
        Public Property SortColumn As Column
        Public Property MouseRow As Integer = -1
        Public Property MouseCol As Integer = -1

        Public Event AfterEdit As RowColEventHandler
        Public Event BeforeEdit As RowColEventHandler
        Public Event BeforeAddRow As RowColEventHandler
        Public Event CellButtonClick As RowColEventHandler
        Public Event AfterResizeRow As RowColEventHandler
        Public Event BeforeResizeColumn As RowColEventHandler
        Public Event BeforeScroll As RangeEventHandler
        Public Event BeforeSort As SortColEventHandler
        Public Event SelChange As EventHandler

        Private mstrColumnInfo As String
        Private mblnAllowAddNew As Boolean
        Private mblnRedraw As Boolean = True
        Private mintRow, mintCol, mintRowSel, mintColSel As Integer
        Private mintTopRow As Integer
        Private mblnButtonShown As Boolean
        Private WithEvents vsbRows As New VScrollBar With {.Dock = DockStyle.Right}
        Private WithEvents txtEditor As New TextBox With {.Visible = False, .BorderStyle = Windows.Forms.BorderStyle.None}

        Public Sub New()
            Rows = New RowCollection(Me)
            Cols = New ColumnCollection(Me)
            ' A new grid has two rows and two columns here, whereas C1FlexGrid starts with 50 rows
            ' and 10 columns.
            Rows.Count = 2
            Cols.Count = 2
            Controls.Add(vsbRows)
            Controls.Add(txtEditor)
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.UserPaint Or ControlStyles.Selectable, True)
            BackColor = SystemColors.Window
            mintRow = -1
            mintRowSel = -1
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

#Region " Cells "

        Default Public Property Item(ByVal Row As Integer, ByVal Col As Integer) As Object
            Get
                Return Rows(Row)(Col)
            End Get
            Set(ByVal value As Object)
                Rows(Row)(Col) = value
            End Set
        End Property

        ''' <summary>
        ''' Read in the form the designers write it: "count,fixed,...,Columns:0{Width:101;Name:""A"";
        ''' Caption:""B"";DataType:System.Boolean;...}" with one entry a column, tab separated.
        ''' </summary>
        Public Property ColumnInfo() As String
            Get
                Return mstrColumnInfo
            End Get
            Set(ByVal value As String)
                mstrColumnInfo = value
                Dim strHead() As String = value.Split(New String() {"Columns:"}, StringSplitOptions.None)(0).Split(","c)
                Cols.Count = CInt(strHead(0))
                Cols.Fixed = CInt(strHead(1))
                ' Only Width, Name, DataType and Caption are read from each entry, and every other
                ' setting is ignored; an entry is found only when a tab follows its closing brace.
                For Each mtch As Match In Regex.Matches(value, "(\d+)\{(.*?)\}" & vbTab)
                    Dim col As Column = Cols(CInt(mtch.Groups(1).Value))
                    Dim strEntry As String = mtch.Groups(2).Value
                    Dim m As Match = Regex.Match(strEntry, "Width:(\d+)")
                    If m.Success Then col.Width = CInt(m.Groups(1).Value)
                    m = Regex.Match(strEntry, "Name:""([^""]*)""")
                    If m.Success Then col.Name = m.Groups(1).Value
                    m = Regex.Match(strEntry, "DataType:([\w.]+)")
                    If m.Success Then col.DataType = Type.GetType(m.Groups(1).Value)
                    m = Regex.Match(strEntry, "Caption:""([^""]*)""")
                    If m.Success Then col.Caption = m.Groups(1).Value
                Next
            End Set
        End Property

        ''' <summary>
        ''' A view fills one column a data column after the fixed columns, named after it.
        ''' </summary>
        Public WriteOnly Property DataSource() As Object
            Set(ByVal value As Object)
                ' In this stub only a DataView is taken, and its values are copied once. Later
                ' changes to the view are not shown, and edits are not written back. C1FlexGrid,
                ' by contrast, stays bound to its source and also accepts other sources.
                Dim dv As DataView = CType(value, DataView)
                Rows.Count = Rows.Fixed
                Cols.Count = Cols.Fixed
                Cols.Count = Cols.Fixed + dv.Table.Columns.Count
                For intCol As Integer = 0 To dv.Table.Columns.Count - 1
                    With Cols(Cols.Fixed + intCol)
                        .Name = dv.Table.Columns(intCol).ColumnName
                        .Caption = .Name
                        .DataType = dv.Table.Columns(intCol).DataType
                    End With
                Next
                For Each drv As DataRowView In dv
                    Dim r As New Row(Me)
                    For intCol As Integer = 0 To dv.Table.Columns.Count - 1
                        r.Cells(Cols.Fixed + intCol) = drv(intCol)
                    Next
                    Rows.List.Add(r)
                Next
                mintTopRow = Rows.Fixed
                Me.Select(-1, -1)
            End Set
        End Property

        ''' <summary>
        ''' Adds a row of tab-separated cells, before the new-row line.
        ''' </summary>
        Public Sub AddItem(ByVal Item As String)
            Dim r As New Row(Me)
            Rows.List.Insert(If(mblnAllowAddNew, Rows.Count - 1, Rows.Count), r)
            Dim strCells() As String = Item.Split(CChar(vbTab))
            For intCol As Integer = 0 To Math.Min(strCells.Length, Cols.Count) - 1
                r(intCol) = strCells(intCol)
            Next
            UpdateScroll()
        End Sub

        ''' <summary>
        ''' A last line where a new row can be typed; it counts in Rows.Count and stays empty.
        ''' </summary>
        Public Property AllowAddNew() As Boolean
            Get
                Return mblnAllowAddNew
            End Get
            Set(ByVal value As Boolean)
                If value = mblnAllowAddNew Then Exit Property
                mblnAllowAddNew = value
                If value Then Rows.List.Add(New Row(Me)) Else Rows.List.RemoveAt(Rows.Count - 1)
                UpdateScroll()
            End Set
        End Property

        Public Sub SetCellCheck(ByVal Row As Integer, ByVal Col As Integer, ByVal Check As CheckEnum)
            Me(Row, Col) = If(Check = CheckEnum.None, Nothing, CObj(Check = CheckEnum.Checked))
        End Sub

        Public Function GetCellCheck(ByVal Row As Integer, ByVal Col As Integer) As CheckEnum
            Dim obj As Object = Me(Row, Col)
            If Not TypeOf obj Is Boolean Then Return CheckEnum.None
            Return If(CBool(obj), CheckEnum.Checked, CheckEnum.Unchecked)
        End Function

        Public Sub SetCellStyle(ByVal Row As Integer, ByVal Col As Integer, ByVal Style As CellStyle)
            Rows(Row).Styles(Col) = Style
            Invalidate()
        End Sub

        Public Sub Clear(ByVal Flags As ClearFlags)
            For Each r As Row In Rows.List
                If (Flags And ClearFlags.Style) <> 0 Then r.Styles.Clear()
                If (Flags And ClearFlags.Content) <> 0 Then r.Cells.Clear()
            Next
            Invalidate()
        End Sub

        ''' <summary>
        ''' Sorts the rows below the fixed ones (the new-row line stays last) on one column's text.
        ''' </summary>
        Public Sub Sort(ByVal Flags As SortFlags, ByVal Col As Integer)
            Dim intCount As Integer = Rows.Count - Rows.Fixed - If(mblnAllowAddNew, 1, 0)
            If intCount < 1 Then Exit Sub
            ' Rows are ordered by their cell text rather than by value type, as C1FlexGrid does,
            ' so the numbers 9 and 10 sort as "10" before "9". A descending sort reverses the
            ' ascending order.
            Dim lstSorted As List(Of Row) = Rows.List.GetRange(Rows.Fixed, intCount).OrderBy(Function(r) CellText(r(Col)), StringComparer.CurrentCultureIgnoreCase).ToList
            If (Flags And SortFlags.Descending) <> 0 Then lstSorted.Reverse()
            Rows.List.RemoveRange(Rows.Fixed, intCount)
            Rows.List.InsertRange(Rows.Fixed, lstSorted)
            Cols(Col).Sort = Flags
            SortColumn = Cols(Col)
            Invalidate()
        End Sub

        ''' <summary>
        ''' The first row from RowStart whose cell in Col reads Text (any case); -1 if none.
        ''' </summary>
        Public Function FindRow(ByVal Text As String, ByVal RowStart As Integer, ByVal Col As Integer, ByVal Wrap As Boolean) As Integer
            For intRow As Integer = Math.Max(RowStart, 0) To Rows.Count - 1
                If String.Equals(CellText(Me(intRow, Col)), Text, StringComparison.CurrentCultureIgnoreCase) Then Return intRow
            Next
            If Wrap AndAlso RowStart > Rows.Fixed Then Return FindRow(Text, Rows.Fixed, Col, False)
            Return -1
        End Function

        Public Sub AutoSizeCols()
            Using g As Graphics = CreateGraphics()
                For intCol As Integer = 0 To Cols.Count - 1
                    Dim intWidth As Integer = 20
                    For Each r As Row In Rows.List
                        intWidth = Math.Max(intWidth, CInt(g.MeasureString(CellText(r(intCol)), Font).Width) + 8)
                    Next
                    Cols(intCol).Width = intWidth
                Next
            End Using
            Invalidate()
        End Sub

        Private Shared Function CellText(ByVal Value As Object) As String
            If Value Is Nothing OrElse IsDBNull(Value) Then Return ""
            Return Value.ToString
        End Function

#End Region

#Region " Selection and scrolling "

        Public Property Row() As Integer
            Get
                Return mintRow
            End Get
            Set(ByVal value As Integer)
                Me.Select(value, mintCol)
            End Set
        End Property

        Public Property Col() As Integer
            Get
                Return mintCol
            End Get
            Set(ByVal value As Integer)
                Me.Select(mintRow, value)
            End Set
        End Property

        Public Property RowSel() As Integer
            Get
                Return mintRowSel
            End Get
            Set(ByVal value As Integer)
                SetSelection(mintRow, mintCol, value, mintColSel)
            End Set
        End Property

        Public Property ColSel() As Integer
            Get
                Return mintColSel
            End Get
            Set(ByVal value As Integer)
                SetSelection(mintRow, mintCol, mintRowSel, value)
            End Set
        End Property

        Public Overloads Sub [Select](ByVal Row As Integer, ByVal Col As Integer)
            SetSelection(Row, Col, Row, Col)
            ShowCell(Row, Col)
        End Sub

        Private Sub SetSelection(ByVal Row As Integer, ByVal Col As Integer, ByVal RowSel As Integer, ByVal ColSel As Integer)
            EndEdit()
            If Row = mintRow AndAlso Col = mintCol AndAlso RowSel = mintRowSel AndAlso ColSel = mintColSel Then Exit Sub
            Dim blnCellMoved As Boolean = Row <> mintRow OrElse Col <> mintCol
            mintRow = Row : mintCol = Col : mintRowSel = RowSel : mintColSel = ColSel
            mblnButtonShown = False
            Invalidate()
            RaiseEvent SelChange(Me, EventArgs.Empty)
            ' The cell button shows once the handler of BeforeEdit lets the cell be edited.
            If blnCellMoved AndAlso AllowEditing AndAlso mintRow >= Rows.Fixed AndAlso mintCol >= Cols.Fixed AndAlso mintCol < Cols.Count Then
                Dim e As New RowColEventArgs(mintRow, mintCol)
                RaiseEvent BeforeEdit(Me, e)
                mblnButtonShown = Not e.Cancel AndAlso Cols(mintCol).ComboList = "..."
            End If
        End Sub

        Public Property TopRow() As Integer
            Get
                Return mintTopRow
            End Get
            Set(ByVal value As Integer)
                If value < Rows.Fixed Then Exit Property
                ' This RangeEventArgs has no Cancel, so a handler cannot stop the scroll, unlike
                ' BeforeScroll in C1FlexGrid.
                RaiseEvent BeforeScroll(Me, New RangeEventArgs)
                mintTopRow = Math.Min(value, Math.Max(Rows.Fixed, Rows.Count - 1))
                UpdateScroll()
            End Set
        End Property

        Public Sub ShowCell(ByVal Row As Integer, ByVal Col As Integer)
            If Row < Rows.Fixed Then Exit Sub
            If Row < mintTopRow Then
                TopRow = Row
            Else
                Do While mintTopRow < Row AndAlso GetCellRect(Row, 0).Bottom > ClientSize.Height
                    TopRow = mintTopRow + 1
                Loop
            End If
        End Sub

        Public Property Redraw() As Boolean
            Get
                Return mblnRedraw
            End Get
            Set(ByVal value As Boolean)
                mblnRedraw = value
                If value Then Invalidate()
            End Set
        End Property

        Private Sub UpdateScroll()
            If mintTopRow < Rows.Fixed Then mintTopRow = Rows.Fixed
            vsbRows.Minimum = Rows.Fixed
            vsbRows.Maximum = Math.Max(Rows.Fixed, Rows.Count - 1)
            vsbRows.LargeChange = 1
            vsbRows.Value = Math.Max(vsbRows.Minimum, Math.Min(mintTopRow, vsbRows.Maximum))
            Invalidate()
        End Sub

        Private Sub vsbRows_Scroll(sender As Object, e As ScrollEventArgs) Handles vsbRows.Scroll
            TopRow = e.NewValue
        End Sub

        ''' <summary>
        ''' The cell's bounds in client coordinates; rows above TopRow lie above the fixed rows.
        ''' </summary>
        Public Function GetCellRect(ByVal Row As Integer, ByVal Col As Integer) As Rectangle
            Dim intTop As Integer
            For intRow As Integer = 0 To Row - 1
                If intRow < Rows.Fixed OrElse intRow >= mintTopRow Then intTop += Rows(intRow).HeightDisplay
            Next
            If Row >= Rows.Fixed AndAlso Row < mintTopRow Then
                For intRow As Integer = Row To mintTopRow - 1
                    intTop -= Rows(intRow).HeightDisplay
                Next
            End If
            ' Columns never scroll sideways here, because only a vertical scroll bar exists;
            ' C1FlexGrid also scrolls horizontally.
            Dim intWidth As Integer = Cols(Col).Width
            If ExtendLastCol AndAlso Col = Cols.Count - 1 Then intWidth = Math.Max(intWidth, ClientSize.Width - vsbRows.Width - Cols(Col).Left)
            Return New Rectangle(Cols(Col).Left, intTop, intWidth, Rows(Row).HeightDisplay)
        End Function

        Private Function HitTest(ByVal pt As Point, ByRef Row As Integer, ByRef Col As Integer) As Boolean
            Row = -1 : Col = -1
            For intRow As Integer = 0 To Rows.Count - 1
                If intRow < Rows.Fixed OrElse intRow >= mintTopRow Then
                    For intCol As Integer = 0 To Cols.Count - 1
                        If GetCellRect(intRow, intCol).Contains(pt) Then
                            Row = intRow : Col = intCol
                            Return True
                        End If
                    Next
                End If
            Next
            Return False
        End Function

#End Region

#Region " Painting "

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            If Not mblnRedraw Then Exit Sub
            Dim g As Graphics = e.Graphics
            g.Clear(BackColor)
            For intRow As Integer = 0 To Rows.Count - 1
                If intRow >= Rows.Fixed AndAlso intRow < mintTopRow Then Continue For
                For intCol As Integer = 0 To Cols.Count - 1
                    Dim rect As Rectangle = GetCellRect(intRow, intCol)
                    If rect.Top > ClientSize.Height Then Exit For
                    PaintCell(g, intRow, intCol, rect)
                Next
            Next
        End Sub

        Private Sub PaintCell(ByVal g As Graphics, ByVal intRow As Integer, ByVal intCol As Integer, ByVal rect As Rectangle)
            Dim blnFixed As Boolean = intRow < Rows.Fixed OrElse intCol < Cols.Fixed
            Dim blnSelected As Boolean = Not blnFixed AndAlso IsSelected(intRow, intCol)
            Dim clrBack As Color = If(blnFixed, SystemColors.Control, BackColor)
            Dim cs As CellStyle = Nothing
            If Rows(intRow).Styles.TryGetValue(intCol, cs) AndAlso cs.BackColor <> Color.Empty Then clrBack = cs.BackColor
            If blnSelected Then clrBack = SystemColors.Highlight
            Using br As New SolidBrush(clrBack)
                g.FillRectangle(br, rect)
            End Using
            g.DrawRectangle(SystemPens.ControlDark, rect.X, rect.Y, rect.Width - 1, rect.Height - 1)

            Dim obj As Object = Me(intRow, intCol)
            If TypeOf obj Is Boolean Then
                ControlPaint.DrawCheckBox(g, rect.X + (rect.Width - CheckSize) \ 2, rect.Y + (rect.Height - CheckSize) \ 2, CheckSize, CheckSize, If(CBool(obj), ButtonState.Checked, ButtonState.Normal))
            Else
                Dim fmt As TextFormatFlags = TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis Or TextFormatFlags.SingleLine Or TextFormatFlags.NoPrefix
                If Cols(intCol).Style.TextAlign = TextAlignEnum.CenterCenter Then fmt = fmt Or TextFormatFlags.HorizontalCenter
                TextRenderer.DrawText(g, CellText(obj).Replace(vbCrLf, "  "), Font, Rectangle.Inflate(rect, -2, 0), If(blnSelected, SystemColors.HighlightText, ForeColor), fmt)
            End If
            If mblnButtonShown AndAlso intRow = mintRow AndAlso intCol = mintCol Then
                ControlPaint.DrawButton(g, ButtonRect(rect), ButtonState.Normal)
                TextRenderer.DrawText(g, "...", Font, ButtonRect(rect), ForeColor)
            End If
        End Sub

        Private Shared Function ButtonRect(ByVal rect As Rectangle) As Rectangle
            Return New Rectangle(rect.Right - ButtonWidth, rect.Y, ButtonWidth, rect.Height)
        End Function

        Private Function IsSelected(ByVal intRow As Integer, ByVal intCol As Integer) As Boolean
            If mintRow < 0 Then Return False
            Dim blnInRows As Boolean = intRow >= Math.Min(mintRow, mintRowSel) AndAlso intRow <= Math.Max(mintRow, mintRowSel)
            If SelectionMode = SelectionModeEnum.Row OrElse SelectionMode = SelectionModeEnum.RowRange Then Return blnInRows
            Return blnInRows AndAlso intCol >= Math.Min(mintCol, mintColSel) AndAlso intCol <= Math.Max(mintCol, mintColSel)
        End Function

        Protected Overrides Sub OnResize(ByVal e As EventArgs)
            MyBase.OnResize(e)
            Invalidate()
        End Sub

#End Region

#Region " Mouse and keys "

        Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
            HitTest(e.Location, MouseRow, MouseCol)
            MyBase.OnMouseMove(e)
        End Sub

        Protected Overrides Sub OnMouseWheel(ByVal e As MouseEventArgs)
            TopRow = Math.Max(Rows.Fixed, mintTopRow - Math.Sign(e.Delta) * 3)
            MyBase.OnMouseWheel(e)
        End Sub

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            Focus()
            Dim intRow, intCol As Integer
            If HitTest(e.Location, intRow, intCol) Then
                Dim rect As Rectangle = GetCellRect(intRow, intCol)
                If mblnButtonShown AndAlso intRow = mintRow AndAlso intCol = mintCol AndAlso ButtonRect(rect).Contains(e.Location) Then
                    RaiseEvent CellButtonClick(Me, New RowColEventArgs(intRow, intCol))
                ElseIf TypeOf Me(intRow, intCol) Is Boolean AndAlso (AllowEditing OrElse intRow < Rows.Fixed) Then
                    If intRow >= Rows.Fixed Then SetSelection(intRow, intCol, intRow, intCol)
                    ToggleCheck(intRow, intCol)
                ElseIf intRow >= Rows.Fixed AndAlso intCol >= Cols.Fixed Then
                    If (ModifierKeys And Keys.Shift) <> 0 AndAlso mintRow >= Rows.Fixed AndAlso SelectionMode = SelectionModeEnum.RowRange Then
                        SetSelection(mintRow, mintCol, intRow, intCol)
                    Else
                        SetSelection(intRow, intCol, intRow, intCol)
                    End If
                ElseIf intRow < Rows.Fixed AndAlso intCol >= Cols.Fixed Then
                    ' A click on a column header sorts on that column.
                    Dim es As New SortColEventArgs(intCol)
                    RaiseEvent BeforeSort(Me, es)
                    If Not es.Cancel Then Sort(If(Cols(intCol).Sort = SortFlags.Ascending, SortFlags.Descending, SortFlags.Ascending), intCol)
                End If
            End If
            MyBase.OnMouseDown(e)
        End Sub

        Private Sub ToggleCheck(ByVal intRow As Integer, ByVal intCol As Integer)
            SetCellCheck(intRow, intCol, If(GetCellCheck(intRow, intCol) = CheckEnum.Checked, CheckEnum.Unchecked, CheckEnum.Checked))
            RaiseEvent AfterEdit(Me, New RowColEventArgs(intRow, intCol))
        End Sub

        Protected Overrides Function IsInputKey(ByVal keyData As Keys) As Boolean
            Select Case keyData And Keys.KeyCode
                Case Keys.Up, Keys.Down, Keys.Left, Keys.Right, Keys.Enter
                    Return True
            End Select
            Return MyBase.IsInputKey(keyData)
        End Function

        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            If e.Handled OrElse mintRow < Rows.Fixed Then Exit Sub
            Select Case e.KeyCode
                Case Keys.Up, Keys.Down
                    Dim intRow As Integer = Math.Max(Rows.Fixed, Math.Min(Rows.Count - 1, mintRow + If(e.KeyCode = Keys.Up, -1, 1)))
                    If e.Shift AndAlso SelectionMode = SelectionModeEnum.RowRange Then
                        SetSelection(mintRow, mintCol, Math.Max(Rows.Fixed, Math.Min(Rows.Count - 1, mintRowSel + If(e.KeyCode = Keys.Up, -1, 1))), mintColSel)
                    Else
                        Me.Select(intRow, mintCol)
                    End If
                Case Keys.Left, Keys.Right
                    Me.Select(mintRow, Math.Max(Cols.Fixed, Math.Min(Cols.Count - 1, mintCol + If(e.KeyCode = Keys.Left, -1, 1))))
                Case Keys.Space
                    If TypeOf Me(mintRow, mintCol) Is Boolean AndAlso AllowEditing Then ToggleCheck(mintRow, mintCol)
                Case Keys.Delete
                    If AllowDelete AndAlso Not (mblnAllowAddNew AndAlso mintRow = Rows.Count - 1) Then
                        Dim intFirst As Integer = Math.Min(mintRow, mintRowSel)
                        Rows.List.RemoveRange(intFirst, Math.Abs(mintRow - mintRowSel) + 1)
                        mintRow = -1
                        Me.Select(Math.Min(intFirst, Rows.Count - 1), Math.Max(mintCol, Cols.Fixed))
                        UpdateScroll()
                    End If
            End Select
        End Sub

        ''' <summary>
        ''' Typing starts an edit of the current cell where editing is allowed, and in the new-row
        ''' line.
        ''' </summary>
        Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
            MyBase.OnKeyPress(e)
            ' Only typing a printable character starts an edit in this stub. F2 and double-click
            ' do not start one, as they do in C1FlexGrid, and no drop-down list editor is shown
            ' for ComboList.
            If e.Handled OrElse Char.IsControl(e.KeyChar) OrElse mintRow < Rows.Fixed OrElse mintCol < Cols.Fixed Then Exit Sub
            Dim blnNewRow As Boolean = mblnAllowAddNew AndAlso mintRow = Rows.Count - 1
            If Not (AllowEditing OrElse blnNewRow) OrElse TypeOf Me(mintRow, mintCol) Is Boolean Then Exit Sub
            If blnNewRow Then
                Dim ea As New RowColEventArgs(mintRow, mintCol)
                RaiseEvent BeforeAddRow(Me, ea)
                If ea.Cancel Then Exit Sub
            End If
            Dim eb As New RowColEventArgs(mintRow, mintCol)
            RaiseEvent BeforeEdit(Me, eb)
            If eb.Cancel Then Exit Sub
            txtEditor.Bounds = Rectangle.Inflate(GetCellRect(mintRow, mintCol), -1, -1)
            txtEditor.Text = e.KeyChar
            txtEditor.Visible = True
            txtEditor.Focus()
            txtEditor.SelectionStart = 1
            e.Handled = True
        End Sub

        Private Sub txtEditor_KeyDown(sender As Object, e As KeyEventArgs) Handles txtEditor.KeyDown
            If e.KeyCode = Keys.Enter Then
                EndEdit()
                Focus()
            ElseIf e.KeyCode = Keys.Escape Then
                txtEditor.Visible = False
                Focus()
            End If
        End Sub

        Private Sub txtEditor_LostFocus(sender As Object, e As EventArgs) Handles txtEditor.LostFocus
            EndEdit()
        End Sub

        Private Sub EndEdit()
            If Not txtEditor.Visible Then Exit Sub
            txtEditor.Visible = False
            If mblnAllowAddNew AndAlso mintRow = Rows.Count - 1 Then
                ' The new-row line becomes a row, and a new one follows it.
                Rows.List.Add(New Row(Me))
                UpdateScroll()
            End If
            ' The typed text is stored as a String, whatever the column's DataType is, except for
            ' Boolean columns, which the row setter converts. C1FlexGrid converts the value to the
            ' column's DataType instead.
            Me(mintRow, mintCol) = txtEditor.Text
            RaiseEvent AfterEdit(Me, New RowColEventArgs(mintRow, mintCol))
        End Sub

#End Region

    End Class

End Namespace

Namespace C1.Win.C1FlexGrid.Util.BaseControls

    Public Enum BorderStyleEnum
        None
        Light3D
    End Enum

End Namespace
