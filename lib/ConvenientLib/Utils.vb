Namespace Utils

    ''' <summary>Text helpers for fixed-width print fields.</summary>
    Public Class StringUtils
        ''' <summary>The longest start of a text that, drawn in the font, is no wider than width pixels.</summary>
        Public Shared Function TruncateString(text As String, width As Integer, font As Font) As String
            Dim s = text & ""
            Using bmp As New Bitmap(1, 1), g = Graphics.FromImage(bmp)
                Do While s.Length > 0 AndAlso g.MeasureString(s, font, PointF.Empty, StringFormat.GenericTypographic).Width > width
                    s = s.Substring(0, s.Length - 1)
                Loop
            End Using
            Return s
        End Function
    End Class

    ''' <summary>Maps a line number to a position.</summary>
    Public Delegate Function LineTransform(Of T, TResult)(line As T) As TResult

    ''' <summary>Scales a line number (after an inner transform, when given) by Factor: the extra offset of that line.</summary>
    Public Class LineScaler
        Private ReadOnly inner As LineTransform(Of Integer, Integer)
        Public Property Factor As Double

        Public Sub New(inner As LineTransform(Of Integer, Integer))
            Me.inner = inner
        End Sub

        Public Function ScaleLine(line As Integer) As Integer
            Return CInt(If(inner Is Nothing, line, inner(line)) * Factor)
        End Function
    End Class
End Namespace
