Imports System.Drawing.Printing
Imports pelnodexModCommon.JiwonRecords

''' <summary>
''' The medicine card (복약카드): one page per record on the default printer, with the record's date and, for
''' each drug line, the drug, dose (1회량), times a day, dose times and usage.
''' </summary>
Class userMedicineCardPrint
    Public Function MedicinePrint(list As List(Of MixPrintRecord)) As Boolean
        If list.Count = 0 Then Return False
        Dim index = 0
        Using doc As New PrintDocument, font As New Font("돋움", 10), title As New Font("돋움", 16, FontStyle.Bold)
            AddHandler doc.PrintPage,
                Sub(sender, e)
                    Dim rec = list(index)
                    ' Laid out in points, a unit Mono's printer graphics and Windows' agree on (their default units differ).
                    e.Graphics.PageUnit = GraphicsUnit.Point
                    Dim x = 72, y = 72
                    e.Graphics.DrawString("복약카드  " & rec.Ymd, title, Brushes.Black, x, y)
                    y += 30
                    Dim columns = {0, 220, 270, 310, 380}
                    Dim row = Sub(texts As String())
                                  For c = 0 To texts.Length - 1
                                      e.Graphics.DrawString(texts(c), font, Brushes.Black, x + columns(c), y)
                                  Next
                                  y += 16
                              End Sub
                    row({"약품명", "1회량", "횟수", "복용시간", "용법"})
                    For Each m In If(rec.mixR, New MixRecord() {})
                        ' Index 0 of mixR is unused (JiwonRecords), and unfilled lines have no drug name.
                        If Trim(m.ysMyung & "") <> "" Then row({Trim(m.ysMyung), Trim(m.Ilto & ""), Trim(m.Haesu & ""), Trim(m.ToyakTimeList & ""), Trim(m.Yongbup & "")})
                    Next
                    index += 1
                    e.HasMorePages = index < list.Count
                End Sub
            doc.Print()
        End Using
        Return True
    End Function
End Class
