Imports FarPoint.Win.Spread
Imports pelnodexModCommon
Imports pelnodexModels.Cs2002
Imports soldaRia.SPrint.Controller

''' <summary>The spread-template records (surgery, earlier surgery, dialysis) and the editor that fills and pages them.</summary>
Public Class SPrintTests
    ''' <summary>
    ''' Connect sets up the shared host state only on its first call, so every test instance can
    ''' call it and later calls return at once.
    ''' </summary>
    Public Sub New()
        Connect()
    End Sub

    ''' <summary>
    ''' Finds a cell by its tag, not by row and column, so the asserts hold wherever the template
    ''' places a field.
    ''' </summary>
    Private Shared Function Text(sheet As SheetView, tag As String) As String
        Return sheet.Cells(tag).Text
    End Function

    <Fact>
    Public Sub EditorFillsTaggedCellsWrapsOntoNumberedCopies()
        Dim spread As New FpSpread
        Dim template As New SheetView With {.RowCount = 3, .ColumnCount = 2}
        spread.Sheets.Add(template)
        template.Cells(0, 1).Tag = "Name"
        template.Cells(1, 1).Tag = "Page"
        template.Cells(2, 1).Tag = "Note"
        Dim editor As New pelnodexModComSpread.SpreadTagCloneEditor(spread)
        editor.AddValue("Name", "홍길동")
        ' No cell carries the tag "Missing"; the test expects this value to be ignored without an
        ' error.
        editor.AddValue("Missing", "x")
        editor.AddValue("Page", "# Page : [#Page]")
        Dim font As New Font("돋움", 9)
        ' The four source lines, with the last one 30 characters long, are read here as limited to
        ' 200 wide and two lines per copy, which the asserts below confirm.
        editor.AddMultiText("Note", "가" & vbCrLf & "나" & vbCrLf & "다" & vbCrLf & StrDup(30, "라"), font, 200, 2)
        editor.Commit()

        Dim pages = editor.GetSheets
        Assert.Equal(3, pages.Length)
        ' The template's own cell stays empty after Commit; only the copies returned by GetSheets
        ' are filled.
        Assert.Null(template.Cells(0, 1).Value)
        For p = 0 To 2
            Assert.Equal("홍길동", Text(pages(p), "Name"))
            ' "[#Page]" becomes the 1-based copy number, so copy p = 0 shows "# Page : 1".
            Assert.Equal("# Page : " & (p + 1), Text(pages(p), "Page"))
            ' Assert.Same requires the very Font object passed in, not an equal one.
            Assert.Same(font, pages(p).Cells("Note").Font)
        Next
        ' The first copy holds exactly two lines, joined by vbLf even though the input used
        ' vbCrLf.
        Assert.Equal("가" & vbLf & "나", Text(pages(0), "Note"))
        ' The lines of copies two and three are joined so the check does not depend on how the
        ' wrapped text is split between them.
        Dim rest = Text(pages(1), "Note").Split(vbLf(0)).Concat(Text(pages(2), "Note").Split(vbLf(0))).ToList()
        Assert.Equal("다", rest(0))
        Assert.True(rest.Count > 2)
        ' Wrapping only breaks the long run; the joined pieces must equal the original 30
        ' characters, with nothing dropped or added.
        Assert.Equal(StrDup(30, "라"), String.Concat(rest.Skip(1)))
        ' A 1×1 bitmap supplies a Graphics to measure with; each wrapped piece must be at most 200
        ' wide in that font.
        Using bmp As New Bitmap(1, 1), g = Graphics.FromImage(bmp)
            Assert.All(rest.Skip(1), Sub(l) Assert.True(g.MeasureString(l, font).Width <= 200))
        End Using
    End Sub

    <Fact>
    Public Sub SurgeryRecordFillsItsTemplate()
        ' The patient row is seeded because the masked resident number is read from the database,
        ' not from the model.
        Exec("cs2002", "REPLACE INTO wj (wj_chart, wj_suname, wj_jumin) VALUES ('14000002', '김수술', '7503151234567')")
        Dim op As New OperationModel With {.chart = "14000002", .suname = "김수술", .sex = "M", .age = "49", .ymd = "20241215", .doctorname = "박외과", .bscode = "305"}
        Dim sign As New IO.MemoryStream
        Dim bmp As New Bitmap(40, 10)
        bmp.Save(sign, Imaging.ImageFormat.Png)
        ' startDate is in yyyyMMddHHmm form and is printed with a dash and a colon; the 30 finding
        ' lines force a second page.
        Dim os As New OperationSubModel With {.opname = "담낭절제술", .surgeon = "박외과", .startDate = "202412150930", .sign = sign.ToArray(),
            .preDiagnosis = "급성 담낭염", .opFinding = String.Join(vbLf, Enumerable.Range(1, 30).Select(Function(i) "소견" & i))}
        Dim ctr As New SprPrintController(eSprPrint.수술기록_OpRecord)
        ctr.AddValues.수술기록OPRecord(op, os)

        Dim pages = ctr.GetSheets
        ' The finding lines split after the 22nd, so page one holds 22 of them and page two starts
        ' at the 23rd.
        Assert.Equal(2, pages.Length)
        Assert.Equal("750315-1******", Text(pages(0), "주민번호"))
        Assert.Equal("2024-12-15 09:30", Text(pages(0), "수술시작일시"))
        ' Fields that do not overflow, such as the operation name, are repeated on the following
        ' page.
        Assert.Equal("담낭절제술", Text(pages(1), "OperationName"))
        Assert.IsAssignableFrom(Of Image)(pages(0).Cells("서명").Value)
        Assert.Equal("급성 담낭염", Text(pages(0), "PreDiagnosis"))
        Assert.EndsWith("소견22", Text(pages(0), "OPFinding"))
        Assert.StartsWith("소견23", Text(pages(1), "OPFinding"))
    End Sub

    <Fact>
    Public Sub EarlierSurgeryRecordPrintsNumberedPages()
        Dim op As New Operation With {.Chart = "14000004", .Yuhyung = "04", .Bscode = "5", .Suname = "이과거", .Age = "60", .Sex = "F",
            .Symd = "20241201", .Stime = "0930", .DoctorName = "박외과"}
        Dim sot As New Sot With {.Prejindan = "담석증", .Neyong = String.Join(vbLf, Enumerable.Range(1, 40).Select(Function(i) "Finding" & i))}
        Dim ctr As New SprPrintController(eSprPrint.과거수술기록_OpRecord)
        ctr.AddValues.수술기록PrevOPRecord(op, sot)
        Dim pages = ctr.GetSheets
        Assert.Equal(2, pages.Length)
        ' Chart and Yuhyung are joined with a dash, and Bscode "5" is zero-padded to four digits
        ' after "000/".
        Assert.Equal("14000004-04", Text(pages(0), "Chart"))
        Assert.Equal("000/0005", Text(pages(0), "Wardno"))
        Assert.Equal("2024-12-01 09:30", Text(pages(0), "DateofOperation"))

        ' Spaces are stripped from the layout text so "# Page : 2" can be matched as "#Page:2".
        Dim pdf = PrintedPdfText(Sub() ctr.PrintAll()).Replace(" ", "")
        Assert.Contains("#Page:1", pdf)
        Assert.Contains("#Page:2", pdf)
        Assert.Contains("Finding32", pdf)
        Assert.Contains("Finding33", pdf)
        ' The 40 findings split as 32 and 8: Finding32 must come before the second page's marker
        ' and Finding33 after it.
        Assert.True(pdf.IndexOf("Finding32") < pdf.IndexOf("#Page:2") AndAlso pdf.IndexOf("#Page:2") < pdf.IndexOf("Finding33"))
    End Sub

    <Fact>
    Public Sub DialysisRecordFillsBaseItemsNotesAndChart()
        Exec("cs2002", "REPLACE INTO doctor (doctor_code, doctor_ymd, doctor_myung) VALUES ('14', '20200101', '이투석')")
        Exec("cs2002", "REPLACE INTO progressnote VALUES ('14000003', '20241216', '093000', 'T', '1', '04', '2', '14', '', '투석 시작함')")
        ' The base items are replaced outright, so exactly these five exist and their order is
        ' known.
        Exec("cs2002", "DELETE FROM tsbase")
        Exec("cs2002", "INSERT INTO tsbase VALUES (1, '혈압(고)'), (2, '혈압(저)'), (3, '맥박'), (4, '체온'), (5, 'BFR')")
        ' The head for ten o'clock is inserted before the nine o'clock one, so the asserted Time1
        ' and Time2 order shows the heads are sorted by time.
        Exec("cs2002", "REPLACE INTO tshead VALUES (1412, '14000003', '20241216', '1000'), (1411, '14000003', '20241216', '0900')")
        Exec("cs2002", "REPLACE INTO tsvalue VALUES (1, 1411, '140'), (2, 1411, '90'), (3, 1411, '78'), (1, 1412, '130'), (2, 1412, '85')")
        Dim gd As New Gd With {.Ymd = "20241216", .Chart = "14000003", .Saup = "1", .Suname = "박투석", .Sex = "F", .Nai = "55", .Jinchal = "14", .Weibgu = "2", .Yuhyung = "04"}
        ' A Prewt of 0 is expected to print as an empty cell, while Drywt 62.5 prints as written.
        Dim tr As New TooRecord With {.Dialyzer = "FX80", .Stime = "0900", .Drywt = 62.5, .Prewt = 0}
        Dim ctr As New SprPrintController(eSprPrint.투석실검사결과)
        ctr.toosuk.SetPirntData(gd, tr)

        Dim s = ctr.GetSheets.Single()
        Assert.Equal("14 이투석", Text(s, "진료실"))
        Assert.Equal("09:00", Text(s, "투석시작시간"))
        Assert.Equal("62.5", Text(s, "DryWt(kg)"))
        Assert.Equal("", Text(s, "PreWt(kg)"))
        Assert.Contains("『외래,보험』『14 이투석』", Text(s, "경과기록"))
        Assert.EndsWith("투석 시작함", Text(s, "경과기록"))
        Assert.Equal({"09:00", "10:00"}, {Text(s, "Time1"), Text(s, "Time2")})
        ' Only the three items that have values are listed, in rows 14 to 16; the items with no
        ' rows in tsvalue are left out.
        Assert.Equal({"혈압(고)", "혈압(저)", "맥박"}, {s.Cells(14, 1).Text, s.Cells(15, 1).Text, s.Cells(16, 1).Text})
        Assert.Equal("맥박", Text(s, "Gumsa2"))
        Assert.Equal({"140", "130", "78", ""}, {Text(s, "Gumsa0/1"), Text(s, "Gumsa0/2"), Text(s, "Gumsa2/1"), Text(s, "Gumsa2/2")})
        Dim chart = s.Charts.Single()
        Dim series = chart.Model.PlotAreas.Single().Series
        Assert.Equal({"혈압(고)", "혈압(저)"}, series.Select(Function(x) x.SeriesName))
        ' The chart plots only the two blood-pressure items; Values(1) is the second time point.
        Assert.Equal({130.0, 85.0}, series.Select(Function(x) x.Values(1)))
        Dim start = s.Cells("기초차트_S").Row.Index
        ' The chart's top must equal the summed heights of the rows above the row tagged "기초차트_S",
        ' so it starts exactly at that row.
        Assert.Equal(CInt(Enumerable.Range(0, start).Sum(Function(r) s.GetRowHeight(r))), chart.Rectangle.Top)
    End Sub
End Class
