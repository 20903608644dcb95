Namespace Lab
''' <summary>
''' 검체 라벨: the barcode number as a barcode, and under it the patient, sample/slip and exam texts.
''' Method "5", the one only BixLib names, goes to the Bixolon; every method TscLib lays out goes to the TSC.
''' </summary>
Class LabBarcode
    Private ReadOnly pMethod As String, pPrinter As String, barNumber As String, lines As String()

    Public Sub New(pMethod As String, pPrinter As String, Chart As String, Suname As String, Sex As String, Nai As String, Ymd As String, Sampletype As String, BarNumber As String, Slip As String, MidMyung As String, Doctor As String, Weibgu As String, Byungsil As String, Jinchal As String, ExamMyung As String, barType As String)
        Me.pMethod = pMethod
        Me.pPrinter = pPrinter
        Me.barNumber = BarNumber
        ' One line each for the patient, the sample and slip with the date received (yyyy-MM-dd), and the exam, as the
        ' caller's arguments group them.
        Me.lines = {Trim(Chart & " " & Suname & " " & Sex & " " & Nai), Trim(Sampletype & " " & Slip & " " & Format(Val(Ymd), "0000-00-00")), Trim(ExamMyung)}
    End Sub

    Public Sub Print()
        PrintLabel(pMethod, pPrinter, barNumber, lines)
    End Sub

    ''' <summary>
    ''' The places of the texts: nothing in the files places them, only the barcode and the label size. So the
    ''' lines go one under another, below the barcode's readable number, inside the label size the 검사실 kind sets.
    ''' </summary>
    Friend Shared Sub PrintLabel(pMethod As String, pPrinter As String, barNumber As String, lines As String())
        If pMethod = "5" Then
            Dim label As New Bix.BixLib(pMethod, Bix.BixKind.검사실)
            If Not label.Connect(pPrinter) Then Return
            label.SetConfig(0)
            label.SetPaper()
            ' BixLib puts the method 5 barcode at y 20, 80 dots high with its number (HRI) under it: the texts
            ' start at y 125 and step 30 dots (9 pt, BixLib's font size, is 25 dots at 203 dpi), x 20 from the
            ' left; the 480x320 paper SetPaper sets holds the lines.
            label.Draw1DBarcode(barNumber)
            For i = 0 To lines.Length - 1
                label.DrawText(20, 125 + i * 30, lines(i))
            Next
            label.DisConnect()
        Else
            Dim label As New Tsc.TscLib(pMethod)
            label.Open(pPrinter)
            label.SetSetup(Tsc.TscKind.검사실)
            label.DrawBarcode(Tsc.TscKind.검사실, barNumber)
            ' TscLib puts the barcode at y 15 (method 6: y 30), 63 dots high with its number under it (readable
            ' 2, 24 dots): the texts start below that and step by TscLib's font height 24, at x 25, the left edge
            ' TscLib gives the Code 39 barcode; three lines end at y 174, inside the smallest label (22 mm = 176
            ' dots at 203 dpi).
            Dim top = If(pMethod = "6", 30, 15) + 63 + 24
            For i = 0 To lines.Length - 1
                label.DrawText(25, top + i * 24, lines(i))
            Next
            label.Close()
        End If
    End Sub
End Class
End Namespace
