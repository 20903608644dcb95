Imports System.IO
Imports System.Text
Imports pelnodexModCommon

''' <summary>
''' TSC labels of clsBarcode: what each call family sends to the TSC stand-in, and the rules they rest on:
''' rows per page and page count, copies at least 1, the fixed-width record's fields, the dose-time choice.
''' </summary>
Public Class LabelTests
    ''' <summary>
    ''' Every label in these tests is printed for this chart, whose wj row is written in New.
    ''' </summary>
    Private Const Chart = "1100001"

    Public Sub New()
        ' The birthday 19800515 in wj is what the labels print as 생년월일:1980-05-15 and
        ' M/1980-05-15.
        Exec("cs2002", "REPLACE INTO wj (wj_chart, wj_suname, wj_sex, wj_birthday) VALUES (@p0, '홍길동', 'M', '19800515')", Chart)
        ' The barcode-time option is switched off so the label texts do not depend on the time of
        ' the run.
        modCommon.WSREC.DisplayBarcodeTime = False
        ' the bands print the chart number as text unless a test sets the barcode (00/217, which the README's sample sets)
        Exec("cs2002", "DELETE FROM serversetup WHERE ss_gubun = '00' AND ss_code = '217'")
    End Sub

    ''' <summary>A fixed-width row: code 1-8, name 9-208, amount 209-216, count 217-219, the rest from 220.</summary>
    Private Shared Function Row(name As String, amount As String, count As String, Optional rest As String = "") As String
        ' The code is always 8 characters, so the fields fall at fixed places: with name "수액1",
        ' amount "1" and count "2", the rest starts at column 220.
        Return "A0000001" & name.PadRight(200) & amount.PadRight(8) & count.PadRight(3) & rest
    End Function

    Private Shared Function Rows(n As Integer) As String()
        ' Index 0 is left blank because the label routines read rows from index 1; row i has name
        ' 수액i, amount i, count 2 and rest IVi.
        Return {""}.Concat(Enumerable.Range(1, n).Select(Function(i) Row("수액" & i, CStr(i), "2", "IV" & i))).ToArray()
    End Function

    Private Shared Function Text(x As Integer, y As Integer, size As Integer, value As String, Optional face As String = "돋움") As String
        ' Builds the TSC text command the labels are expected to send: x, y, size, then the fixed
        ' fields 0,2,0, the font face and the text.
        Return $"WINDOWSFONT {x},{y},{size},0,2,0,""{face}"",""{value}"""
    End Function

    <Fact>
    Public Sub MixedInjectionLabelPagesItsRowsWithHeaderAndCopies()
        ' The call passes a blank printer name and the output is read from this printer, so the
        ' label goes to SuakBarCodePrinter.
        modCommon.WSREC.SuakBarCodePrinter = "TSC-MIX"
        Dim lines = Spooled("TSC-MIX", Sub() Assert.True(New soldaRia.clsBarcode().MixPrintBarcode("0", "0", "", Chart, "홍길동", "20240105", "M", "43", "1010305", "01", "F1", "수액 믹스", Rows(6))))
        ' 5 rows a page: 6 rows make 2 labels, each one set of 1 copy (copies "0" count as 1)
        Assert.Equal({"PRINT 1,1", "PRINT 1,1"}, lines.Where(Function(l) l.StartsWith("PRINT")))
        ' The label size is the first command sent.
        Assert.Equal("SIZE 50 mm, 22 mm", lines(0))
        ' The header shows 20240105 as 24-01-05, 1010305 as 101/0305, sex and age as M/43, and the
        ' page number as P:2 on the second label.
        For Each t In {Text(50, 3, 18, "24-01-05"), Text(188, 3, 18, "101/0305"), Text(50, 24, 18, Chart), Text(188, 24, 18, "홍길동"),
                       Text(350, 24, 18, "M/43"), Text(2, 45, 18, "생년월일:1980-05-15"), Text(2, 70, 18, "수액 믹스"), Text(362, 3, 18, "P:2")}
            Assert.Contains(t, lines)
        Next
        ' the record's name (9-208) and amount/count (209-216, 217-219); the sixth row opens page 2
        Assert.Contains(Text(44, 91, 18, "수액1"), lines)
        ' The amount and count of the first row print together as 1/2.
        Assert.Contains(Text(320, 91, 18, "1/2"), lines)
        ' The first row text after the P:2 header belongs to the second label, and it is row 6.
        Assert.Equal(Text(44, 91, 18, "수액6"), lines.SkipWhile(Function(l) l <> Text(362, 3, 18, "P:2")).First(Function(l) l.StartsWith("WINDOWSFONT 44,")))
    End Sub

    <Theory>
    <InlineData("Mix", "===>수액1")>
    <InlineData("Toyak", "0.50")>
    <InlineData("Jusa", "IV1")>
    Public Sub BigFontLabelPrintsTheRowsOfItsLabel(kind As String, expected As String)
        modCommon.WSREC.SuakBarCodePrinter = "TSC-BIG"
        Dim bc As New soldaRia.clsBarcode()
        Dim ok As Boolean
        Dim lines = Spooled("TSC-BIG", Sub()
                                           Select Case kind
                                               ' Method "6" with copies "2"; each call family is
                                               ' given the same four rows.
                                               Case "Mix" : ok = bc.MixPrintBarcode("6", "2", "", Chart, "홍길동", "20240105", "M", "43", "", "01", "F1", "믹스", Rows(4))
                                               Case "Toyak" : ok = bc.ToyakMixPrintBarcode("6", "2", "TSC-BIG", Chart, "홍길동", "20240105", "M", "43", "", "01", Rows(4), "2", "Y")
                                               Case Else : ok = bc.JusaPrintBarcode("6", "2", "", Chart, "홍길동", "20240105", "M", "43", "", "01", "F1", "주사", Rows(4))
                                           End Select
                                       End Sub)
        Assert.True(ok)
        ' 4 rows a page, 3 under the mixed-injection heading: 2 labels or 1, each in 2 copies
        Assert.Equal(If(kind = "Mix", 2, 1), lines.Count(Function(l) l = "PRINT 1,2"))
        ' The mixed label prefixes a row's name with ===>, the medication label prints amount over
        ' count (1/2 as 0.50), and the injection label prints the rest field (IV1).
        Assert.Contains(lines, Function(l) l.EndsWith($"""{expected}"""))
    End Sub

    <Fact>
    Public Sub MedicationAndInjectionLabelsReadTheirColumns()
        Dim bc As New soldaRia.clsBarcode()
        ' The rest field holds a ten-character usage code "TID1 PC 30" at 220-229 and the text
        ' "합계" from 230.
        Dim rec = {"", Row("타이레놀", "6", "3", "TID1 PC 30합계")}
        ' All of these labels print the same one-row record; only the method and printer change.
        Dim toyak = Function(method As String, printer As String) Spooled(printer, Sub() Assert.True(bc.ToyakMixPrintBarcode(method, "", printer, Chart, "홍길동", "20240105", "M", "43", "", "01", rec, "2", "Y")))
        ' per day 6/3, the usage code from 220 (10) and the rest from 230
        Dim tsc = toyak("1", "TSC-TOYAK")
        ' Amount 6 over count 3 prints as the per-day dose 2.00.
        Assert.Contains(Text(198, 84, 23, "2.00"), tsc)
        Assert.Contains(Text(275, 84, 23, "TID1 PC 30"), tsc)
        Assert.Contains(Text(330, 84, 23, "합계"), tsc)
        ' the Bixolon labels of 9 and 5 rows (400 dots wide: the time column inside it)
        Assert.Equal(2, toyak("4", "BIX-TOYAK").Count(Function(l) l = "PrintTrueFont 280,72,""돋움"",8,0,0,1,0,""TID1 PC 30"",0" OrElse l = "PrintTrueFont 400,72,""돋움"",8,0,0,1,0,""합계"",0"))
        Assert.Equal(2, toyak("5", "BIX-TOYAK").Count(Function(l) l = "PrintTrueFont 280,72,""돋움"",7,0,0,1,0,""TID1 PC 30"",0" OrElse l = "PrintTrueFont 352,72,""돋움"",7,0,0,1,0,""합계"",0"))
        ' the 6-row label: a count of three digits (217-219), then 6 characters from 220 and the rest from 226
        rec(1) = Row("타이레놀", "6", "100", "TID1 X합계")
        Dim six = toyak("0", "TSC-TOYAK")
        Assert.Contains(Text(233, 49, 18, "TID1 X"), six)
        Assert.Contains(Text(295, 49, 18, "합계"), six)
        rec(1) = Row("타이레놀", "6", "3", "TID1 PC 30합계")
        modCommon.WSREC.SuakBarCodePrinter = "TSC-JUSA"
        ' A blank printer goes to SuakBarCodePrinter, and blank copies print one copy.
        Dim jusa = Spooled("TSC-JUSA", Sub() Assert.True(bc.JusaPrintBarcode("1", "", "", Chart, "홍길동", "20240105", "M", "43", "", "01", "", "", rec, "2")))
        ' The injection label prints amount and count as they stand (6/3), not divided.
        Assert.Contains(Text(310, 60, 23, "6/3"), jusa)
        Assert.Contains(Text(370, 60, 23, "TID1 PC 30"), jusa)
        Assert.Contains("PRINT 1,1", jusa)
    End Sub

    Private Shared Function Drug(name As String, yongbup As String, Optional hCode As String = "03") As YakgukBarcodeRecord
        ' Each drug is 1 per dose, 3 times a day, 3 in all, on 20240105; hCode defaults to usage
        ' kind 03.
        Return New YakgukBarcodeRecord With {.YsMyung = name, .Ilto = 1, .Haesu = 3, .Chongto = 3, .Yongbup = yongbup, .HCode = hCode, .Ymd = "20240105"}
    End Function

    <Fact>
    Public Sub PharmacyLabelsPageTenDrugsOrOneLabelPerDoseTime()
        ' 1311A has dose slots 1010 and its own times in br_etc2; 1311B has slots 1110 and no
        ' br_etc2, so it takes its times from the kt row.
        Exec("cs2002", "REPLACE INTO br (br_code, br_toyak, br_username, br_etc2) VALUES ('1311A', '1010', '2', '0700,0800,1300'), ('1311B', '1110', '3', '')")
        ' The kt name packs four times of four digits each: 0900, 1300, 1900 and 2300.
        Exec("cs2002", "REPLACE INTO kt (kt_code, kt_myung) VALUES ('2533', '0900130019002300')")
        Dim args = Function(sub_ As String, drugs As IEnumerable(Of YakgukBarcodeRecord)) New YakgukPrintBarcodeArgs With {
            .PMethodSub = sub_, .Maesu = 1, .PrinterName = "TSC-YAK", .Chart = Chart, .Suname = "홍길동", .Sex = "M", .Age = "43", .Ymd = "20240105", .Weibgu = "2", .Jinchal = "01", .Records = drugs.ToList()}
        ' Eleven drugs at ten to a label make two labels, and the eleventh is the first row of the
        ' second.
        Dim plain = Spooled("TSC-YAK", Sub() Call New soldaRia.clsBarcode().YakgukBarcode(args("", Enumerable.Range(1, 11).Select(Function(i) Drug("약" & i, "101")))))
        Assert.Equal(2, plain.Count(Function(l) l.StartsWith("PRINT")))
        Assert.Contains(Text(2, 60, 23, "약11"), plain)
        ' one label per dose slot: br_etc2 times where set (slots 1 and 3 of 1010; a fourth entry may be left out), else the
        ' kt times of br_username; an ointment (usage kind 02) has no times: on the first label only, without a time, with
        ' its usage code of ten characters whole
        Dim timed = Spooled("TSC-YAK", Sub()
                                           ' The timed path opens a dialog, and this answers it
                                           ' with OK.
                                           Using AnswerDialogs(DialogResult.OK, New List(Of String))
                                               Call New soldaRia.clsBarcode().YakgukBarcode(args("Y", {Drug("가약", "11A"), Drug("나약", "11B"), Drug("다연고", "EXT 2TIMES", "02")}))
                                           End Using
                                       End Sub)
        Dim times = timed.Where(Function(l) l.StartsWith("WINDOWSFONT 385,")).Select(Function(l) l.Split(""""c)(3)).ToArray()
        ' Label 1 holds each drug's first time (가약 0700 as 7A, 나약 0900 as 9A, the ointment blank),
        ' label 2 each second time (1P, 1P), label 3 나약's third (7P).
        Assert.Equal({"7A", "9A", "", "1P", "1P", "7P"}, times)
        Assert.Single(timed, Function(l) l.EndsWith("""다연고"""))
        Assert.Single(timed, Function(l) l = Text(420, 108, 23, "EXT 2TIMES"))
        ' Three labels, since 나약's three slots are the most any drug has.
        Assert.Equal(3, timed.Count(Function(l) l.StartsWith("PRINT")))
    End Sub

    <Fact>
    Public Sub PrescriptionChartAndSafetyLabelsFollowTheirSettings()
        ' Setting 100 is flag, layout, copies and printer, so layout 1 prints 3 copies on
        ' TSC-CHEOP; setting 31 sends the chart label to TSC-CHART.
        Exec("cs2002", "REPLACE INTO clientsetup VALUES ('0002', '100', 'Y,1,3,TSC-CHEOP'), ('0002', '31', '2,TSC-CHART,2')")
        ' The usage code 1T9 reads its printed text, 하루 세번, from yb_trans.
        Exec("cs2002", "REPLACE INTO yb (yb_hang, yb_code, yb_myung, yb_trans) VALUES ('03', '1T9', '1일 3회', '하루 세번')")
        Dim bc As New soldaRia.clsBarcode()
        Dim cheop = Spooled("TSC-CHEOP", Sub() Assert.True(bc.CheopPrintBarcode(Chart, "홍길동", "20240105", "M", "43", "", "01", "타이레놀", 1.5, 3, "1T9")))
        ' Amount 1.5 prints with two decimals over the count: 1.50/3.
        Assert.Contains(Text(198, 60, 23, "1.50/3"), cheop)
        Assert.Contains(Text(340, 60, 23, "하루 세번"), cheop)
        ' The copy count from setting 100 ends the label.
        Assert.Equal("PRINT 1,3", cheop.Last())
        ' layout 3, on a Bixolon printer, in its copies too
        Exec("cs2002", "REPLACE INTO clientsetup VALUES ('0002', '100', 'Y,3,2,BIX-CHEOP')")
        ' A Bixolon printer sends its own print command, Prints, with 2 copies.
        Assert.Single(Spooled("BIX-CHEOP", Sub() Assert.True(bc.CheopPrintBarcode(Chart, "홍길동", "20240105", "M", "43", "", "01", "타이레놀", 1.5, 3, "1T9"))), "Prints 1,2")
        Dim chartLabel = Spooled("TSC-CHART", Sub() Assert.True(bc.ChartBarCode(Chart, "홍길동", "")))
        ' The chart label comes out twice, each with its own SIZE command.
        Assert.Equal(2, chartLabel.Count(Function(l) l = "SIZE 60 mm, 40 mm"))
        Assert.Contains(Text(100, 60, 60, Chart), chartLabel)
        Dim safe = Spooled("TSC-SAFE", Sub()
                                           bc.PatientSafeBarCodePrint(2, "TSC-SAFE", "P1", "", "")
                                           bc.PatientSafeBarCodePrint(0, "TSC-SAFE", "P1", "", "")
                                       End Sub)
        ' Method 2 gives a 60 x 40 mm safety label and method 0 a 50 x 25 mm one.
        Assert.Equal({"SIZE 60 mm, 40 mm", "SIZE 50 mm, 25 mm"}, safe.Where(Function(l) l.StartsWith("SIZE")))
    End Sub

    ' ---- Bixolon labels and name bands ----

    <Fact>
    Public Sub BixolonLabelPagesItsRowsInTrueFont()
        modCommon.WSREC.SuakBarCodePrinter = "BIX-MIX"
        ' Method "4" sends to Bixolon, with 3 copies.
        Dim lines = Spooled("BIX-MIX", Sub() Assert.True(New soldaRia.clsBarcode().MixPrintBarcode("4", "3", "", Chart, "홍길동", "20240105", "M", "43", "1010305", "01", "F1", "수액 믹스", Rows(9))))
        ' 8 rows a page: 9 rows make 2 labels of 480 x 320 dots, 3 copies each
        Assert.Equal({"Prints 1,3", "Prints 1,3"}, lines.Where(Function(l) l.StartsWith("Prints")))
        ' The label is 480 x 320 dots.
        Assert.Contains("SetPaper 0,1,480,320,0,0,16", lines)
        Assert.Contains("PrintTrueFont 224,24,""돋움"",8,0,0,1,0,""홍길동"",0", lines)
        Assert.Contains("PrintTrueFont 64,120,""돋움"",8,0,0,1,0,""수액1"",0", lines)
        ' 수액9 prints at the same place as 수액1, since it is the first row of the second label.
        Assert.Contains("PrintTrueFont 64,120,""돋움"",8,0,0,1,0,""수액9"",0", lines)
    End Sub

    ''' <summary>
    ''' Sets the name-band printer, site, method and left offset, then prints one band and returns
    ''' the lines spooled to BIX-BAND.
    ''' </summary>
    Private Function Band(method As String, Optional site As String = "", Optional weibgu As String = "1") As String()
        modCommon.WSREC.nameBand_printer = "BIX-BAND"
        modCommon.WSREC.nameBand_site = site
        modCommon.WSREC.nameBand_method = method
        modCommon.WSREC.nameBand_left = 2
        ' Fire-evacuation grade "B" and status "낙상주의" are the values the Zebra band also sends to
        ' the ward.
        Return Spooled("BIX-BAND", Sub() Call New soldaRia.clsBarcode().NameBandPrint("", "", Chart, "11", "홍길동", "1010305", "M", "43", "", "", "",
                                                                                        "솔다리아의원", "02-123", "B", "낙상주의", "20240101", weibgu))
    End Function

    ''' <summary>OSungNameBandPrint: each method's routine (told by one text it alone prints there) and offset (left 2).</summary>
    <Theory>
    <InlineData("1", "120,376,""견고딕"",12,1,0,1,0,""등록번호: """)>
    <InlineData("3", "120,464,""견고딕"",12,1,0,1,0,""등록번호: """)>
    <InlineData("7", "72,768,""견고딕"",12,1,0,1,0,""생년월일: """)>
    <InlineData("4", "120,392,""견고딕"",11,1,0,1,0,""이   름: """)>
    <InlineData("5", "120,432,""견고딕"",11,1,0,1,0,""이   름: """)>
    <InlineData("6", "120,440,""견고딕"",11,1,0,1,0,""이   름: """)>
    <InlineData("8", "120,536,""견고딕"",12,1,0,1,0,""등록번호: """)>
    <InlineData("B", "120,552,""견고딕"",12,1,0,1,0,""등록번호: """)>
    <InlineData("C", "72,536,""견고딕"",12,1,0,1,0,""성 / 나이: """)>
    <InlineData("9", "136,896,""견고딕"",12,1,0,1,0,""이   름: """)>
    <InlineData("A", "72,680,""견고딕"",12,1,0,1,0,""성/생일: """)>
    <InlineData("D", "72,656,""견고딕"",12,1,0,1,0,""성/나이/생일: """)>
    <InlineData("E", "120,616,""견고딕"",11,1,0,1,0,""이   름: """)>
    <InlineData("F", "96,776,""견고딕"",12,1,0,1,0,""차   트: """)>
    <InlineData("G", "56,720,""견고딕"",12,1,0,1,0,""성/년생: """)>
    <InlineData("H", "56,720,""견고딕"",12,1,0,1,0,""성/생년: """)>
    <InlineData("I", "56,720,""견고딕"",12,1,0,1,0,""생년월일: """)>
    <InlineData("Q", "120,464,""견고딕"",12,1,0,1,0,""등록번호: """)>
    Public Sub OSungBandDispatchesMethodToRoutineAndOffset(method As String, expected As String)
        Dim lines = Band(method)
        ' Each expected text is unique to one method's routine, so finding it shows which routine
        ' ran and at what position.
        Assert.Contains($"PrintTrueFont {expected},0", lines)
        ' One band, one copy.
        Assert.Equal("Prints 1,1", lines.Single(Function(l) l.StartsWith("Prints")))
    End Sub

    <Fact>
    Public Sub BandBPrintsTheSixDigitsOfTheBirthDate()
        ' The birthday is changed for this test only; New writes 19800515 back before the next
        ' one.
        Exec("cs2002", "UPDATE wj SET wj_birthday = '20050312' WHERE wj_chart = @p0", Chart)
        ' Band B prints the birth date as yyMMdd: 20050312 gives 050312.
        Assert.Contains("PrintTrueFont 72,712,""견고딕"",12,1,0,1,0,""050312"",0", Band("B"))
    End Sub

    <Fact>
    Public Sub ZebraBandTellsTheWardAndPrintsZplWithTheChartBarcode()
        ' Setting 00/217 to '1' makes the band print the chart as a barcode; it is deleted again
        ' right after the print so other tests see text.
        Exec("cs2002", "REPLACE INTO serversetup VALUES ('00', '217', '1')")
        Dim ward = Path.Combine(Spool, "pelnodexWonmu")
        ' The ward file is appended to, so it is deleted first to read only this band's line.
        If System.IO.File.Exists(ward) Then System.IO.File.Delete(ward)
        ' Site "Z" sends ZPL, and its spooled pieces are joined into one string.
        Dim zpl = String.Concat(Band("1", "Z"))
        Exec("cs2002", "DELETE FROM serversetup WHERE ss_gubun = '00' AND ss_code = '217'")
        ' The ward gets exactly one line: chart, fire grade and status, split by '|'.
        Assert.Equal({Chart & "|B|낙상주의"}, System.IO.File.ReadAllLines(ward, Encoding.UTF8))
        Assert.StartsWith("^XA^LH30,30", zpl)
        ' The chart barcode appears because 00/217 was set above.
        Assert.Contains("^FO030,1150^BCR,120,Y,N,N,N^FD" & Chart & "^FS", zpl)
        ' Korean texts whole: the byte count given to WritePrinter is the text's, not its character count
        Assert.Contains("^FD화재대피유형 : B^FS^FO100,850^A1R,50,50^FR^FD낙상주의^FS", zpl)
        ' The band ends with sex and birth date, the room label and 305호, then closes with ^XZ.
        Assert.EndsWith("^FDM/1980-05-15^FS^FO0,1470^A1R,40,40^FR^FD병    실:^FS^FO0,1670^A1R,40,40^FR^FD305호^FS^FO0,1670^A1R,40,40^FR^FD ^FS^XZ", zpl)
    End Sub

    <Fact>
    Public Sub CustomBandPrintsItsLayoutOnTheNameBandPrinter()
        ' Deleting first makes layout O2 exactly these two rows, however often the test runs.
        Exec("cs2002", "DELETE FROM customnameprint WHERE np_code = 'O2'")
        ' Row 1 is a text template at 15, 40 in size 14; row 2 has a blank text and 'Y', and it
        ' prints as the chart barcode.
        Exec("cs2002", "INSERT INTO customnameprint VALUES ('O2', 1, '{suname} {sex}/{age}', 15, 40, 14, 'N'), ('O2', 2, '', 10, 90, 0, 'Y')")
        modCommon.WSREC.nameBand_method = "X"
        modCommon.WSREC.nameBand_left = 2
        modCommon.WSREC.nameBand_printer = "BIX-CUSTOM"
        ' The age is worked out from today the same way, so the expected text holds on any day.
        Dim age = modCommon.AgeCalculate2(Now.ToString("yyyyMMdd"), "19800515")
        Dim lines = Spooled("BIX-CUSTOM", Sub() Assert.True(New soldaRia.clsBarcode().CustomNameBandPrint(Chart, "2")))
        ' x from y, y from x shifted by the name-band left: 8 * (15 + 2)
        Assert.Contains($"PrintTrueFont 320,136,""견고딕"",14,1,0,1,0,""홍길동 M/{age}"",0", lines)
        ' Row 2 at 10, 90 in the same way gives x 720 and y 96.
        Assert.Contains("Print1DBarcode 720,96,1,4,8,48,1,1,""" & Chart & """", lines)
        ' a blank age stops the band after its message: the label ended, the printer let go, False returned
        modCommon.WSREC.nameBand_site = ""
        Dim ok = True
        lines = Spooled("BIX-CUSTOM", Sub()
                                          Using AnswerDialogs(DialogResult.OK, New List(Of String))
                                              ' The age argument is blank, which raises the
                                              ' message that is answered OK here.
                                              ok = New soldaRia.clsBarcode().NameBandPrint("", "", Chart, "11", "홍길동", "", "M", "", "", weibgu:="2")
                                          End Using
                                      End Sub)
        Assert.False(ok)
        ' The label is closed and the printer released even though nothing was printed.
        Assert.Equal({"EndLabel", "DisconnectPrinter"}, lines.Skip(lines.Length - 2))
    End Sub
End Class
