' Stand-in for the commercial FarPoint/GrapeCity Spread for WinForms (FarPoint.Win.Spread with .Model, .CellType,
' .Chart, and the chart model FarPoint.Win.Chart), which no package registry serves. Only the members soldaRia's
' files use, doing the real work: FpSpread is a DataGridView (virtual mode) showing its active sheet with labels, row
' numbers, text, fonts, back colours, widths, heights, editing and the sheet's charts; SheetView is the cell model;
' charts are line charts. Designer-only members (skins, renderers, scroll-bar settings, header styles) keep their value.
'
' For the spread-template printer (pelnodexModComSpread.SpreadTagCloneEditor):
'   SheetView.Clone() As SheetView
'       a deep copy of the sheet: cells (Value, Tag, Font), row heights, columns, headers, charts. Values and tags
'       must be serializable (strings, numbers, fonts, images); the copy belongs to no FpSpread.
'   FpSpread.PrintSheet(sheetIndex As Integer)
'       prints that sheet (-1: every sheet, one after the other) on the default printer through a PrintDocument,
'       page by page.

Imports System.ComponentModel
Imports System.Drawing.Printing

Namespace FarPoint.Win.Spread

    Public Enum CellHorizontalAlignment
        General
        Left
        Center
        Right
    End Enum

    Public Enum CellVerticalAlignment
        General
        Top
        Center
        Bottom
    End Enum

    Public Enum GridLineType
        Flat
        None
    End Enum

    Public Enum OperationMode
        Normal
        RowMode
    End Enum

    Public Enum HeaderAutoText
        Letters
        Blank
    End Enum

    Public Enum NonEmptyItemFlag
        Data
    End Enum

    Public Enum ScaleMode
        Normal
        PixelScalingMode
    End Enum

    Public Enum ScrollBarPolicy
        AsNeeded
        Always
    End Enum

    ' Designer-only appearance objects.
    Public Class EnhancedFocusIndicatorRenderer
    End Class

    Public Class FlatFocusIndicatorRenderer
    End Class

    Public Class FlatScrollBarRenderer
        Public BackColor As Color
    End Class

    Public Class EnhancedScrollBarRenderer
        Public ArrowColor, ArrowHoveredColor, ArrowSelectedColor, ButtonBackgroundColor, ButtonBorderColor,
               ButtonHoveredBackgroundColor, ButtonHoveredBorderColor, ButtonSelectedBackgroundColor,
               ButtonSelectedBorderColor, TrackBarBackgroundColor, TrackBarSelectedBackgroundColor As Color
    End Class

    Public Class FpScrollBarButtonCollection
        Public ReadOnly Buttons As String

        Public Sub New(buttons As String)
            Me.Buttons = buttons
        End Sub
    End Class

    Public Class FpScrollBar
        Public Buttons As FpScrollBarButtonCollection, Name As String, Renderer As Object, TabIndex As Integer
    End Class

    Public Class SpreadSkin
    End Class

    Public NotInheritable Class DefaultSpreadSkins
        Public Shared ReadOnly ArcticSea As New SpreadSkin, Office2016White As New SpreadSkin
    End Class

    <Serializable>
    Public Class StyleInfo
        ''' <summary>
        ''' These alignments, like everything else in a StyleInfo, are only kept. The grid and
        ''' printing align text by its column alone, whereas Spread applies DefaultStyle and the
        ''' other styles to cells.
        ''' </summary>
        Public HorizontalAlignment As CellHorizontalAlignment, VerticalAlignment As CellVerticalAlignment
        Public NoteIndicatorColor As Color, Parent As String
    End Class

    <Serializable>
    Public Class GridLine
        Public ReadOnly Type As GridLineType

        Public Sub New(type As GridLineType)
            Me.Type = type
        End Sub
    End Class

    Public Class CellClickEventArgs
        Inherits EventArgs
        Public ReadOnly Property Row As Integer
        Public ReadOnly Property Column As Integer

        Public Sub New(row As Integer, column As Integer)
            Me.Row = row
            Me.Column = column
        End Sub
    End Class

    Public Class DialogKeyEventArgs
        Inherits EventArgs
        Public ReadOnly Property KeyCode As Keys

        Public Sub New(keyCode As Keys)
            Me.KeyCode = keyCode
        End Sub
    End Class

    ''' <summary>Rows, columns and cells of a sheet or of one of its headers.</summary>
    <Serializable>
    Public MustInherit Class SheetArea
        Friend RowList As New List(Of Row), ColList As New List(Of Column), Grow As Boolean
        Friend ReadOnly DefRow As New Row(Me) With {.Height = 20}, DefCol As New Column(Me) With {.Width = 60}
        Public ReadOnly Property Cells As New Cells(Me)
        Public ReadOnly Property Rows As New Rows(Me)
        Public ReadOnly Property Columns As New Columns(Me)
        Public Property DefaultStyle As New StyleInfo

        Public Property RowCount As Integer
            Get
                Return RowList.Count
            End Get
            Set(value As Integer)
                Fit(RowList, value, Function() New Row(Me))
            End Set
        End Property

        Public Property ColumnCount As Integer
            Get
                Return ColList.Count
            End Get
            Set(value As Integer)
                Fit(ColList, value, Function() New Column(Me))
            End Set
        End Property

        Private Sub Fit(Of T)(list As List(Of T), count As Integer, make As Func(Of T))
            While list.Count < count : list.Add(make()) : End While
            If list.Count > count Then list.RemoveRange(count, list.Count - count)
            Changed()
        End Sub

        ' Headers grow to the rows and columns their designers address; sheets don't.
        Friend Function RowAt(i As Integer) As Row
            If Grow AndAlso i >= RowCount Then RowCount = i + 1
            Return RowList(i)
        End Function

        Friend Function ColAt(i As Integer) As Column
            If Grow AndAlso i >= ColumnCount Then ColumnCount = i + 1
            Return ColList(i)
        End Function

        Friend Function Peek(r As Integer, c As Integer) As Cell
            Dim x As Cell = Nothing
            If r >= 0 AndAlso r < RowList.Count Then RowList(r).CellMap.TryGetValue(c, x)
            Return x
        End Function

        ''' <summary>Sizes, counts or labels changed.</summary>
        Friend MustOverride Sub Changed()
        ''' <summary>Only cell contents changed.</summary>
        Friend Overridable Sub Repaint()
            Changed()
        End Sub
    End Class

    <Serializable>
    Public Class SheetHeader
        Inherits SheetArea
        Private ReadOnly Parent As SheetView
        Public Property AutoText As HeaderAutoText

        Friend Sub New(parent As SheetView, rows As Integer, cols As Integer)
            Me.Parent = parent
            Grow = True
            RowCount = rows
            ColumnCount = cols
        End Sub

        Friend Overrides Sub Changed()
            Parent?.Changed()
        End Sub
    End Class

    <Serializable>
    Public Class Cell
        Private ReadOnly C As Integer
        Private V As Object
        Public ReadOnly Property Row As Row

        Friend Sub New(row As Row, column As Integer)
            Me.Row = row
            C = column
        End Sub

        Public Property Value As Object
            Get
                Return V
            End Get
            Set(value As Object)
                V = value
                Row.Area.Repaint()
            End Set
        End Property

        Public Property Text As String
            Get
                Return If(V Is Nothing, "", V.ToString())
            End Get
            Set(value As String)
                Me.Value = value
            End Set
        End Property

        Public Property Tag As Object
        Public Property Font As Font

        Public ReadOnly Property Column As Column
            Get
                Return Row.Area.ColAt(C)
            End Get
        End Property

        Friend ReadOnly Property HasData As Boolean
            Get
                Return TypeOf V Is Image OrElse Text <> ""
            End Get
        End Property
    End Class

    <Serializable>
    Public Class Row
        Friend ReadOnly Area As SheetArea, CellMap As New Dictionary(Of Integer, Cell)
        Private H As Single = Single.NaN

        Friend Sub New(area As SheetArea)
            Me.Area = area
        End Sub

        Public ReadOnly Property Index As Integer
            Get
                Return Area.RowList.IndexOf(Me)
            End Get
        End Property

        Public Property Height As Single
            Get
                Return If(Single.IsNaN(H), Area.DefRow.Height, H)
            End Get
            Set(value As Single)
                H = value
                Area?.Changed()
            End Set
        End Property

        ''' <summary>Removes the row; the rows below move up.</summary>
        Public Sub Remove()
            Area.RowList.Remove(Me)
            Area.Changed()
        End Sub
    End Class

    <Serializable>
    Public Class Column
        Friend ReadOnly Area As SheetArea
        Private W As Single = Single.NaN
        Public Property Label As String
        Public Property Tag As Object
        Public Property Locked As Boolean
        ''' <summary>
        ''' Resizable is only kept. SyncLayout never hands it to the grid, so the user can drag any
        ''' column's width, whereas in Spread False stops that.
        ''' </summary>
        Public Property Resizable As Boolean = True
        Public Property CellType As Global.FarPoint.Win.Spread.CellType.TextCellType
        Public Property Font As Font
        Public Property BackColor As Color
        Public Property HorizontalAlignment As CellHorizontalAlignment
        Public Property VerticalAlignment As CellVerticalAlignment

        Friend Sub New(area As SheetArea)
            Me.Area = area
        End Sub

        Public ReadOnly Property Index As Integer
            Get
                Return Area.ColList.IndexOf(Me)
            End Get
        End Property

        Public Property Width As Single
            Get
                Return If(Single.IsNaN(W), Area.DefCol.Width, W)
            End Get
            Set(value As Single)
                W = value
                Area?.Changed()
            End Set
        End Property
    End Class

    <Serializable>
    Public Class Cells
        Private ReadOnly A As SheetArea

        Friend Sub New(area As SheetArea)
            A = area
        End Sub

        Default Public ReadOnly Property Item(row As Integer, column As Integer) As Cell
            Get
                Return [Get](row, column)
            End Get
        End Property

        ''' <summary>The first cell (row by row) whose Tag equals tag, or Nothing.</summary>
        Default Public ReadOnly Property Item(tag As String) As Cell
            Get
                Return A.RowList.SelectMany(Function(r) r.CellMap.OrderBy(Function(k) k.Key).Select(Function(k) k.Value)).
                    FirstOrDefault(Function(x) Equals(x.Tag, tag))
            End Get
        End Property

        Public Function [Get](row As Integer, column As Integer) As Cell
            Dim r = A.RowAt(row), x As Cell = Nothing
            If Not r.CellMap.TryGetValue(column, x) Then
                x = New Cell(r, column)
                r.CellMap(column) = x
            End If
            Return x
        End Function
    End Class

    <Serializable>
    Public Class Rows
        Private ReadOnly A As SheetArea

        Friend Sub New(area As SheetArea)
            A = area
        End Sub

        Default Public ReadOnly Property Item(index As Integer) As Row
            Get
                Return A.RowAt(index)
            End Get
        End Property

        Public Function [Get](index As Integer) As Row
            Return A.RowAt(index)
        End Function

        Public ReadOnly Property [Default] As Row
            Get
                Return A.DefRow
            End Get
        End Property
    End Class

    <Serializable>
    Public Class Columns
        Private ReadOnly A As SheetArea

        Friend Sub New(area As SheetArea)
            A = area
        End Sub

        Default Public ReadOnly Property Item(index As Integer) As Column
            Get
                Return A.ColAt(index)
            End Get
        End Property

        ''' <summary>The first column whose Tag equals tag, or Nothing.</summary>
        Default Public ReadOnly Property Item(tag As String) As Column
            Get
                Return A.ColList.FirstOrDefault(Function(c) Equals(c.Tag, tag))
            End Get
        End Property

        Public Function [Get](index As Integer) As Column
            Return A.ColAt(index)
        End Function

        Public ReadOnly Property [Default] As Column
            Get
                Return A.DefCol
            End Get
        End Property
    End Class

    <Serializable>
    Public Class SheetView
        Inherits SheetArea
        Implements ISupportInitialize
        <NonSerialized> Friend Owner As FpSpread
        Private Initializing As Boolean
        Public ReadOnly Property ColumnHeader As New SheetHeader(Me, 1, 0)
        Public ReadOnly Property RowHeader As New SheetHeader(Me, 0, 1)
        Public ReadOnly Property ColumnFooter As New SheetHeader(Me, 0, 0)
        Public ReadOnly Property FilterBar As New SheetHeader(Me, 0, 0)
        Public Property ColumnFooterSheetCornerStyle As New StyleInfo
        Public Property FilterBarHeaderStyle As New StyleInfo
        Public Property SheetCornerStyle As New StyleInfo
        Public Property SheetName As String
        Public Property ReferenceStyle As Model.ReferenceStyle
        Public Property HorizontalGridLine As New GridLine(GridLineType.Flat)
        Public Property OperationMode As OperationMode
        Public Property ActiveRowIndex As Integer
        Public Property ActiveColumnIndex As Integer
        ''' <summary>
        ''' ZoomFactor is only kept. Neither the grid nor PrintPage scales by it, whereas Spread
        ''' draws the sheet at that zoom.
        ''' </summary>
        Public Property ZoomFactor As Single = 1
        Public ReadOnly Property Charts As New List(Of Chart.SpreadChart)

        Public Sub New()
            RowHeader.Columns.Default.Width = 40
        End Sub

        Public Sub Reset()
            RowCount = 0
            ColumnCount = 0
            Charts.Clear()
        End Sub

        Public Function GetRowHeight(row As Integer) As Single
            Return RowAt(row).Height
        End Function

        Public Function GetColumnWidth(column As Integer) As Single
            Return ColAt(column).Width
        End Function

        ''' <summary>Clears the cells of the range: values only when dataOnly, else values, tags and fonts.</summary>
        Public Sub ClearRange(row As Integer, column As Integer, rowCount As Integer, columnCount As Integer, dataOnly As Boolean)
            For r = row To Math.Min(row + rowCount, Me.RowCount) - 1
                Dim m = RowList(r).CellMap
                For Each c In m.Keys.Where(Function(k) k >= column AndAlso k < column + columnCount).ToList()
                    If dataOnly Then m(c).Value = Nothing Else m.Remove(c)
                Next
            Next
            Repaint()
        End Sub

        ''' <summary>Index of the last row holding a non-empty value, -1 when there is none.</summary>
        Public Function GetLastNonEmptyRow(flag As NonEmptyItemFlag) As Integer
            ' The flag is ignored. A row counts as non-empty only through a cell value that is an
            ' Image or has non-empty text; tags and fonts never count.
            Return RowList.FindLastIndex(Function(r) r.CellMap.Values.Any(Function(c) c.HasData))
        End Function

        Friend Function HeaderWidth() As Integer
            Return If(RowHeader.ColumnCount > 0, CInt(RowHeader.Columns.Get(0).Width), 0)
        End Function

        Friend Function HeaderHeight() As Integer
            Return If(ColumnHeader.RowCount > 0, CInt(ColumnHeader.Rows.Get(0).Height), 0)
        End Function

        ''' <summary>Text of column c's header: its header cell, else its Label, else its letter unless AutoText is Blank.</summary>
        Friend Function ColumnLabel(c As Integer) As String
            Dim t = ColumnHeader.Peek(ColumnHeader.RowCount - 1, c)?.Text
            If String.IsNullOrEmpty(t) Then t = ColList(c).Label
            If String.IsNullOrEmpty(t) AndAlso ColumnHeader.AutoText <> HeaderAutoText.Blank Then t = Letters(c)
            Return t
        End Function

        Private Shared Function Letters(c As Integer) As String
            Return If(c >= 26, Letters(c \ 26 - 1), "") & ChrW(65 + c Mod 26)
        End Function

        ''' <summary>
        ''' General is drawn as Near horizontally for every value and as Center vertically. Spread's
        ''' General puts numbers on the right and text on the left.
        ''' </summary>
        Friend Shared Function CellFormat(col As Column, flags As StringFormatFlags) As StringFormat
            Return New StringFormat(flags) With {
                .Alignment = {StringAlignment.Near, StringAlignment.Near, StringAlignment.Center, StringAlignment.Far}(col.HorizontalAlignment),
                .LineAlignment = {StringAlignment.Center, StringAlignment.Near, StringAlignment.Center, StringAlignment.Far}(col.VerticalAlignment)}
        End Function

        Friend Overrides Sub Changed()
            If Not Initializing Then Owner?.SyncLayout(Me)
        End Sub

        Friend Overrides Sub Repaint()
            If Owner IsNot Nothing AndAlso Owner.ActiveSheet Is Me Then Owner.Invalidate()
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            Initializing = True
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            Initializing = False
            Changed()
        End Sub

        ''' <summary>A deep copy of the sheet (see the top of this file).</summary>
        Public Function Clone() As SheetView
            Dim f As New Runtime.Serialization.Formatters.Binary.BinaryFormatter
            Using m As New IO.MemoryStream
                f.Serialize(m, Me)
                m.Position = 0
                Return DirectCast(f.Deserialize(m), SheetView)
            End Using
        End Function

        ''' <summary>
        ''' Draws page `page` (0-based) of the sheet into e.MarginBounds; True while further pages of this sheet follow.
        ''' The used range is rows 0 to the last row holding data or a chart, columns 0 to the last one holding data or
        ''' a chart. 1 pixel prints as 1/96 inch, scaled down when the used width is wider than the margins; pages are
        ''' cut between rows. Each non-empty cell's text is drawn in its cell rectangle with its font (cell, else column,
        ''' else the default font) and column alignment, not clipped (long text runs on to the right and down); an Image
        ''' value is drawn stretched over its cell; each chart is drawn over the rows it covers. It draws in
        ''' GraphicsUnit.Point and restores the unit: Mono's printing misplaces text drawn in the default Display unit.
        ''' </summary>
        Friend Function PrintPage(e As PrintPageEventArgs, page As Integer) As Boolean
            ' Printing draws no grid lines, headers or back colours and always uses black text.
            ' Spread prints grid lines by default and takes its page settings from the sheet's
            ' PrintInfo.
            Dim colX(ColumnCount) As Single, rowY(RowCount) As Single, lastR = -1, lastC = -1
            For c = 0 To ColumnCount - 1 : colX(c + 1) = colX(c) + ColList(c).Width : Next
            For r = 0 To RowCount - 1
                rowY(r + 1) = rowY(r) + RowList(r).Height
                For Each x In RowList(r).CellMap.Where(Function(k) k.Value.HasData)
                    lastR = r
                    lastC = Math.Max(lastC, x.Key)
                Next
            Next
            Dim usedW = colX(Math.Min(lastC + 1, ColumnCount))
            For Each ch In Charts
                usedW = Math.Max(usedW, ch.Rectangle.Right)
                While lastR + 1 < RowCount AndAlso rowY(lastR + 1) < ch.Rectangle.Bottom : lastR += 1 : End While
            Next
            If lastR < 0 OrElse usedW <= 0 Then Return False
            ' Drawn in points: under Mono's printing (libgdiplus) text lands off its place in the default Display unit.
            Dim g = e.Graphics, b = RectangleF.FromLTRB(e.MarginBounds.Left * 0.72F, e.MarginBounds.Top * 0.72F, e.MarginBounds.Right * 0.72F, e.MarginBounds.Bottom * 0.72F)
            Dim scale = Math.Min(0.75F, b.Width / usedW), pageH = b.Height / scale
            Dim i = 0, j = 0
            For p = 0 To page
                i = j
                j = i + 1
                While j <= lastR AndAlso rowY(j + 1) - rowY(i) <= pageH : j += 1 : End While
                If i > lastR Then Return False
            Next
            Dim state = g.Save(), unit = g.PageUnit
            g.PageUnit = GraphicsUnit.Point
            g.TranslateTransform(b.X, b.Y)
            g.ScaleTransform(scale, scale)
            g.TranslateTransform(0, -rowY(i))
            g.SetClip(New RectangleF(0, rowY(i), b.Width / scale, rowY(j) - rowY(i)))
            For r = i To j - 1
                For Each x In RowList(r).CellMap
                    If Not x.Value.HasData OrElse x.Key >= ColumnCount Then Continue For
                    Dim col = ColList(x.Key), rc As New RectangleF(colX(x.Key), rowY(r), col.Width, RowList(r).Height)
                    If TypeOf x.Value.Value Is Image Then
                        g.DrawImage(DirectCast(x.Value.Value, Image), rc)
                        Continue For
                    End If
                    Dim f = If(x.Value.Font, If(col.Font, Control.DefaultFont))
                    Using sf = CellFormat(col, StringFormatFlags.NoWrap Or StringFormatFlags.NoClip)
                        ' Text taller than its cell runs on downwards from the cell's top.
                        If Chart.SpreadChart.Meter.MeasureString(x.Value.Text, f).Height > rc.Height Then sf.LineAlignment = StringAlignment.Near
                        g.DrawString(x.Value.Text, f, Brushes.Black, rc, sf)
                    End Using
                Next
            Next
            For Each ch In Charts.Where(Function(c) c.Rectangle.Bottom > rowY(i) AndAlso c.Rectangle.Top < rowY(j))
                ch.Draw(g, ch.Rectangle)
            Next
            g.Restore(state)
            g.PageUnit = unit
            Return j <= lastR
        End Function
    End Class

    Public Class SheetViewCollection
        Inherits System.Collections.ObjectModel.Collection(Of SheetView)
        Private ReadOnly Owner As FpSpread

        Friend Sub New(owner As FpSpread)
            Me.Owner = owner
        End Sub

        Public Sub AddRange(sheets As SheetView())
            For Each s In sheets : Add(s) : Next
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, item As SheetView)
            MyBase.InsertItem(index, item)
            item.Owner = Owner
            Owner.SyncLayout(item)
        End Sub
    End Class

    ''' <summary>The spread control: a DataGridView in virtual mode showing the active sheet.</summary>
    Public Class FpSpread
        Inherits DataGridView
        Private ActiveIndex, TopRow As Integer
        Public ReadOnly Property Sheets As SheetViewCollection
        Public Property EditModeReplace As Boolean
        Public Property SpreadScaleMode As ScaleMode
        Public Property FocusRenderer As Object
        Public Shadows ReadOnly Property HorizontalScrollBar As New FpScrollBar
        Public Shadows ReadOnly Property VerticalScrollBar As New FpScrollBar
        Public Property HorizontalScrollBarPolicy As ScrollBarPolicy
        Public Property VerticalScrollBarPolicy As ScrollBarPolicy
        Public Property RetainSelectionBlock As Boolean = True
        Public Property Skin As SpreadSkin
        Public Shadows Event CellClick As EventHandler(Of CellClickEventArgs)
        Public Shadows Event CellDoubleClick As EventHandler(Of CellClickEventArgs)
        ''' <summary>Raised for Enter (which then raises no KeyDown).</summary>
        Public Event DialogKey As EventHandler(Of DialogKeyEventArgs)

        Public Sub New()
            Sheets = New SheetViewCollection(Me)
            VirtualMode = True
            AllowUserToAddRows = False
            AllowUserToDeleteRows = False
            ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.EnableResizing
            RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.EnableResizing
        End Sub

        Public Property ActiveSheetIndex As Integer
            Get
                Return ActiveIndex
            End Get
            Set(value As Integer)
                ActiveIndex = value
                SyncLayout(ActiveSheet)
            End Set
        End Property

        Public ReadOnly Property ActiveSheet As SheetView
            Get
                Return If(ActiveIndex < Sheets.Count, Sheets(ActiveIndex), Nothing)
            End Get
        End Property

        ''' <summary>Rebuilds columns, rows, sizes and headers from sheet s when it is the active one.</summary>
        Friend Sub SyncLayout(s As SheetView)
            If s Is Nothing OrElse s IsNot ActiveSheet Then Return
            MyBase.ColumnCount = s.ColumnCount
            ' A sheet with rows but no columns shows no rows at all, because a DataGridView cannot
            ' hold rows without columns. Spread still shows the row headers of such a sheet.
            MyBase.RowCount = If(s.ColumnCount = 0, 0, s.RowCount)
            For Each c In s.ColList
                With MyBase.Columns(c.Index)
                    ' Columns narrower than 2 pixels still show at 2, and rows lower than 3 still
                    ' show at 3, the DataGridView minimums. So a width or height of 0 leaves a
                    ' thin strip instead of hiding the column or row as Spread does.
                    .Width = Math.Max(CInt(c.Width), 2)
                    .MinimumWidth = 2
                    .HeaderText = s.ColumnLabel(c.Index)
                    .SortMode = DataGridViewColumnSortMode.NotSortable
                    .ReadOnly = c.Locked OrElse (c.CellType IsNot Nothing AndAlso c.CellType.ReadOnly)
                    .DefaultCellStyle.Font = c.Font
                    .DefaultCellStyle.BackColor = c.BackColor
                End With
            Next
            For r = 0 To MyBase.RowCount - 1
                MyBase.Rows(r).Height = Math.Max(CInt(s.RowList(r).Height), 3)
                ' Row headers always show 1-based row numbers, and text put in RowHeader cells is
                ' never shown. In Spread a value in a row header cell replaces the number.
                MyBase.Rows(r).HeaderCell.Value = CStr(r + 1)
            Next
            ColumnHeadersVisible = s.HeaderHeight() > 0
            If ColumnHeadersVisible Then ColumnHeadersHeight = Math.Max(s.HeaderHeight(), 4)
            RowHeadersVisible = s.HeaderWidth() > 0
            If RowHeadersVisible Then RowHeadersWidth = Math.Max(s.HeaderWidth(), 4)
            SelectionMode = If(s.OperationMode = OperationMode.RowMode, DataGridViewSelectionMode.FullRowSelect, DataGridViewSelectionMode.CellSelect)
            CellBorderStyle = If(s.HorizontalGridLine IsNot Nothing AndAlso s.HorizontalGridLine.Type = GridLineType.None, DataGridViewCellBorderStyle.SingleVertical, DataGridViewCellBorderStyle.Single)
            Invalidate()
        End Sub

        ''' <summary>
        ''' rowViewportIndex is ignored, because the grid has a single viewport, while Spread can
        ''' split a sheet into several. Before the handle exists, only TopRow is kept, and
        ''' GetCellRectangle measures from it.
        ''' </summary>
        Public Sub SetViewportTopRow(rowViewportIndex As Integer, row As Integer)
            TopRow = row
            If IsHandleCreated AndAlso row < MyBase.RowCount Then FirstDisplayedScrollingRowIndex = row
        End Sub

        ''' <summary>The cell's rectangle in control coordinates, below the viewport's top row (sizes from the sheet).</summary>
        Public Function GetCellRectangle(rowViewportIndex As Integer, columnViewportIndex As Integer, row As Integer, column As Integer) As Rectangle
            ' Both viewport indices are ignored, and x counts from column 0 whatever the
            ' horizontal scroll. Spread measures within the viewport it is given.
            Dim s = ActiveSheet, x = s.HeaderWidth(), y = s.HeaderHeight()
            For c = 0 To column - 1 : x += s.GetColumnWidth(c) : Next
            For r = TopRow To row - 1 : y += s.GetRowHeight(r) : Next
            For r = row To TopRow - 1 : y -= s.GetRowHeight(r) : Next
            Return New Rectangle(x, y, s.GetColumnWidth(column), s.GetRowHeight(row))
        End Function

        ''' <summary>Prints sheet sheetIndex (-1: all sheets) on the default printer.</summary>
        Public Sub PrintSheet(sheetIndex As Integer)
            Dim list = If(sheetIndex < 0, Sheets.ToList(), New List(Of SheetView) From {Sheets(sheetIndex)})
            Dim k = 0, p = 0
            Using d As New PrintDocument
                AddHandler d.PrintPage,
                    Sub(o, e)
                        If list(k).PrintPage(e, p) Then
                            p += 1
                        Else
                            k += 1
                            p = 0
                        End If
                        e.HasMorePages = k < list.Count
                    End Sub
                d.Print()
            End Using
        End Sub

        Protected Overrides Sub OnCellValueNeeded(e As DataGridViewCellValueEventArgs)
            Dim s = ActiveSheet
            If s IsNot Nothing AndAlso e.RowIndex < s.RowCount Then e.Value = s.Peek(e.RowIndex, e.ColumnIndex)?.Value
            MyBase.OnCellValueNeeded(e)
        End Sub

        Protected Overrides Sub OnCellValuePushed(e As DataGridViewCellValueEventArgs)
            ActiveSheet.Cells(e.RowIndex, e.ColumnIndex).Value = e.Value
            MyBase.OnCellValuePushed(e)
        End Sub

        ' Cell text is drawn with its cell's font and column's alignment, clipped to the cell (Mono's own cell
        ' painting drops text whose font is taller than the row).
        Protected Overrides Sub OnCellPainting(e As DataGridViewCellPaintingEventArgs)
            MyBase.OnCellPainting(e)
            Dim s = ActiveSheet
            If e.Handled OrElse s Is Nothing OrElse e.RowIndex < 0 OrElse e.ColumnIndex < 0 OrElse e.ColumnIndex >= s.ColumnCount Then Return
            e.Paint(e.ClipBounds, e.PaintParts And Not DataGridViewPaintParts.ContentForeground)
            Dim c = s.Peek(e.RowIndex, e.ColumnIndex), col = s.ColList(e.ColumnIndex)
            Dim selected = (e.State And DataGridViewElementStates.Selected) <> 0
            Using sf = SheetView.CellFormat(col, StringFormatFlags.NoWrap), b As New SolidBrush(If(selected, e.CellStyle.SelectionForeColor, e.CellStyle.ForeColor))
                e.Graphics.DrawString(c?.Text, If(c?.Font, If(col.Font, Font)), b, e.CellBounds, sf)
            End Using
            e.Handled = True
        End Sub

        Protected Overrides Sub OnCurrentCellChanged(e As EventArgs)
            If ActiveSheet IsNot Nothing AndAlso CurrentCellAddress.Y >= 0 Then
                ActiveSheet.ActiveRowIndex = CurrentCellAddress.Y
                ActiveSheet.ActiveColumnIndex = CurrentCellAddress.X
            End If
            MyBase.OnCurrentCellChanged(e)
        End Sub

        Protected Overrides Sub OnEditingControlShowing(e As DataGridViewEditingControlShowingEventArgs)
            MyBase.OnEditingControlShowing(e)
            If EditModeReplace Then TryCast(e.Control, TextBox)?.SelectAll()
        End Sub

        Protected Overrides Sub OnCellClick(e As DataGridViewCellEventArgs)
            MyBase.OnCellClick(e)
            ' Header clicks arrive with Row or Column set to -1. These args carry no ColumnHeader
            ' or RowHeader flags, unlike Spread's CellClickEventArgs.
            RaiseEvent CellClick(Me, New CellClickEventArgs(e.RowIndex, e.ColumnIndex))
        End Sub

        Protected Overrides Sub OnCellDoubleClick(e As DataGridViewCellEventArgs)
            MyBase.OnCellDoubleClick(e)
            RaiseEvent CellDoubleClick(Me, New CellClickEventArgs(e.RowIndex, e.ColumnIndex))
        End Sub

        Protected Overrides Function ProcessCmdKey(ByRef msg As Message, keyData As Keys) As Boolean
            ' Only Enter is caught. It ends any edit, raises DialogKey and is then swallowed, so
            ' the grid does not move to the next row. Spread raises DialogKey for other dialog
            ' keys as well, such as Tab and the arrows.
            If keyData <> Keys.Enter Then Return MyBase.ProcessCmdKey(msg, keyData)
            EndEdit()
            RaiseEvent DialogKey(Me, New DialogKeyEventArgs(Keys.Enter))
            Return True
        End Function

        ' The active sheet's charts are drawn over its cells.
        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim s = ActiveSheet
            If s Is Nothing OrElse s.Charts.Count = 0 Then Return
            Dim x0 = s.HeaderWidth(), y0 = s.HeaderHeight(), top = 0.0F
            For r = 0 To FirstDisplayedScrollingRowIndex - 1 : top += s.GetRowHeight(r) : Next
            e.Graphics.SetClip(New Rectangle(x0, y0, Width, Height))
            For Each c In s.Charts
                Dim rc = c.Rectangle
                c.Draw(e.Graphics, New RectangleF(x0 + rc.X - HorizontalScrollingOffset, y0 + rc.Y - top, rc.Width, rc.Height))
            Next
        End Sub
    End Class

