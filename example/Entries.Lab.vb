Imports soldaRia
Imports pelnodexModCommon.JiwonRecords

''' <summary>Lab label and medicine-card entry points (clsBarcode); a value left out is "".</summary>
Partial Public Module Entries
    ''' <summary>LabLabel method printer chart suname sex nai ymd sampletype barNumber slip exam (method 5: Bixolon, others: TSC)</summary>
    Public Sub LabLabel(args As String())
        Call New clsBarcode().BarCodePrint(CInt(Val(A(args, 0))), A(args, 1), A(args, 2), A(args, 3), A(args, 4), A(args, 5), A(args, 6), A(args, 7), A(args, 8), A(args, 9), ExamMyung:=A(args, 10))
    End Sub

    ''' <summary>QcLabel method printer barNumber midMyung</summary>
    Public Sub QcLabel(args As String())
        Call New clsBarcode().QcBarcodePrint(CInt(Val(A(args, 0))), A(args, 1), A(args, 2), A(args, 3))
    End Sub

    ''' <summary>MedicineCard ymd drug/dose/timesADay/doseTimes/usage ... [ymd drug/... ...]: one card per ymd, default printer</summary>
    Public Sub MedicineCard(args As String())
        Dim list As New List(Of MixPrintRecord)
        For Each arg In args
            If Not arg.Contains("/") Then
                list.Add(New MixPrintRecord With {.Ymd = arg, .mixR = {New MixRecord}})
            Else
                If list.Count = 0 Then Throw New ArgumentException("the drug " & arg & " comes before its date")
                Dim f = (arg & "////").Split("/"c)
                Dim r = list(list.Count - 1)
                r.mixR = r.mixR.Concat({New MixRecord With {.ysMyung = f(0), .Ilto = f(1), .Haesu = f(2), .ToyakTimeList = f(3), .Yongbup = f(4)}}).ToArray()
                list(list.Count - 1) = r
            End If
        Next
        Report(New clsBarcode().MedicineCardPrint(list))
    End Sub
End Module
