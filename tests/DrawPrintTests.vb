Imports System.Drawing.Printing
Imports pelnodexDrawPrint

''' <summary>The grid rules every printed page of clsDrawPrint rests on, checked on bitmaps.</summary>
Public Class DrawPrintTests
    Private Shared Function Dark(b As Bitmap, x As Integer, y As Integer) As Boolean
        Return b.GetPixel(x, y).GetBrightness() < 0.5
    End Function

    ''' <summary>Bounds of the ink on a new A4 page of 10 x 10 cells (82.7 x 116.9) after draw.</summary>
    Private Shared Function Ink(draw As Action(Of clsDrawPrint)) As Rectangle
        Dim d As New clsDrawPrint()
        d.Set_Position_Bmp(KindOfPrintPage.A4, 10, 10, False)
        d.Font("DejaVu Sans", 20)
        draw(d)
        Dim b = d.Bmp, data = b.LockBits(New Rectangle(Point.Empty, b.Size), Imaging.ImageLockMode.ReadOnly, Imaging.PixelFormat.Format32bppArgb)
        Dim px(b.Width * b.Height - 1) As Integer
        Runtime.InteropServices.Marshal.Copy(data.Scan0, px, 0, px.Length)
        b.UnlockBits(data)
        Dim dots = Enumerable.Range(0, px.Length).Where(Function(i) (px(i) And &HFF) < 128).ToList()
        Dim xs = dots.Select(Function(i) i Mod b.Width), ys = dots.Select(Function(i) i \ b.Width)
        Return Rectangle.FromLTRB(xs.Min(), ys.Min(), xs.Max(), ys.Max())
    End Function

    <Fact>
    Public Sub GridOfPrintableAreaWithOffsets_BoxAndRules()
        ' A 200 x 100 page in 10 x 10 cells of 20 x 10, moved 5 right and 7 down.
        Using b As New Bitmap(200, 100), gr = Graphics.FromImage(b)
            gr.Clear(Color.White)
            Dim page As New Rectangle(0, 0, 200, 100)
            Dim d As New clsDrawPrint()
            d.Set_Position(New PrintPageEventArgs(gr, page, page, New PageSettings()), 10, 10, 5, 7)
            d.myDrawBox(1, 1, 4, 5)    ' box from (25, 17) to (85, 57)
            d.myDrawBox(6, 1, 6, 5)    ' rule down x = 125
            d.myDrawBox(6, 8, 9, 8)    ' rule across y = 87
            Assert.True(Dark(b, 25, 37) And Dark(b, 85, 37) And Dark(b, 55, 17) And Dark(b, 55, 57))
            Assert.False(Dark(b, 55, 37) Or Dark(b, 23, 37) Or Dark(b, 55, 15))
            Assert.True(Dark(b, 125, 20) And Dark(b, 125, 55) And Dark(b, 130, 87) And Dark(b, 180, 87))
            Assert.False(Dark(b, 135, 37) Or Dark(b, 125, 60) Or Dark(b, 160, 80))
        End Using
    End Sub

    <Fact>
    Public Sub TextAlignedInsideItsRectangle()
        ' Rows 1-2, whole width, left: 0.45 of a cell inside the left side, centred on the rows' height.
        Dim l = Ink(Sub(d) d.myCelText_ForVB("WWW", 1, 2, 0, 10, Align:="L"))
        Assert.InRange(l.Left, 35, 41)
        Assert.InRange(l.Top + l.Bottom, 351 - 8, 351 + 8)
        ' Columns 2-4 (rows first), centred: 165.4 to 330.8.
        Dim c = Ink(Sub(d) d.myText_ForVB("WWW", 3, 4, 2, 4, "c"))
        Assert.InRange(c.Left + c.Right, 496 - 6, 496 + 6)
        Assert.InRange(c.Top + c.Bottom, 818 - 8, 818 + 8)
        ' myCelText takes columns first: columns 0-10, rows 5-6, right.
        Dim r = Ink(Sub(d) d.myCelText("WWW", 0, 5, 10, 6, "R"))
        Assert.InRange(r.Right, 786, 792)
        Assert.InRange(r.Top + r.Bottom, 1286 - 8, 1286 + 8)
    End Sub
End Class