End Namespace

Namespace FarPoint.Win.Spread.Model
    Public Enum ReferenceStyle
        A1
        R1C1
    End Enum
End Namespace

Namespace FarPoint.Win.Spread.CellType
    <Serializable>
    Public Class TextCellType
        Public Property [ReadOnly] As Boolean
    End Class
End Namespace

Namespace FarPoint.Win.Spread.Chart
    ''' <summary>A chart placed on a sheet at Rectangle (sheet pixels from the top-left cell).</summary>
    <Serializable>
    Public Class SpreadChart
        Public Property Rectangle As Rectangle
        Public ReadOnly Property Model As New Global.FarPoint.Win.Chart.ChartModel
        ''' <summary>Measures text in pixels (96 dpi) whatever unit the target Graphics uses.</summary>
        Friend Shared ReadOnly Meter As Graphics = Graphics.FromImage(New Bitmap(1, 1))

        Public Property Size As Size
            Get
                Return Rectangle.Size
            End Get
            Set(value As Size)
                Rectangle = New Rectangle(Rectangle.Location, value)
            End Set
        End Property

        ''' <summary>Draws the line series over their categories, with axis labels and legend, into r.</summary>
        Friend Sub Draw(g As Graphics, r As RectangleF)
            Dim series = Model.PlotAreas.SelectMany(Function(a) a.Series).ToList()
            Dim colors = {Color.Red, Color.Blue, Color.Green, Color.Orange, Color.Purple, Color.Brown}
            Dim plot As New RectangleF(r.X + 40, r.Y + 10, r.Width - 50, r.Height - 30)
            g.FillRectangle(Brushes.White, r)
            g.DrawRectangle(Pens.Gray, r.X, r.Y, r.Width, r.Height)
            For Each la In Model.LegendAreas
                Dim f = If(la.TextFont, Control.DefaultFont), fh = f.GetHeight(96)
                Dim lw = series.Select(Function(s) Meter.MeasureString(s.SeriesName, f).Width).DefaultIfEmpty(0).Max() + 30, lh = series.Count * fh + 8
                Dim lx = r.X + la.Location.X * r.Width - la.AlignmentX * lw, ly = r.Y + la.Location.Y * r.Height - la.AlignmentY * lh
                If lx > plot.X + plot.Width / 2 Then plot.Width = lx - 10 - plot.X
                g.DrawRectangle(Pens.Gray, lx, ly, lw, lh)
                For k = 0 To series.Count - 1
                    Dim y = ly + 4 + k * fh
                    Using p As New Pen(colors(k Mod colors.Length), 2)
                        g.DrawLine(p, lx + 4, y + fh / 2, lx + 22, y + fh / 2)
                    End Using
                    g.DrawString(series(k).SeriesName, f, Brushes.Black, lx + 26, y)
                Next
            Next
            Dim vals = series.SelectMany(Function(s) s.Values).Where(Function(v) Not Double.IsNaN(v)).ToList()
            Dim lo = If(vals.Count = 0, 0, Math.Floor(vals.Min())), hi = If(vals.Count = 0, 1, Math.Ceiling(vals.Max()))
            If hi = lo Then hi += 1
            Dim cats = series.Select(Function(s) s.CategoryNames).OrderByDescending(Function(c) c.Count).FirstOrDefault()
            Dim n = Math.Max(1, series.Select(Function(s) Math.Max(s.Values.Count, s.CategoryNames.Count)).DefaultIfEmpty(0).Max())
            Dim stepX = plot.Width / n, small = Control.DefaultFont
            Dim yOf = Function(v As Double) CSng(plot.Bottom - (v - lo) / (hi - lo) * plot.Height)
            Using sf As New StringFormat With {.Alignment = StringAlignment.Far, .LineAlignment = StringAlignment.Center}
                For t = 0 To 4
                    Dim v = lo + (hi - lo) * t / 4
                    g.DrawLine(Pens.Gainsboro, plot.X, yOf(v), plot.Right, yOf(v))
                    g.DrawString(v.ToString("0.#"), small, Brushes.Black, plot.X - 2, yOf(v), sf)
                Next
                sf.Alignment = StringAlignment.Center
                sf.LineAlignment = StringAlignment.Near
                For k = 0 To If(cats Is Nothing, 0, cats.Count) - 1
                    g.DrawString(cats(k), small, Brushes.Black, plot.X + stepX * (k + 0.5F), plot.Bottom + 2, sf)
                Next
            End Using
            g.DrawRectangle(Pens.Black, plot.X, plot.Y, plot.Width, plot.Height)
            For k = 0 To series.Count - 1
                Dim prev As PointF? = Nothing
                Using p As New Pen(colors(k Mod colors.Length), 2), b As New SolidBrush(p.Color)
                    For i = 0 To series(k).Values.Count - 1
                        Dim v = series(k).Values(i)
                        If Double.IsNaN(v) Then
                            prev = Nothing
                            Continue For
                        End If
                        Dim pt As New PointF(plot.X + stepX * (i + 0.5F), yOf(v))
                        If prev.HasValue Then g.DrawLine(p, prev.Value, pt)
                        g.FillEllipse(b, pt.X - 3, pt.Y - 3, 6, 6)
                        prev = pt
                    Next
                End Using
            Next
        End Sub
    End Class
End Namespace

Namespace FarPoint.Win.Chart
    <Serializable>
    Public Class ChartModel
        Public ReadOnly Property PlotAreas As New List(Of YPlotArea)
        Public ReadOnly Property LegendAreas As New List(Of LegendArea)
    End Class

    <Serializable>
    Public Class YPlotArea
        Public ReadOnly Property Series As New List(Of LineSeries)
    End Class

    ''' <summary>A line; NaN values are gaps.</summary>
    <Serializable>
    Public Class LineSeries
        Public Property SeriesName As String
        ''' <summary>
        ''' LabelContainsSeriesName is only kept, since Draw puts no data labels on the points. In
        ''' Spread's charts it adds the series name to each label.
        ''' </summary>
        Public Property LabelContainsSeriesName As Boolean
        Public ReadOnly Property Values As New List(Of Double)
        Public ReadOnly Property CategoryNames As New List(Of String)
    End Class

    ''' <summary>The legend box: Location is relative to the chart (0-1), Alignment says which point of the box sits there.</summary>
    <Serializable>
    Public Class LegendArea
        Public Property Location As PointF
        Public Property AlignmentX As Single
        Public Property AlignmentY As Single
        Public Property TextFont As Font
    End Class
End Namespace
