''' <summary>
''' Lab specimen and QC labels (clsBarcode.BarCodePrint, QcBarcodePrint through Lab.LabBarcode, Lab.LabQCBarcode) reach
''' the label printer the method names, with the barcode number and the texts; the medicine card (MedicineCardPrint
''' through userMedicineCardPrint) prints one card per record.
''' </summary>
Public Class LabTests
    <Fact>
    Public Sub SpecimenLabelCarriesBarcodeAndTexts()
        ' A fresh printer name for each test keeps Spooled to this test's output only.
        Dim printer = "TSC-" & Guid.NewGuid().ToString("N")
        Dim lines = Spooled(printer, Sub() Call New clsBarcode().BarCodePrint(2, printer, "13000001", "홍길동", "M", "34", "20261215", "EDTA", "2612150001", "외래/0001", ExamMyung:="CBC 일반혈액"))
        ' Method 2 writes TSC commands: a code-39 barcode of the barcode number, then three text
        ' lines.
        Assert.Contains("BARCODE 25,15,""39"",63,2,0,2,5,""2612150001""", lines)
        ' The first text line joins chart, name, sex and age with spaces.
        Assert.Contains("WINDOWSFONT 25,102,24,0,2,0,""돋움"",""13000001 홍길동 M 34""", lines)
        ' The date 20261215 prints as 2026-12-15 after the specimen and the number.
        Assert.Contains("WINDOWSFONT 25,126,24,0,2,0,""돋움"",""EDTA 외래/0001 2026-12-15""", lines)
        Assert.Contains("WINDOWSFONT 25,150,24,0,2,0,""돋움"",""CBC 일반혈액""", lines)
    End Sub

    <Fact>
    Public Sub QcLabelCarriesBarcodeAndMidMyung()
        Dim printer = "TSC-" & Guid.NewGuid().ToString("N")
        ' A QC label prints on a 60 x 40 mm page with a code-128 barcode of the QC number.
        Dim lines = Spooled(printer, Sub() Call New clsBarcode().QcBarcodePrint(6, printer, "QC2612150", "정도관리 Level 1"))
        Assert.Contains("SIZE 60 mm, 40 mm", lines)
        Assert.Contains("BARCODE 150,30,""128"",63,2,0,2,5,""QC2612150""", lines)
        Assert.Contains("WINDOWSFONT 25,117,24,0,2,0,""돋움"",""정도관리 Level 1""", lines)
    End Sub

    <Theory>
    <InlineData(5, "ConnectPrinter")>
    <InlineData(2, "CLS")>
    Public Sub MethodFiveGoesToBixolonTheRestToTsc(pMethod As Integer, firstCommand As String)
        Dim printer = "LAB-" & Guid.NewGuid().ToString("N")
        Dim lines = Spooled(printer, Sub() Call New clsBarcode().BarCodePrint(pMethod, printer, "13000002", "김영희", "F", "52", "20261215", "Urine", "2612150002", "0002", ExamMyung:="UA"))
        Assert.StartsWith(firstCommand, lines(0))
        ' The barcode command differs by printer family, so either command name is accepted.
        Assert.Contains(lines, Function(l) l.Contains("""2612150002""") AndAlso (l.StartsWith("BARCODE") OrElse l.StartsWith("Print1DBarcode")))
        Assert.Contains(lines, Function(l) l.Contains("""13000002 김영희 F 52"""))
        Assert.Contains(lines, Function(l) l.Contains("""Urine 0002 2026-12-15"""))
    End Sub

    Private Function Card(ymd As String, ParamArray drugs As String()) As pelnodexModCommon.JiwonRecords.MixPrintRecord
        Dim r As New pelnodexModCommon.JiwonRecords.MixPrintRecord With {.Ymd = ymd}
        ' ReDim to drugs.Length gives indexes 0 to Length, and the drugs go in from index 1,
        ' leaving mixR(0) empty.
        ReDim r.mixR(drugs.Length)
        For i = 0 To drugs.Length - 1
            r.mixR(i + 1) = New pelnodexModCommon.JiwonRecords.MixRecord With {.ysMyung = drugs(i), .Ilto = "1", .Haesu = "3", .ToyakTimeList = "8A1P6P", .Yongbup = "PC30"}
        Next
        Return r
    End Function

    <Fact>
    Public Sub MedicineCardPrintsOneCardPerRecord()
        ' Two records, the first with two drugs and the second with one, so the cards can be told
        ' apart by page.
        Dim list As New List(Of pelnodexModCommon.JiwonRecords.MixPrintRecord) From {Card("20261215", "타이레놀정500mg", "무코스타정"), Card("20261216", "아목시실린캡슐")}
        Dim ok As Boolean
        Dim text = TestSupport.PrintedPdfText(Sub() ok = New clsBarcode().MedicineCardPrint(list))
        Assert.True(ok)
        ' Splitting on form feed gives one part per card, in record order.
        Dim pages = text.Split(ChrW(12))
        Assert.Contains("타이레놀정500mg", pages(0))
        Assert.Contains("무코스타정", pages(0))
        Assert.Contains("8A1P6P", pages(0))
        Assert.Contains("PC30", pages(0))
        Assert.Contains("아목시실린캡슐", pages(1))
        Assert.Contains("20261216", pages(1))
        ' An empty list prints nothing and returns False.
        Assert.False(New clsBarcode().MedicineCardPrint(New List(Of pelnodexModCommon.JiwonRecords.MixPrintRecord)))
    End Sub
End Class
