Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing

''' <summary>Page kinds Set_Position_Bmp can make a bitmap for.</summary>
Public Enum KindOfPrintPage
    A4
End Enum

''' <summary>
''' Draws a page on a grid: Set_Position divides the page's printable area into columns x rows,
''' and every later coordinate is in grid units (fractions allowed). Offsets (dX, dY, ...) are in
''' page units, hundredths of an inch.
''' </summary>
Public Class clsDrawPrint
    Public Property g As Graphics
    Public Property Bmp As Bitmap

    Private _area As RectangleF
    Private _cols, _rows As Single
    ' Text units per page unit. Mono's printer Graphics (the one without visible bounds) places and
    ' sizes text in device points whatever its page unit, so text goes there in points (0.72 a page
    ' unit); elsewhere in page units. Text fonts are sized in these units (GraphicsUnit.World).
    Private _k As Single
    Private _font As New Drawing.Font("굴림", 10)
    Private _pen As New Drawing.Pen(Brushes.Black, 1)

    ''' <summary>The printable area of e's page becomes the grid, moved by dX, dY.</summary>
    Public Sub Set_Position(e As PrintPageEventArgs, Cols As Single, Rows As Single, Optional dX As Single = 0, Optional dY As Single = 0)
        ' The Graphics origin is the printable area's corner; the hard margins cut both sides.
        With e.PageSettings
            SetGrid(e.Graphics, New RectangleF(dX, dY, e.PageBounds.Width - 2 * .HardMarginX, e.PageBounds.Height - 2 * .HardMarginY), Cols, Rows)
        End With
    End Sub

    ''' <summary>A new white page-sized Bitmap (100 dpi, one pixel a page unit) becomes Bmp and its Graphics g.</summary>
    Public Sub Set_Position_Bmp(Kind As KindOfPrintPage, Cols As Single, Rows As Single, Landscape As Boolean)
        Dim w As Integer = 827, h As Integer = 1169 ' A4 in hundredths of an inch
        If Landscape Then w = 1169 : h = 827
        Bmp = New Bitmap(w, h)
        Bmp.SetResolution(100, 100)
        Dim bg = Graphics.FromImage(Bmp)
        bg.Clear(Color.White)
        SetGrid(bg, New RectangleF(0, 0, w, h), Cols, Rows)
    End Sub

    Private Sub SetGrid(gr As Graphics, area As RectangleF, Cols As Single, Rows As Single)
        g = gr : _area = area : _cols = Cols : _rows = Rows
        _k = If(gr.VisibleClipBounds.IsEmpty, 0.72F, 1)
    End Sub

    ''' <summary>Page position of grid column x.</summary>
    Private Function PX(x As Single) As Single
        Return _area.X + x * _area.Width / _cols
    End Function

    ''' <summary>Page position of grid row y.</summary>
    Private Function PY(y As Single) As Single
        Return _area.Y + y * _area.Height / _rows
    End Function

    ''' <summary>Sets the current font; an omitted name keeps the current family.</summary>
    Public Sub Font(Optional FontName As String = "", Optional FontSize As Single = 10, Optional Style As FontStyle = FontStyle.Regular,
                    Optional Unit As GraphicsUnit = GraphicsUnit.Point, Optional CharSet As Byte = 1, Optional Vertical As Boolean = False)
        If FontName = "" Then FontName = _font.Name
        _font = New Drawing.Font(FontName, FontSize, Style, Unit, CharSet, Vertical)
    End Sub

    ''' <summary>Sets the current pen for boxes and rules.</summary>
    Public Sub Pen(PenBrush As Brush, Width As Single, Optional Dash As DashStyle = DashStyle.Solid)
        _pen = New Drawing.Pen(PenBrush, Width) With {.DashStyle = Dash}
    End Sub

    ''' <summary>Rectangle between grid points (x1, y1) and (x2, y2); a rule when they share a column or a row.</summary>
    Public Sub myDrawBox(X1 As Single, Y1 As Single, X2 As Single, Y2 As Single)
        If X1 = X2 OrElse Y1 = Y2 Then
            g.DrawLine(_pen, PX(X1), PY(Y1), PX(X2), PY(Y2))
        Else
            g.DrawRectangle(_pen, Math.Min(PX(X1), PX(X2)), Math.Min(PY(Y1), PY(Y2)), Math.Abs(PX(X2) - PX(X1)), Math.Abs(PY(Y2) - PY(Y1)))
        End If
    End Sub

    ''' <summary>Image scaled into the grid rectangle, moved by dX, dY and grown by dW, dH (page units).</summary>
    Public Sub myDrawPic(Pic As Image, X1 As Single, Y1 As Single, X2 As Single, Y2 As Single,
                         Optional dX As Single = 0, Optional dY As Single = 0, Optional dW As Single = 0, Optional dH As Single = 0)
        g.DrawImage(Pic, PX(X1) + dX, PY(Y1) + dY, PX(X2) - PX(X1) + dW, PY(Y2) - PY(Y1) + dH)
    End Sub

    ''' <summary>Text in the grid rectangle columns X1-X2, rows Y1-Y2 (columns first); see myCelText_ForVB.</summary>
    Public Sub myCelText(Text As String, X1 As Single, Y1 As Single, X2 As Single, Y2 As Single, Optional Align As String = "L",
                         Optional dX As Single = 0, Optional dY As Single = 0, Optional myFont As Drawing.Font = Nothing,
                         Optional PrintMode As Integer = -1, Optional Distribute As Boolean = False)
        myCelText_ForVB(Text, Y1, Y2, X1, X2, Align, dX, dY, myFont, PrintMode, Distribute)
    End Sub

    ''' <summary>Text in the grid rectangle rows Row1-Row2, columns Col1-Col2 (rows first); see myCelText_ForVB.</summary>
    Public Sub myText_ForVB(Text As String, Row1 As Single, Row2 As Single, Col1 As Single, Col2 As Single, Optional Align As String = "L",
                            Optional dX As Single = 0, Optional dY As Single = 0, Optional myFont As Drawing.Font = Nothing,
                            Optional PrintMode As Integer = -1, Optional Distribute As Boolean = False)
        myCelText_ForVB(Text, Row1, Row2, Col1, Col2, Align, dX, dY, myFont, PrintMode, Distribute)
    End Sub

    ''' <summary>
    ''' One line of text in the grid rectangle rows Row1-Row2, columns Col1-Col2, centred on its
    ''' height and aligned "L", "C" or "R" (any case) Spacing columns inside its sides; dX, dY move it
    ''' (page units). myFont replaces the current font for this text. PrintMode -1 keeps the font size
    ''' (a long text runs past the rectangle); any other value shrinks the font so the text fits the
    ''' width. Distribute spreads the characters evenly over the width.
    ''' </summary>
    Public Sub myCelText_ForVB(Text As String, Row1 As Single, Row2 As Single, Col1 As Single, Col2 As Single, Optional Align As String = "L",
                               Optional dX As Single = 0, Optional dY As Single = 0, Optional myFont As Drawing.Font = Nothing,
                               Optional PrintMode As Integer = -1, Optional Distribute As Boolean = False, Optional Spacing As Single = 0.45)
        If Text = "" Then Exit Sub
        Dim unit = g.PageUnit
        If _k <> 1 Then g.PageUnit = GraphicsUnit.Point
        Dim base = If(myFont, _font)
        Dim f As New Drawing.Font(base.FontFamily, base.SizeInPoints / 0.72F * _k, base.Style, GraphicsUnit.World)
        Dim sf As New StringFormat(StringFormat.GenericTypographic)
        sf.FormatFlags = sf.FormatFlags Or StringFormatFlags.MeasureTrailingSpaces
        Dim left = (PX(Col1 + Spacing) + dX) * _k, right = (PX(Col2 - Spacing) + dX) * _k
        Dim w = g.MeasureString(Text, f, PointF.Empty, sf).Width
        If PrintMode <> -1 AndAlso w > right - left AndAlso right > left Then
            f = New Drawing.Font(f.FontFamily, f.Size * (right - left) / w, f.Style, GraphicsUnit.World)
            w = right - left
        End If
        Dim y = (PY(Row1) + PY(Row2) + 2 * dY) * _k / 2 - f.GetHeight(g) / 2
        If Distribute AndAlso Text.Length > 1 Then
            Dim cw = Text.Select(Function(c) g.MeasureString(c, f, PointF.Empty, sf).Width).ToList()
            Dim gap = (right - left - cw.Sum()) / (Text.Length - 1)
            Dim x = left
            For i = 0 To Text.Length - 1
                g.DrawString(Text(i), f, Brushes.Black, x, y, sf)
                x += cw(i) + gap
            Next
        Else
            Dim x = If(UCase(Align) = "R", right - w, If(UCase(Align) = "C", (left + right - w) / 2, left))
            g.DrawString(Text, f, Brushes.Black, x, y, sf)
        End If
        g.PageUnit = unit
    End Sub
End Class
