Imports FarPoint.Win.Spread

''' <summary>
''' Fills a template sheet by cell tag and prints it. Values and long texts are collected first; Commit then
''' makes as many copies of the template (as it is at that moment) as the longest text needs: every copy gets
''' every value in the cell tagged with its name ("[#Page]" in a text value becomes the copy's page number,
''' from 1), and each long text, wrapped to its line width, gives each copy its next lineCount lines. Tags
''' the template lacks are skipped. PrintAll prints the committed copies, GetSheets returns them.
''' </summary>
Public Class SpreadTagCloneEditor
    Private ReadOnly template As SheetView
    Private ReadOnly values As New Dictionary(Of String, Object)
    Private ReadOnly texts As New List(Of (Tag As String, Lines As List(Of String), Font As Font, Count As Integer))
    Private ReadOnly pages As New List(Of SheetView)

    ''' <summary>The template is the spread's active sheet.</summary>
    Public Sub New(spread As FpSpread)
        template = spread.ActiveSheet
    End Sub

    Public Sub AddValue(cellTag As String, value As Object)
        values(cellTag) = value
    End Sub

    ''' <summary>A long text for the cell tagged cellTag, lineCount lines of at most lineWidth pixels in font per page.</summary>
    Public Sub AddMultiText(cellTag As String, value As String, font As Font, lineWidth As Integer, lineCount As Integer)
        texts.Add((cellTag, Wrap(value, font, lineWidth), font, Math.Max(lineCount, 1)))
    End Sub

    ''' <summary>Makes the filled pages of the values and texts added since the last Commit.</summary>
    Public Sub Commit()
        Dim count = texts.Select(Function(t) (t.Lines.Count + t.Count - 1) \ t.Count).DefaultIfEmpty(1).Max()
        For p = 0 To count - 1
            Dim sheet = template.Clone()
            For Each v In values
                Dim cell = sheet.Cells(v.Key)
                If cell IsNot Nothing Then cell.Value = If(TypeOf v.Value Is String, Replace(v.Value, "[#Page]", CStr(p + 1)), v.Value)
            Next
            For Each t In texts
                Dim cell = sheet.Cells(t.Tag)
                If cell Is Nothing Then Continue For
                cell.Font = t.Font
                cell.Value = String.Join(vbLf, t.Lines.Skip(p * t.Count).Take(t.Count))
            Next
            pages.Add(sheet)
        Next
        values.Clear()
        texts.Clear()
    End Sub

    ''' <summary>Prints the committed pages on the default printer.</summary>
    Public Sub PrintAll()
        Using spread As New FpSpread
            spread.Sheets.AddRange(pages.ToArray())
            spread.PrintSheet(-1)
        End Using
    End Sub

    Public ReadOnly Property GetSheets As SheetView()
        Get
            Return pages.ToArray()
        End Get
    End Property

    ''' <summary>The text's lines no wider than width: its own line breaks kept, long lines broken after a space, else between characters.</summary>
    Private Shared Function Wrap(text As String, font As Font, width As Integer) As List(Of String)
        Dim lines As New List(Of String)
        Using bmp As New Bitmap(1, 1), g = Graphics.FromImage(bmp)
            For Each para In (text & "").Replace(vbCrLf, vbLf).Split(vbLf(0))
                Dim line = ""
                For Each ch In para
                    If line <> "" AndAlso g.MeasureString(line & ch, font).Width > width Then
                        Dim cut = line.LastIndexOf(" "c) + 1
                        If cut = 0 Then cut = line.Length
                        lines.Add(line.Substring(0, cut).TrimEnd())
                        line = line.Substring(cut)
                    End If
                    line &= ch
                Next
                lines.Add(line)
            Next
        End Using
        Return lines
    End Function
End Class
