Imports System.IO
Imports pelnodexModCommon.modCommon
Imports soldaRia
Imports soldaRia.modCherbang

''' <summary>
''' The prescription (clsChPrint.chPrint): printed at once in each form family to the PDF queue, previewed, through
''' the frmChPrint dialog, with its 2D barcode, from rows of chart 8000001 (clinic 1, 2024-08-05) put in here.
''' </summary>
Public Class PrescriptionTests
    ''' <summary>
    ''' The chart number, visit date and patient name recur in every seeded row, in the barcode
    ''' fields and in the PDF checks, so a change here has to match the expected texts below.
    ''' </summary>
    Private Const Chart = "8000001", Ymd = "20240805", Patient = "김처방"
    ''' <summary>
    ''' Drug i (from 1) is seeded under code T80 plus i in two digits and product code 6480000 plus
    ''' i in two digits, so the thirteenth is T8013 and 648000013; the injection takes the next
    ''' product number, 648000014.
    ''' </summary>
    Private Shared ReadOnly Drugs As String() = {"타이레놀정500mg", "무코스타정", "알마겔현탁액", "가스모틴정", "뮤코펙트정", "코대원시럽", "슈다페드정", "록소닌정", "에어탈정",
                                                "판토록정", "싱귤레어정", "알레그라정", "레보프라정"}

    ''' <summary>One visit of chart 8000001 in room 81 (이의사), issue number 1: the drugs as oral lines, one injection; with a second issue, number 2 in room 82 (박의사) with one drug.</summary>
    Private Shared Sub Seed(drugCount As Integer, Optional yuhyung As String = "04", Optional chojae As String = "", Optional secondIssue As Boolean = False)
        ' The five monthly tables are created if needed and this chart's rows are deleted, so rows
        ' left by an earlier test cannot add lines, issues or marks to this one.
        Connect()
        For Each kind In {"kb", "jy", "jr", "jc", "js"}
            TableCreate(myCon, "", "jr1", kind & "202408")
            Exec("jr1", "DELETE FROM " & kind & "202408 WHERE " & kind & "_chart = @p0", Chart)
        Next
        ' REPLACE INTO overwrites any row with the same key, so the patient, insurance, doctor and
        ' code rows can be written again by every test without duplicate-key failures.
        Exec("cs2002", "REPLACE INTO wj (wj_chart, wj_suname, wj_jumin, wj_tel, wj_hptel, wj_juso) VALUES (@p0, @p1, '8001011234567', '02-555-0101', '010-5555-0101', '서울 중구')", Chart, Patient)
        Exec("cs2002", "REPLACE INTO bh (bh_chart, bh_chymd, bh_yuhyung, bh_jungno, bh_kwange, bh_piboname) VALUES (@p0, '20200101', @p1, '12345678901', '1', @p2)", Chart, yuhyung, Patient)
        Exec("cs2002", "REPLACE INTO doctor (doctor_code, doctor_ymd, doctor_myung, doctor_kwamok, doctor_saup, doctor_jongbl, doctor_license) VALUES ('81', '20200101', '이의사', '81', '1', '의사', '54321'), ('82', '20200101', '박의사', '81', '1', '의사', '65432')")
        Exec("cs2002", "REPLACE INTO kt VALUES ('1681', '가정의학과')")
        Exec("cs2002", "REPLACE INTO codemyung VALUES ('유형', '04', '건강보험')")
        Exec("cs2002", "REPLACE INTO yb VALUES ('03', 'TID', '1일 3회 식후 30분', ''), ('04', 'IM', '근육주사', '')")
        ' The loop runs one step past the last drug: steps 0 to 12 write the thirteen drugs, and
        ' step 13 writes the injection I8001 with its own ys values and product number 648000014.
        For i = 0 To Drugs.Length
            Dim code = If(i < Drugs.Length, "T80" & (i + 1).ToString("00"), "I8001")
            Exec("cs2002", "REPLACE INTO ys VALUES (@p0, @p1, '3', '1')", code, If(i < Drugs.Length, "0310", "0420"))
            Exec("cs2002", "REPLACE INTO jk VALUES (@p0, '20200101', @p1, @p2, 'N')", code, "6480000" & (i + 1).ToString("00"), If(i < Drugs.Length, Drugs(i), "린코마이신주"))
        Next
        Dim issue = Sub(gyobu As Integer, room As String)
                        ' The lambdas capture chart, yuhyung and chojae from Seed, so every issue
                        ' and line of one call shares the same insurance type.
                        Exec("jr1", "INSERT INTO kb202408 (kb_saup, kb_weibgu, kb_chart, kb_yuhyung, kb_jinchal, kb_ymd, kb_gyobu, kb_gigan) VALUES ('1', '2', @p0, @p1, @p2, @p3, @p4, 7)", Chart, yuhyung, room, Ymd, gyobu)
                        Exec("jr1", "INSERT INTO jr202408 (jr_saup, jr_weibgu, jr_chart, jr_yuhyung, jr_jinchal, jr_ymd, jr_chojae) VALUES ('1', '2', @p0, @p1, @p2, @p3, @p4)", Chart, yuhyung, room, Ymd, chojae)
                        ' Issue 1 carries disease code J00 and issue 2 K21.0, which lets the tests
                        ' tell the two prescriptions apart in the PDFs and the barcode.
                        Exec("jr1", "INSERT INTO js202408 (js_saup, js_weibgu, js_chart, js_yuhyung, js_jinchal, js_ymd, js_dd, js_dup, js_skcode) VALUES ('1', '2', @p0, @p1, @p2, @p3, '05', @p4, @p5)", Chart, yuhyung, room, Ymd, gyobu, If(gyobu = 1, "J00", "K21.0"))
                    End Sub
        Dim line = Sub(gyobu As Integer, room As String, dup As Integer, hcode As String, code As String)
                       ' A line with hcode 03 is written with mcode 10 and usage TID, and any
                       ' other line with mcode 20 and usage IM; the three quantity columns are
                       ' always 3.
                       Exec("jr1", "INSERT INTO jy202408 (jy_saup, jy_weibgu, jy_chart, jy_yuhyung, jy_jinchal, jy_ymd, jy_gyobu, jy_dup, jy_hcode, jy_mcode, jy_yscode, jy_gu, jy_ilto, jy_haesu, jy_chongto, jy_yongbup) " &
                            "VALUES ('1', '2', @p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8, '0', 3, 3, 3, @p9)", Chart, yuhyung, room, Ymd, gyobu, dup, hcode, If(hcode = "03", "10", "20"), code, If(hcode = "03", "TID", "IM"))
                   End Sub
        issue(1, "81")
        ' Only the first drugCount codes are used, so Seed(3) writes T8001 to T8003 and Seed(13)
        ' writes all thirteen.
        For i = 1 To drugCount
            line(1, "81", i, "03", "T80" & i.ToString("00"))
        Next
        ' The injection is given dup 99 so it sorts after every drug line, both in Marks and on
        ' the printed page.
        line(1, "81", 99, "04", "I8001")
        If secondIssue Then
            issue(2, "82")
            ' The second issue's single line is always T8013, the last drug, so with secondIssue
            ' the visit has five lines and Marks returns five characters.
            line(2, "82", 1, "03", "T8013")
        End If
    End Sub

    ''' <summary>chPrint for the visit as the host calls it, in form (ChurbangPrtProg char 3); barcode turns char 15 to Y.</summary>
    Private Shared Sub Print(form As String, Optional show As Boolean = False, Optional preview As Boolean = False, Optional pages As Integer = 0,
                             Optional barcode As Boolean = False, Optional yuhyung As String = "04", Optional basePath As String = Nothing, Optional setup29 As String = "")
        ' Form, barcode and Setup29 are set on this settings value rather than on WSREC itself,
        ' and the other settings are left as they are.
        Dim settings = WSREC, prog = WSREC.ChurbangPrtProg
        settings.Setup29 = setup29
        ' The Mid statement overwrites one character in place, here the third, which picks the
        ' form family; the fifteenth turns the barcode on or off.
        Mid(prog, 3, 1) = form
        Mid(prog, 15, 1) = If(barcode, "Y", "N")
        settings.ChurbangPrtProg = prog
        ' The visit record always names room 81, so a preview and the dialog both begin on issue 1
        ' and its doctor.
        Dim sn As New pelnodexModels.reSnRecord With {.Saup = "1", .Weibgu = "2", .Chart = Chart, .Yuhyung = yuhyung, .Jinchal = "81", .Ymd = Ymd}
        ' Call is needed in Visual Basic to invoke a method directly on a New expression as a
        ' statement; basePath falls back to the shared BasePath when not given.
        Call New clsChPrint().chPrint(myCon, settings, WKSREC, sn, example.Host.CurrentUser, show, 0, 0, pages, Nothing, preview, If(basePath, pelnodexModCommon.modCommon.BasePath))
    End Sub

    ''' <summary>Runs a job and returns the PDFs it leaves that name the patient, oldest first, once count of them are there.</summary>
    Private Shared Function Printed(job As Action, Optional count As Integer = 1) As List(Of String)
        Return PrintedPdfs(job, count, Patient)
    End Function

    Private Shared Function Count(text As String, part As String) As Integer
        ' Removing every occurrence and dividing the lost length by the part's length counts
        ' non-overlapping matches: "abab" with part "ab" is (4 - 0) \ 2 = 2. The part must not be
        ' empty, because integer division by zero throws.
        Return (text.Length - text.Replace(part, "").Length) \ part.Length
    End Function

    ''' <summary>The printed marks (jy_etc4 char 3) of the visit's lines.</summary>
    Private Shared Function Marks() As String
        ' The third character of jy_etc4 is taken for each line in issue then dup order; with
        ' Seed(3) there are three drug lines and the injection, so a full print gives "1111".
        Return String.Concat(Query("jr1", "SELECT jy_etc4 FROM jy202408 WHERE jy_chart = @p0 ORDER BY jy_gyobu, jy_dup", Chart).Rows.Cast(Of DataRow)().Select(Function(r) Mid(r(0).ToString(), 3, 1)))
    End Function

    ''' <summary>
    ''' Runs act on the first shown form that matches, from a timer on this thread (so inside the modal loop that shows
    ''' it); an exception is kept for the test instead of reaching the loop, and the form closed. None shown in 60 s fails.
    ''' </summary>
    Private Shared Sub WhenShown(match As Func(Of Form, Boolean), act As Action(Of Form), Optional failures As List(Of Exception) = Nothing)
        ' A Windows Forms timer ticks on this thread's message loop, so it keeps firing while a
        ' modal dialog started later by the test is open; it checks every 300 ms.
        Dim t As New Windows.Forms.Timer With {.Interval = 300}
        Dim giveUp = DateTime.Now.AddSeconds(60)
        AddHandler t.Tick, Sub()
                               ' LastOrDefault takes the most recently opened visible match, so a
                               ' message box raised over the dialog is found rather than the
                               ' dialog beneath it.
                               Dim f = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(x) x.Visible AndAlso match(x))
                               ' Until the deadline, a tick with no match returns and the timer
                               ' tries again.
                               If f Is Nothing AndAlso DateTime.Now < giveUp Then Return
                               ' The timer is stopped before act runs, because act may open modal
                               ' dialogs whose message loops would fire this tick again and run
                               ' act a second time.
                               t.Stop()
                               Try
                                   If f Is Nothing Then Throw New TimeoutException("form not shown")
                                   act(f)
                               Catch ex As Exception
                                   ' Without a failures list the exception is dropped, and the
                                   ' test can only notice it through its own asserts.
                                   failures?.Add(ex)
                                   ' Closing the form ends its modal loop, so an exception in act
                                   ' returns control to the test instead of leaving it blocked.
                                   If f IsNot Nothing Then f.Close()
                               End Try
                           End Sub
        t.Start()
    End Sub

    ''' <summary>Presses the button of a dialog or message box that gives result.</summary>
    Private Shared Sub Press(f As Form, result As DialogResult)
        ' The lambda is declared as Nothing first so its own body can call it; it yields every
        ' descendant control, depth first, each before its children.
        Dim all As Func(Of Control, IEnumerable(Of Control)) = Nothing
        all = Function(c) c.Controls.Cast(Of Control)().SelectMany(Function(x) {x}.Concat(all(x)))
        ' A button matches by its DialogResult or by its text with the mnemonic ampersand removed,
        ' so "&Yes" matches DialogResult.Yes; First throws if no button matches.
        all(f).OfType(Of Button)().First(Function(b) b.DialogResult = result OrElse b.Text.Replace("&", "") = result.ToString()).PerformClick()
    End Sub

    Private Shared Function IsMessageBox(f As Form) As Boolean
        ' Message boxes are matched by exclusion: any form other than the print dialog or the
        ' preview counts as one.
        Return Not TypeOf f Is frmChPrint AndAlso Not TypeOf f Is PrintPreviewDialog
    End Function

    <Theory>
    <InlineData("1")>
    <InlineData("2")>
    <InlineData("3")>
    <InlineData("J")>
    <InlineData("H")>
    Public Sub EachFormFamilyPrintsTheVisitAndMarksItPrinted(form As String)
        Seed(3)
        ' Print blocks until chPrint returns, and Printed then waits for the single PDF that names
        ' the patient.
        Dim pdfs = Printed(Sub() Print(form))
        Assert.Single(pdfs)
        Dim t = PdfText(pdfs(0))
        ' Patient, doctor, chart, disease, drug and injection codes; and the clinic, drug names and usage, save on form 1,
        ' whose PDF (cups-pdf) loses the text of many of those glyphs although it draws them.
        Dim parts = {Patient, "이의사", "8000001", "J00", "648000001", "648000003", "648000014"}
        ' Forms other than 1 must also show the clinic, the drug names, the injection and the
        ' usage text.
        If form <> "1" Then parts = parts.Concat({"솔다리아의원", "타이레놀정500mg", "무코스타정", "알마겔현탁액", "린코마이신주", "1일 3회 식후 30분"}).ToArray()
        For Each part In parts
            Assert.Contains(part, t)
        Next
        ' Two copies (ChurbangPrtProg char 7 "2": pharmacy and patient) of one page each.
        Assert.Equal(2, Count(t, vbFormFeed))
        Assert.Contains("환자보관용", t)
        ' Printing marks each of the four lines.
        Assert.Equal("1111", Marks())
    End Sub

    <Fact>
    Public Sub LinesPastAPageGoOnASecondPage_InEachOfThreeCopies()
        ' 13 drug lines at 12 a page (form 1) make 2 pages; 3 copies are the pharmacy, patient and hospital ones.
        Seed(13)
        ' With pages set to 3, one PDF holds every copy of both pages.
        Dim t = PdfText(Printed(Sub() Print("1", pages:=3)).Single())
        ' Three copies of two pages give six form feeds and six copy labels.
        Assert.Equal(6, Count(t, vbFormFeed))
        Assert.Equal(6, Count(t, "보관용"))
        Assert.Contains("병원보관용", t)
        ' ChrW(12) is the form feed, so pages(0) and pages(1) are the two pages of the first copy:
        ' the twelve lines up to 648000012 fill the first, and 648000013 starts the second.
        Dim pages = t.Split(ChrW(12))
        Assert.Contains("648000012", pages(0))
        Assert.DoesNotContain("648000013", pages(0))
        Assert.Contains("648000013", pages(1))
        Assert.DoesNotContain("648000012", pages(1))
    End Sub

    <Theory>
    <InlineData("04", "", 1, "")>
    <InlineData("05", "", 2, "")>
    <InlineData("08", "", 3, "")>
    <InlineData("07", "", 4, "")>
    <InlineData("03", "", 5, "일반")>
    <InlineData("04", "8", 5, "")>
    Public Sub PreviewShowsTheInsuranceMarkAndLeavesTheLinesUnprinted(yuhyung As String, chojae As String, mark As Integer, name As String)
        Seed(3, yuhyung, chojae)
        Dim shown = False
        ' The handler is registered before Print, because Print blocks inside the preview's modal
        ' loop until the handler closes it.
        WhenShown(Function(f) TypeOf f Is PrintPreviewDialog, Sub(f)
                                                                  shown = True
                                                                  f.Close()
                                                              End Sub)
        Print("2", preview:=True, yuhyung:=yuhyung)
        Assert.True(shown)
        ' Each row asserts one checked box at the given index: types 04, 05, 08 and 07 give boxes
        ' 1 to 4, and type 03, or type 04 with chojae 8, gives box 5.
        Assert.Equal(mark, Array.IndexOf(CurrentRecord.Yu, "√"))
        Assert.Equal(1, CurrentRecord.Yu.Count(Function(y) y = "√"))
        Assert.Equal(name, CurrentRecord.yuMyung)
        ' An outpatient visit of chojae 8 is not claimed: the "other" box and a note.
        Assert.Equal(If(chojae = "8", "※ 비 청 구", ""), CurrentRecord.etcMessage)
        ' A preview leaves every line unmarked.
        Assert.Equal("0000", Marks())
    End Sub

    <Fact>
    Public Sub PrintedLinesAskBeforeAReprintMarkedAsSuch()
        Seed(3)
        Dim marked = "", failures As New List(Of Exception)
        Dim pdfs = Printed(Sub()
                               ' The first print marks all four lines; the marks are read before
                               ' the reprint so the assert shows they were set by the first print
                               ' alone.
                               Print("2")
                               marked = Marks()
                               ' The handler must be in place before the second Print, whose
                               ' question about already printed lines would otherwise block the
                               ' test; Yes lets the reprint go on.
                               WhenShown(AddressOf IsMessageBox, Sub(m) Press(m, DialogResult.Yes), failures)
                               Print("2")
                           End Sub, 2)
        Assert.Equal("1111", marked)
        Assert.Empty(failures)
        Assert.DoesNotContain("재출력", PdfText(pdfs(0)))
        Assert.Contains("재출력", PdfText(pdfs(1)))
    End Sub

    <Fact>
    Public Sub DialogShowsTheVisit_ReloadsOnIssueNumber_PrintsEveryIssueAfterYes()
        Seed(3, secondIssue:=True)
        Dim seen As New List(Of String), failures As New List(Of Exception)
        Dim pdfs = Printed(Sub()
                               WhenShown(Function(f) TypeOf f Is frmChPrint,
                                         Sub(f)
                                             Dim frm = DirectCast(f, frmChPrint)
                                             ' One string captures the issue numbers offered, the
                                             ' selected issue, insurance type, room, doctor,
                                             ' period, copy count, copy choice and the selected
                                             ' disease code, so each reload can be compared in a
                                             ' single assert.
                                             Dim state = Function() String.Join(",", frm.cmbGyobu.Items.Cast(Of Object)()) & "|" & frm.cmbGyobu.Text & "|" & frm.cmbYuhyung.Text & "|" & frm.cmbJinchal.Text & "|" &
                                                                    frm.txtDoctor.Text & "|" & frm.txtUseGigan.Text & "|" & frm.TxtPrintsu.Text & "|" & frm.cmbPatient.Text & "|" & CStr(frm.cmbSK.SelectedValue)
                                             seen.Add(state())
                                             ' Selecting index 1 picks issue number 2, which
                                             ' reloads room 82 and its doctor.
                                             frm.cmbGyobu.SelectedIndex = 1
                                             seen.Add(state())
                                             ' Setting the room back to 81 reloads issue number 1.
                                             frm.cmbJinchal.SelectedValue = "81"
                                             seen.Add(state())
                                             ' Registered before the click, so the question raised
                                             ' during printing is answered Yes and every issue is
                                             ' printed.
                                             WhenShown(AddressOf IsMessageBox, Sub(m) Press(m, DialogResult.Yes), failures)
                                             frm.btnPrint.PerformClick()
                                             ' The click must close the dialog, or the modal loop
                                             ' and the test would not end.
                                             If Not frm.IsDisposed Then Throw New InvalidOperationException("Print left the dialog open")
                                         End Sub, failures)
                               Print("2", show:=True)
                           End Sub, 2)
        Assert.Empty(failures)
        ' Issue number 2 reloads room 82 and its doctor; choosing room 81 again reloads issue number 1.
        Assert.Equal({"1,2|1|04 건강보험|81 이의사|이의사|3|2|약국+환자|Y", "1,2|2|04 건강보험|82 박의사|박의사|3|2|약국+환자|Y",
                      "1,2|1|04 건강보험|81 이의사|이의사|3|2|약국+환자|Y"}, seen)
        Assert.Equal(2, pdfs.Count)
        Dim first = PdfText(pdfs(0)), second = PdfText(pdfs(1))
        Assert.Contains("이의사", first) : Assert.Contains("타이레놀정500mg", first) : Assert.DoesNotContain("레보프라정", first)
        Assert.Contains("박의사", second) : Assert.Contains("레보프라정", second) : Assert.DoesNotContain("타이레놀정500mg", second)
        ' The four lines of issue 1 and the one line of issue 2 are all marked.
        Assert.Equal("11111", Marks())
        ' kbSeek fills a plain combo box as it does the dialog's
        Dim combo As New ComboBox
        ' kbSeek is given a new combo box, and the issue numbers it fills must be the same "1" and
        ' "2" the dialog offered.
        Assert.True(kbSeek(combo))
        Assert.Equal({"1", "2"}, combo.Items.Cast(Of String)())
    End Sub

    <Fact>
    Public Sub DialogPageSetupDropDown_SignBarcodePageOffsetsSavedAndReadBack_ThenExit()
        Seed(3)
        ' A new folder with its own copy of SuClient.ini keeps the offsets saved here out of the
        ' shared ini.
        Dim dir = Path.Combine(Path.GetTempPath(), "soldaRia-prescription-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SuClient.ini"), Path.Combine(dir, "SuClient.ini"))
        Dim keepBase = pelnodexModCommon.modCommon.BasePath
        Dim items = "", values = "", failures As New List(Of Exception)
        Try
            WhenShown(Function(f) TypeOf f Is frmChPrint,
                      Sub(f)
                          Dim frm = DirectCast(f, frmChPrint)
                          frm.btnPageSetup.PerformClick()
                          ' The page setup button is pressed first, and its drop-down must offer
                          ' the three setup items.
                          items = String.Join(",", frm.btnPageSetup.ContextMenuStrip.Items.Cast(Of ToolStripItem)().Select(Function(i) i.Text))
                          ' Each item opens the offsets dialog of its section; what it saves, PageSetupRead reads back.
                          For Each setup In {(frm.btnSignSetup, "처방전사인1", "1", {("왼쪽", 440), ("위", 370)}), (frm.btnBarcode, "처방전바코드", "2", {("왼쪽", 600), ("위", 840), ("높이", 120), ("넓이", 130)}),
                                             (frm.btnPage, "처방전페이지1", "3", {("왼쪽여백", 5), ("위여백", 7)})}
                              ' Each offsets dialog is recognised by a title made of its section
                              ' name and a space; its NumericUpDown controls are looked up by name
                              ' among the form's direct children.
                              WhenShown(Function(d) d.Text.StartsWith(setup.Item2 & " "),
                                        Sub(d)
                                            For Each kv In setup.Item4
                                                DirectCast(d.Controls(kv.Item1), NumericUpDown).Value = kv.Item2
                                            Next
                                            Press(d, DialogResult.OK)
                                        End Sub, failures)
                              setup.Item1.PerformClick()
                              Dim l = 0, t = 0, h = 0, w = 0
                              ' The section code 1, 2 or 3 is read back from the ini; the sign and
                              ' page sections have no height or width, so those stay 0, as in
                              ' "440,370,0,0".
                              frm.PageSetupRead(setup.Item3, l, t, h, w)
                              values &= String.Join(",", l, t, h, w) & " "
                          Next
                          frm.btnExit.PerformClick()
                          If Not frm.IsDisposed Then Throw New InvalidOperationException("Exit left the dialog open")
                      End Sub, failures)
            Print("1", show:=True, basePath:=dir)
        Finally
            ' The shared BasePath saved above is put back whether or not the dialog failed, so
            ' later tests use the original folder.
            pelnodexModCommon.modCommon.BasePath = keepBase
        End Try
        Assert.Empty(failures)
        Assert.Equal("사인설정,바코드설정,페이지설정", items)
        Assert.Equal("440,370,0,0 600,840,120,130 5,7,0,0 ", values)
        ' The barcode section also carries its unit, read straight from the copied ini.
        Assert.Equal("1/100 inch", IniFile_Read(Path.Combine(dir, "SuClient.ini"), "처방전바코드", "단위"))
        ' Setting up pages and exiting prints nothing, so no line is marked.
        Assert.Equal("0000", Marks())
    End Sub

    <Fact>
    Public Sub DialogPrinterChoiceIsUsedByPrint()
        Seed(3)
        Dim used As Printing.PrinterSettings = Nothing, failures As New List(Of Exception)
        Dim pdfs = Printed(Sub()
                               WhenShown(Function(f) TypeOf f Is frmChPrint,
                                         Sub(f)
                                             Dim frm = DirectCast(f, frmChPrint)
                                             ' The form the printer button opens counts as a
                                             ' message box here and is accepted with OK.
                                             WhenShown(AddressOf IsMessageBox, Sub(d) Press(d, DialogResult.OK), failures)
                                             frm.btnPrinter.PerformClick()
                                             ' The dialog's printer settings are held in a
                                             ' non-public field, so they are read by reflection
                                             ' right after the choice.
                                             used = DirectCast(GetType(frmChPrint).GetField("PrintDocSetting", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(frm), Printing.PrinterSettings)
                                             frm.btnPrint.PerformClick()
                                         End Sub, failures)
                               Print("2", show:=True)
                           End Sub)
        Assert.Empty(failures)
        Assert.NotNull(used)
        ' The chosen printer is the PDF queue, and the single PDF shows that the print used it.
        Assert.Equal("PDF", used.PrinterName)
        Assert.Single(pdfs)
    End Sub

    <Fact>
    Public Sub DialogPreviewsWithoutMarking_ThenClosesOnAltE()
        Seed(3)
        Dim previewed = False, failures As New List(Of Exception)
        WhenShown(Function(f) TypeOf f Is frmChPrint,
                  Sub(f)
                      WhenShown(Function(p) TypeOf p Is PrintPreviewDialog, Sub(p)
                                                                                previewed = True
                                                                                p.Close()
                                                                            End Sub, failures)
                      DirectCast(f, frmChPrint).btnPreview.PerformClick()
                      ' OnKeyUp is protected on Control, so it is invoked by reflection to send
                      ' Alt+E without a real keystroke.
                      GetType(Control).GetMethod("OnKeyUp", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, {New KeyEventArgs(Keys.E Or Keys.Alt)})
                      If Not f.IsDisposed Then Throw New InvalidOperationException("Alt+E left the dialog open")
                  End Sub, failures)
        Print("1", show:=True)
        Assert.Empty(failures)
        Assert.True(previewed)
        Assert.Equal("0000", Marks())
    End Sub

    <Fact>
    Public Sub BarcodeOfALongPrescriptionDecodesToTheFixedWidthRecordInCp949()
        ' 13 drug lines and an injection: 837 bytes of header, 132 a line, 2 of end (2,687 bytes).
        Seed(13)
        Dim pdf = Printed(Sub() Print("2", barcode:=True)).Single()
        ' One barcode image, on the first page of each of the two copies; the first, as the page carries it, decoded.
        Assert.Equal(2, PdfText(pdf, "pdfimages", "-q -list ""{0}""").Split(ChrW(10)).Count(Function(l) l.Contains(" image ")))
        Dim prefix = Path.Combine(Path.GetTempPath(), "rx-barcode")
        ' Only page 1's images are extracted, as PNG files named from the prefix, which makes the
        ' barcode prefix-000.png.
        PdfText(pdf, "pdfimages", "-q -png -f 1 -l 1 ""{0}"" """ & prefix & """")
        Dim cp949 = System.Text.Encoding.GetEncoding(949), bytes As Byte()
        Using symbol As New Bitmap(prefix & "-000.png")
            ' The QR code is decoded with the CP949 character set and the text encoded back to
            ' CP949, so the assert compares raw bytes and not decoded characters.
            bytes = cp949.GetBytes(New ZXing.BarcodeReader With {.Options = New ZXing.Common.DecodingOptions With {.CharacterSet = cp949.WebName, .PossibleFormats = {ZXing.BarcodeFormat.QR_CODE}}}.Decode(symbol).Text)
        End Using
        ' Header: version, printer, #A, type 1 (건강보험), 공상, 종별, date + issue number, clinic, doctor, patient,
        ' insured, department, disease and special codes, period, usage, then the 조제참고 field ("05", eight empty
        ' slots, powder flag, disease codes); a Korean character is two bytes.
        Dim fields = {("#EDC322", 7), ("L", 1), ("#A", 2), ("1", 1), ("", 2), ("", 2), ("2024080500001", 13), ("12345678", 15), ("솔다리아의원", 30),
                      ("02-123-4567", 20), ("02-123-4568", 20), ("clinic@example.com", 40), ("이의사", 20), ("의사", 20), ("54321", 20), (Patient, 20),
                      ("8001011234567", 13), ("1", 2), ("12345678901", 20), ("", 15), ("", 40), ("", 13), (Patient, 20), ("", 13), ("", 60), ("", 6),
                      ("", 20), ("", 8), ("81", 2), ("", 5), ("", 5), ("", 4), ("3", 8), ("", 150), ("05||||||||0|J00|", 200)}.ToList()
        ' One block per drug (#B: 급여 category, 내복, code, dose, times a day, days, usage code, |dose x 10000) and
        ' injection (#C: 급여, 원외 2), then #E.
        For i = 1 To 13
            fields.AddRange({("#B", 2), ("1", 1), ("1", 1), ("6480000" & i.ToString("00"), 9), ("", 7), ("003", 3), ("003", 3), ("TID", 6), ("|10000", 100)})
        Next
        fields.AddRange({("#C", 2), ("1", 1), ("2", 1), ("648000014", 9), ("", 7), ("003", 3), ("003", 3), ("IM", 6), ("|10000", 100), ("#E", 2)})
        ' The expected record is built by passing each value and its byte width to HLeft and
        ' encoding the concatenation in CP949.
        Assert.Equal(cp949.GetBytes(String.Concat(fields.Select(Function(f) HLeft(f.Item1, f.Item2, False)))), bytes)
        ' Offsets follow from the widths: the doctor's name starts at byte 153, the patient at
        ' 213, and the first drug block at 837; three Korean characters take six bytes.
        Assert.Equal("이의사", cp949.GetString(bytes, 153, 6))
        Assert.Equal(Patient, cp949.GetString(bytes, 213, 6))
        Assert.Equal("#B11648000001", cp949.GetString(bytes, 837, 13))
    End Sub

    <Theory>
    <InlineData("1")>
    <InlineData("H")>
    Public Sub SignatureOfTheRoomFromTheSetup29FolderIsOnThePage(form As String)
        Seed(3)
        ' The signature is read from the sign folder named in Setup29 "Y sign", by room number, so
        ' room 81 looks for 81.jpg.
        Dim folder = Path.Combine(BasePath, "sign")
        Directory.CreateDirectory(folder)
        Using sign As New Bitmap(150, 90)
            sign.Save(Path.Combine(folder, "81.jpg"), Imaging.ImageFormat.Jpeg)
        End Using
        Dim pdf = Printed(Sub() Print(form, setup29:="Y sign")).Single()
        ' The room's 150 x 90 image, once on each of the two copies.
        Assert.Equal(2, PdfText(pdf, "pdfimages", "-q -list ""{0}""").Split(ChrW(10)).Count(Function(l) l.Contains(" image     150    90 ")))
    End Sub

    <Fact>
    Public Sub NumericStringAndNumericmyConcat()
        Assert.True(NumericString("123"))
        Assert.False(NumericString("12a"))
        ' Empty and Nothing both count as numeric.
        Assert.True(NumericString(""))
        Assert.True(NumericString(Nothing))
        ' NumericmyConcat keeps only the digits, so "A-12 3" becomes "123", the hyphenated number
        ' loses its hyphen, and Nothing gives an empty string.
        Assert.Equal("123", NumericmyConcat("A-12 3"))
        Assert.Equal("", NumericmyConcat(Nothing))
        Assert.Equal("8001011234567", NumericmyConcat("800101-1234567"))
    End Sub
End Class
