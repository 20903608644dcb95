Imports System.Reflection
Imports pelnodexModCommon.modCommon
Imports pelnodexCalculateStructure.clsCalculateStructure
Imports soldaRia

''' <summary>
''' The chart cover (clsChartPrint): its start (the host's record in, the layout ChartPrt names, one page
''' printed) and the rules of Datainsert, read from _patient after a start whose layout code has no layout.
''' </summary>
Public Class ChartCoverTests
    Implements IDisposable

    ''' <summary>
    ''' Holds WSREC as it stood when this test instance was built; Dispose assigns it back, so the
    ''' ChartPrt and Setup52 values the tests set do not carry over into other tests.
    ''' </summary>
    Private ReadOnly saved As pelnodexVarSetup.clsVarSetup.SuRec

    ''' <summary>
    ''' xUnit builds a new instance for each test, so these rows are written again before every
    ''' test; REPLACE INTO overwrites a row with the same key instead of failing, which lets runs
    ''' repeat on the same database.
    ''' </summary>
    Public Sub New()
        Connect()
        saved = WSREC
        Dim db = WSREC.DBDir
        ' The resident number is stored the way the program reads it: AES_ENCRYPT with EncKey
        ' passed as @p0, then HEX, so the cover must decrypt it to get age, sex and birth date.
        Exec(db, "REPLACE INTO wj (wj_chart, wj_suname, wj_jumin, wj_tel, wj_hptel, wj_post, wj_juso, wj_jinchal, wj_kwamok, wj_fymd, wj_xray) " &
                 "VALUES ('9000001', '남궁표지', HEX(AES_ENCRYPT('8501151234567', @p0)), '02-909-0909', '010-9090-9090', '04524', '서울특별시 중구 세종대로 110', '91', '01', '20200301', 'X-77')", EncKey)
        ' The insurance row links to the company row below through bh_saupkiho '9100001'.
        Exec(db, "REPLACE INTO bh (bh_chart, bh_chymd, bh_yuhyung, bh_jongbl, bh_jungno, bh_kwange, bh_piboname, bh_pibojumin, bh_saupkiho) " &
                 "VALUES ('9000001', '20240105', '05', '1', '12345678901', '2', '홍판서', HEX(AES_ENCRYPT('5501011234567', @p0)), '9100001')", EncKey)
        Exec(db, "REPLACE INTO jh (jh_saupkiho, jh_saupmyung) VALUES ('9100001', '솔다리아상사')")
        ' Two doctors in different kwamok codes, 01 and 80, so the Start test can tell the two
        ' department kinds apart; code 99 has no row here.
        Exec(db, "REPLACE INTO doctor (doctor_code, doctor_ymd, doctor_myung, doctor_kwamok, doctor_saup, doctor_jungji) VALUES ('91', '20200101', '김의사', '01', '1', ''), ('92', '20200101', '이한의', '80', '1', '')")
        Exec(db, "REPLACE INTO kt (kt_code, kt_myung) VALUES ('1601', '내과'), ('1680', '한방내과')")
        Exec(db, "REPLACE INTO codemyung (cm_gubun, cm_code, cm_myung) VALUES ('유형', '05', '의료급여'), ('관계', '2', '자녀')")
    End Sub

    ''' <summary>
    ''' Puts back the snapshot taken in New, so the next test class starts from the same setup.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        WSREC = saved
    End Sub

    ''' <summary>Starts the cover of rec with layout code 99, which no layout has, and gives a reader of _patient's fields.</summary>
    Private Shared Function Filled(rec As wjtRecord) As Func(Of String, Object)
        ' Layout code 99 has no layout, so ChartPrint fills _patient and stops short of a printed
        ' page; the Start test reads 99 back as idx.
        WSREC.ChartPrt = "00990PDF"
        Dim cover As New clsChartPrint
        cover.ChartPrint(rec)
        ' _patient is private, so it is reached by reflection on this one cover object.
        Dim p = GetType(clsChartPrint).GetField("_patient", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(cover)
        ' The reader looks up public fields of _patient by name, so a renamed field shows up as a
        ' null reference, not a compile error.
        Return Function(name) p.GetType().GetField(name).GetValue(p)
    End Function

    <Theory>
    <InlineData("00610PDF", "Clinical Chart", "Patient Chart")>
    <InlineData("00660PDF", "Patient Chart", "Clinical Chart")>
    Public Sub Start_PrintsOnePageOfTheLayoutChartPrtNames(chartPrt As String, title As String, otherTitle As String)
        WSREC.ChartPrt = chartPrt
        ' Patient 9000001 is the row written in New; PrintedPdfText runs the print and returns the
        ' PDF's text.
        Dim text = PrintedPdfText(Sub() Call New clsChartPrint().ChartPrint(example.Entries.ChartRecord("9000001", "20240110")))
        Assert.Contains(title, text)
        Assert.DoesNotContain(otherTitle, text)
        Assert.Contains("9000001", text)
        ' Each page ends in a form feed (ChrW(12)), so a count of 1 means the layout printed
        ' exactly one page.
        Assert.Equal(1, text.Count(Function(c) c = ChrW(12)))
    End Sub

    <Fact>
    Public Sub Start_SetsLayoutCodeOrientalOrWesternFromTheDoctorsDepartmentAndTheInsurerName()
        ' Chart 9000002 has no wj row, so every value comes from the record itself; Jinchal 91 is
        ' the doctor in kwamok 01.
        Dim rec As New wjtRecord With {.Chart = "9000002", .Jinchal = "91", .Saupmyung = "솔다리아화재"}
        Dim p = Filled(rec)
        Assert.Equal(99, p("idx"))
        ' Doctor 91 (kwamok 01) gives "2", doctor 92 (kwamok 80) gives "1", and code 99, which has
        ' no doctor row, gives "".
        Assert.Equal("2", p("Chk"))
        Assert.Equal("솔다리아화재", p("vBohumName"))
        rec.Jinchal = "92"
        Assert.Equal("1", Filled(rec)("Chk"))
        rec.Jinchal = "99"
        Assert.Equal("", Filled(rec)("Chk"))
    End Sub

    <Fact>
    Public Sub Datainsert_AgeAndSexFromTheResidentNumber()
        Dim p = Filled(New wjtRecord With {.Chart = "9000002", .Jumin = "8501151234567"})
        ' Years since 1985, less one while 15 January of this year is still ahead: on 10 January
        ' 2024 that is 2024 - 1985 - 1 = 38.
        Dim age = DateTime.Today.Year - 1985 - If(DateTime.Today < New DateTime(DateTime.Today.Year, 1, 15), 1, 0)
        ' With no months shown, the age text ends in a space after 세.
        Assert.Equal(age & "세 ", p("vNai"))
        Assert.Equal("남", p("vSex"))
        Assert.Equal("1985년 01월 15일", p("vBorn"))
        ' Under 8 the months follow: born 3 years 5 months ago.
        p = Filled(New wjtRecord With {.Chart = "9000002", .Jumin = Format(DateTime.Today.AddYears(-3).AddMonths(-5), "yyMMdd") & "4000000"})
        ' The months are always two digits, so 5 prints as 05.
        Assert.Equal("3세 05개월", p("vNai"))
        Assert.Equal("여", p("vSex"))
    End Sub

    <Theory>
    <InlineData("1", "1 종")>
    <InlineData("2", "2 종")>
    <InlineData("4", "행려")>
    <InlineData("7", "2종장애")>
    <InlineData("", "")>
    Public Sub Datainsert_JongbyulNames(jongbl As String, name As String)
        ' Each Jongbl code maps to its own name, and a blank code gives a blank name.
        Assert.Equal(name, Filled(New wjtRecord With {.Chart = "9000002", .Jongbl = jongbl})("vBoho"))
    End Sub

    <Fact>
    Public Sub Datainsert_FirstVisitIsTheInsuranceDateWhenSetup52IsBlank()
        ' The two dates differ, so the printed first-visit date shows which one Setup52 picked.
        Dim rec As New wjtRecord With {.Chart = "9000002", .Fymd = "20200301", .Chymd = "20240105"}
        WSREC.Setup52 = ""
        ' With Setup52 blank the insurance date Chymd is used, printed as yyyy년 MM월 dd일.
        Assert.Equal("2024년 01월 05일", Filled(rec)("vFirstYmd"))
        WSREC.Setup52 = "1"
        ' With Setup52 "1" the first-visit date Fymd is used instead.
        Assert.Equal("2020년 03월 01일", Filled(rec)("vFirstYmd"))
    End Sub
End Class
