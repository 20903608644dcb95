' Prints patient name bands and multi-item labels for clsBarcode. NameBandPrint chooses the path
' by the workstation's nameBand_site: "Z" calls NameBandSend and then ZebraNameBandPrint, and any
' other value goes to OSungNameBandPrint, which picks a layout routine by nameBand_method and
' adjusts the left margin. Both paths read the printer, method and margin from the shared WSREC
' settings, and use DefaultPrtName when no name-band printer is set. The two label routines split
' a codeRecord array that starts at index 1 into pages. For each page they open the port, set up
' the label, write the text, print and close the port, in that order.
Imports pelnodexModCommon
Imports pelnodexModCommon.clsIt
Imports pelnodexModCommon.PRTData


Partial Public Class clsBarcode
    ''' <summary>
    ''' Returns False without printing when the CheopPrint built from these values reports use as
    ''' False. Otherwise it returns whatever PrintBarCode reports.
    ''' </summary>
    Public Function CheopPrintBarcode(Chart As String, Suname As String, Ymd As String, Sex As String, Age As String, bsCode As String, Jinchal As String,
                                      ChoepMyung As String, ilto As Double,
                                      Haesu As Integer, Yongbup As String) As Boolean

        Dim RdPrinter As New CheopPrint(Chart, Suname, Ymd, Sex, Age, bsCode, Jinchal, ChoepMyung, ilto, Haesu, Yongbup)

        If Not RdPrinter.use Then Return False

        CheopPrintBarcode = RdPrinter.PrintBarCode()

    End Function

    ''' <summary>
    ''' Loads the patient's name, sex and birthday itself and passes them, with other fields, to
    ''' CustomNameBandPrintTypeX. It returns True even when that call fails, so callers cannot
    ''' detect a failed print from this result.
    ''' </summary>
    Public Function CustomNameBandPrint(chart As String, weibgu As String) As Boolean

        Dim sdate As String
        Dim mWJmodel As pelnodexModCommon.WjModel
        Dim mBhmodel As pelnodexModCommon.BhModel
        Dim Yuhyung As String, suName As String, bsCode As String, sex As String, age As String


        ' Today as yyyyMMdd. It is the reference date for the age and for both the BhData and the
        ' admission-list lookups below.
        sdate = Date.Now.ToString("yyyyMMdd")
        ' An empty nameBand_printer setting means the default printer is used.
        Dim printerName As String = If(pelnodexModCommon.modCommon.WSREC.nameBand_printer = "", DefaultPrtName, pelnodexModCommon.modCommon.WSREC.nameBand_printer)

        ' Only the columns needed here are requested, so the other fields of mWJmodel should not
        ' be relied on.
        mWJmodel = pelnodexModCommon.WjData.GetModel(chart, "wj_suname, wj_sex, wj_birthday", "", False)

        ' Keeps only the leading number of the first three characters of the calculated age. For
        ' example, a result that starts with "12" followed by a non-digit becomes "12" after Val.
        ' Text with no leading digits becomes "0".
        age = Strings.Left(pelnodexModCommon.modCommon.AgeCalculate(sdate, mWJmodel.birthday), 3)
        age = Val(age)

        ' A weibgu of "2" takes yuhyung from the latest BhData record up to today and prints with
        ' no bsCode and no admission date. The layout routine is told "2".
        If (weibgu = "2") Then
            mBhmodel = pelnodexModCommon.BhData.GetModel_LastYmd(chart, sdate, "bh_yuhyung")
            Yuhyung = mBhmodel.yuhyung
            suName = mWJmodel.suname
            bsCode = ""
            sex = mWJmodel.sex

            ' The band goes to the name-band printer (or the default), as OSungNameBandPrint does.
            Call CustomNameBandPrintTypeX(printerName, chart, Yuhyung, suName, Nothing, sex, age, pelnodexModCommon.modCommon.APPPATH, pelnodexModCommon.modCommon.WSREC.nameBand_method, pelnodexModCommon.modCommon.WSREC.nameBand_left, mWJmodel.birthday, "", "2")

        Else

            Dim Itchs As List(Of clsIt.Itch)
            Dim Itch As Itch

            ' Any other weibgu uses the first entry of today's admission list for yuhyung, bsCode
            ' and ibYmd, and the layout routine is told "1".
            Itchs = pelnodexModCommon.clsIt.GetIbwonList(sdate, chart, "ch_yuhyung")

            ' When the list is empty, a new Itch supplies the values, so the band still prints,
            ' just without admission details.
            If Itchs.Count <= 0 Then
                Itch = New Itch
            Else
                Itch = Itchs(0)
            End If

            Yuhyung = Itch.yuhyung
            suName = mWJmodel.suname
            bsCode = Itch.bsCode
            sex = mWJmodel.sex

            Call CustomNameBandPrintTypeX(printerName, chart, Yuhyung, suName, bsCode, sex, age, pelnodexModCommon.modCommon.APPPATH, pelnodexModCommon.modCommon.WSREC.nameBand_method, pelnodexModCommon.modCommon.WSREC.nameBand_left, mWJmodel.birthday, Itch.ibYmd, "1")

        End If

        Return True

    End Function


    ''' <summary>
    ''' True when the first character of server setting "00"/"217" has a numeric value above zero.
    ''' An empty or non-numeric setting gives Val 0 and therefore False.
    ''' </summary>
    Public ReadOnly Property UseBarcode As Boolean
        Get
            Return (Val(Strings.Left(pelnodexModCommon.modCommon.ServerSetupRead("00", "217"), 1)) > 0)
        End Get
    End Property

    ''' <summary>
    ''' A parameterized property that runs a patient lookup on every read and fetches only the
    ''' birthday column.
    ''' </summary>
    Public ReadOnly Property GetBirthDay(chart As String) As String
        Get
            Return pelnodexModCommon.WjData.GetModel(chart, "wj_birthday", Nothing, False).birthday
        End Get
    End Property

    ''' <summary>
    ''' True unless client setting "0002"/"139" starts with "Y". An empty setting therefore gives
    ''' True.
    ''' </summary>
    Public ReadOnly Property AutoCut() As Boolean
        Get
            ' 자동절단 AUTOCUT
            Return Left(pelnodexModCommon.modCommon.clientSetupRead("0002", "139"), 1) <> "Y"
        End Get
    End Property


    ''' <summary>
    ''' Routes to one layout routine by nameBand_method and returns that routine's result. The
    ''' per-case additions to the left margin (+5, +6, +11, +20, +23) shift the printed content for
    ''' each layout. weibgu is forwarded only in the "X" case, and ibYmd only in the "4", "5", "6",
    ''' "E" and "X" cases.
    ''' </summary>
    Public Function OSungNameBandPrint(chart As String, yuhyung As String, suName As String,
                                       sex As String, age As String,
                                       Optional weibgu As String = "1",
                                       Optional ibYmd As String = "",
                                       Optional bsCode As String = "") As Boolean

        Dim printerName As String
        Dim labelMethod As String
        Dim wjBirth As String
        Dim labelMethodSub As String
        ' This local Integer shadows Strings.Left inside this method. String truncation here must
        ' therefore be written as Strings.Left.
        Dim Left As Integer


        printerName = If(pelnodexModCommon.modCommon.WSREC.nameBand_printer = "", DefaultPrtName, pelnodexModCommon.modCommon.WSREC.nameBand_printer)
        labelMethod = pelnodexModCommon.modCommon.WSREC.nameBand_method
        Left = pelnodexModCommon.modCommon.WSREC.nameBand_left
        ' The birthday is read here even for layouts that do not use it, such as "1" and Case
        ' Else.
        wjBirth = GetBirthDay(chart)

        ' This holds the same setting as labelMethod. The switch runs on this copy, while
        ' labelMethod is passed through to the routine.
        labelMethodSub = pelnodexModCommon.modCommon.WSREC.nameBand_method


        Select Case labelMethodSub

            Case "1"  '=30X50 More text

                Return NameBandPrintType0(printerName, chart, yuhyung, suName, bsCode, sex, age, pelnodexModCommon.modCommon.APPPATH, labelMethod, Left)

            Case "3", "7" '=2017-09-11
                ' "3" and "7" are the only cases here that pass UseBarcode, apart from "D". The
                ' other NameBandPrintType0 calls leave that argument at its default.
                Return NameBandPrintType0(printerName, chart, yuhyung, suName, bsCode, sex, age, pelnodexModCommon.modCommon.APPPATH, labelMethod, Left + 11, wjBirth, UseBarcode)

            Case "4" '= 20X90 조영제
                Return NameBandPrintType4(printerName, chart, yuhyung, suName, bsCode, sex, age, pelnodexModCommon.modCommon.APPPATH, labelMethod, Left, wjBirth, ibYmd)

            Case "5" '= 20x70, 흉부단순
                Return NameBandPrintType5(printerName, chart, yuhyung, suName, bsCode, sex, age, pelnodexModCommon.modCommon.APPPATH, labelMethod, Left, wjBirth, ibYmd)
            Case "6" '= 20X70앞면   
                Return NameBandPrintType4(printerName, chart, yuhyung, suName, bsCode, sex, age, pelnodexModCommon.modCommon.APPPATH, labelMethod, Left + 6, wjBirth, ibYmd)
            Case "8" '=2017-09-11
                Return NameBandPrintType0(printerName, chart, yuhyung, suName, bsCode, sex, age, pelnodexModCommon.modCommon.APPPATH, labelMethod, Left + 20, wjBirth)
            Case "9" '=2017-09-11
                Return NameBandPrintType9(printerName, chart, yuhyung, suName, bsCode, sex, age, pelnodexModCommon.modCommon.APPPATH, labelMethod, Left + 20, wjBirth)
            Case "A" '=2017-09-11  bandAP30x30
                Return NameBandPrintType0(printerName, chart, yuhyung, suName, bsCode, sex, age, pelnodexModCommon.modCommon.APPPATH, labelMethod, Left, wjBirth)
            Case "B" '=2017-09-11 bandAP30X90 혈관     
                Return NameBandPrintType0(printerName, chart, yuhyung, suName, bsCode, sex, age, pelnodexModCommon.modCommon.APPPATH, labelMethod, Left + 20, wjBirth)
            Case "C" '=2017-09-11  bandAP30X90 혈관 30x90 가로  
                Return NameBandPrintType0(printerName, chart, yuhyung, suName, bsCode, sex, age, pelnodexModCommon.modCommon.APPPATH, labelMethod, Left + 20, wjBirth)
            Case "D" '=2017-09-11
                Return NameBandPrintType0(printerName, chart, yuhyung, suName, bsCode, sex, age, pelnodexModCommon.modCommon.APPPATH, labelMethod, Left, wjBirth, UseBarcode)
            Case "E" '=2017-09-11
                Return NameBandPrintType5(printerName, chart, yuhyung, suName, bsCode, sex, age, pelnodexModCommon.modCommon.APPPATH, labelMethod, Left + 23, wjBirth, ibYmd)
            Case "F" '=2022-09-15 가슴프린트
                Return NameBandPrintTypeF(printerName, chart, yuhyung, suName, bsCode, sex, age, pelnodexModCommon.modCommon.APPPATH, labelMethod, Left + 5, wjBirth)
            Case "G" '=2017-09-11
                Return NameBandPrintType9(printerName, chart, yuhyung, suName, bsCode, sex, age, pelnodexModCommon.modCommon.APPPATH, labelMethod, Left, wjBirth)
            Case "H" '=2017-09-11 바코드 안찍히는 혈관  
                Return NameBandPrintType9(printerName, chart, yuhyung, suName, bsCode, sex, age, pelnodexModCommon.modCommon.APPPATH, labelMethod, Left, wjBirth)
            Case "I" '=2017-09-11
                Return NameBandPrintType9(printerName, chart, yuhyung, suName, bsCode, sex, age, pelnodexModCommon.modCommon.APPPATH, labelMethod, Left, wjBirth)
            Case "X" '=2020-07-07, 사용자 정의
                Return CustomNameBandPrintTypeX(printerName, chart, yuhyung, suName, bsCode, sex, age, pelnodexModCommon.modCommon.APPPATH, labelMethod, Left, wjBirth, ibYmd, weibgu)

            ' An unknown or empty method prints the standard Type0 layout with an 11-dot offset
            ' and no birthday.
            Case Else 'Standard
                Return NameBandPrintType0(printerName, chart, yuhyung, suName, bsCode, sex, age, pelnodexModCommon.modCommon.APPPATH, labelMethod, Left + 11)

        End Select

    End Function
    ''' <summary>
    ''' Prints only when nameBand_method is "1" or "2", using NameBandPrintTypeZ0 with a left offset
    ''' of 0. Any other method returns False and prints nothing.
    ''' </summary>
    Public Function ZebraNameBandPrint(ByVal chart As String, ByVal yuhyung As String, ByVal suName As String,
                                   ByVal sex As String, ByVal age As String,
                                   Optional ByVal weibgu As String = "1",
                                   Optional ByVal ibYmd As String = "",
                                   Optional ByVal bsCode As String = "",
                                   Optional ByVal hosName As String = "",
                                   Optional ByVal hosTel As String = "",
                                   Optional ByVal esGrade As String = "",
                                   Optional ByVal patStatus As String = "") As Boolean

        Dim printerName As String
        Dim labelMethod As String
        Dim wjBirth As String
        Dim labelMethodSub As String

        printerName = If(pelnodexModCommon.modCommon.WSREC.nameBand_printer = "", DefaultPrtName, pelnodexModCommon.modCommon.WSREC.nameBand_printer)
        labelMethod = pelnodexModCommon.modCommon.WSREC.nameBand_method
        wjBirth = GetBirthDay(chart)

        labelMethodSub = pelnodexModCommon.modCommon.WSREC.nameBand_method

        If labelMethodSub = "1" OrElse labelMethodSub = "2" Then
            Return NameBandPrintTypeZ0(printerName, chart, yuhyung, suName, bsCode, sex, age, pelnodexModCommon.modCommon.APPPATH, labelMethod, 0, wjBirth, hosName, hosTel, esGrade, patStatus, UseBarcode)
        End If

        Return False

    End Function

    ''' <summary>
    ''' Entry point that dispatches on WSREC.nameBand_site rather than on pMethod or pPrinter. The
    ''' printer and layout still come from WSREC inside the two routines it calls.
    ''' </summary>
    Public Function NameBandPrint(ByVal pMethod As String, ByVal pPrinter As String, ByVal Chart As String, ByVal Yuhyung As String, ByVal Suname As String, ByVal bsCode As String,
                                Sex As String, Age As String, appPath As String,
                                Optional Jumin As String = "", Optional pSite As String = "",
                                      Optional ByVal hosName As String = "",
                                      Optional ByVal hosTel As String = "", Optional ByVal esGrade As String = "",
                                  Optional ByVal patStatus As String = "", Optional ByVal Ibymd As String = "",
                                  Optional weibgu As String = "1") As Boolean


        '20201006 VB.Net
        'pMethod: 출력방식,  pPrinter: 프린터 명


        'Z=ZebraPrinter

        Select Case pelnodexModCommon.modCommon.WSREC.nameBand_site

            Case "Z"

                ' Calls NameBandSend on the object DllRef returns for pelnodexWonmu.dll/clsWonmu
                ' before printing. The Zebra result alone decides the return value.
                Call pelnodexModCommon.modCommon.DllRef("pelnodexWonmu.dll", "clsWonmu").NameBandSend(Chart, esGrade, patStatus)

                Return ZebraNameBandPrint(Chart, Yuhyung, Suname, Sex, Age, weibgu, Ibymd, bsCode, hosName,
                                          hosTel, esGrade, patStatus)

            Case Else

                Return OSungNameBandPrint(Chart, Yuhyung, Suname, Sex, Age, weibgu, Ibymd, bsCode)

        End Select

    End Function


    ''' <summary>
    ''' Every page opens the port through this wrapper, and each opened port is closed again with
    ''' closeport after printlabel.
    ''' </summary>
    Private Shared Sub TscOpenPort(printerName As String)
        Call openport(printerName)
    End Sub

    ''' <summary>
    ''' Prints codeRecord entries 1..UBound as pages of up to printItemCount rows in a 30-size font,
    ''' and always returns True. Entry 0 is never printed, so an array holding only index 0 still
    ''' produces one page with just the header lines.
    ''' </summary>
    Private Function Print50x25BigFontBarcode(barType As pelnodexModCommon.BarcodeType, ByVal pMaesu As String, ByVal pPrinter As String, ByVal Chart As String, ByVal Suname As String, ByVal Ymd As String, ByVal Sex As String, ByVal Age As String, ByVal bsCode As String, ByVal Jinchal As String,
                                              codeRecord() As String, Optional Weibgu As String = "", Optional ByVal pMethodsub As String = "",
                                              Optional ByVal flMyung As String = "",
                                              Optional ByVal time As String = Nothing) As Boolean

        ' Rows per page start at 4. The Header layout gives one row to the title, and showing the
        ' time adds a header line that costs another row. A Header label with the time shown
        ' therefore fits 2 items.
        Dim printItemCount As Integer = 4

        If (barType = pelnodexModCommon.BarcodeType.Header) Then printItemCount -= 1
        If (pelnodexModCommon.modCommon.WSREC.DisplayBarcodeTime) Then printItemCount -= 1

        Dim fontSize As Integer
        Dim LastItem As Integer

        fontSize = 30

        '------------------------------------------------------------------------------------------------------
        LastItem = UBound(codeRecord)
        ' Ceiling of items over rows per page, with at least one page. For example, with UBound 9
        ' and 4 rows: 9 \ 4 = 2 and 9 Mod 4 = 1, giving 3 pages, and page 3 prints only item 9.
        Dim WbCount As Integer = (LastItem \ printItemCount)

        If (LastItem Mod printItemCount) <> 0 Then WbCount += 1
        If WbCount <= 0 Then WbCount = 1

        '-------------------------------------------------------------------------------------------------------
        For Wb = 1 To WbCount
            '-------------------------------------------------------------------------------------------------------
            Dim rSuname As String = Suname

            ' Port, setup and buffer clear are repeated for every page, so each page goes out as
            ' its own print job.
            Call TscOpenPort(pPrinter)

            Dim y As Integer
            Dim rTop As Integer

            y = 1


            '---------------------------------------------------------------------------
            Call setup("50", "25", "3", "13", "0", "3", "-2")
            Call ClearBuffer_tsc()
            '----------------------------------------------------------------------------

            Call WriteTsc(2, y, fontSize, pelnodexModCommon.modCommon.getDate(Ymd).ToString("MM-dd"))

            If Trim(Weibgu) = "2" Then
                Call WriteTsc(110, y, fontSize, "외래환자")
            Else
                ' Only the first 7 characters of bsCode are used, formatted as 000/0000. For
                ' example, "1011203" prints as "101/1203".
                If Trim(bsCode) <> "" Then Call WriteTsc(110, y, fontSize, Format(Val(Left(bsCode, 7)), "000/0000"))
            End If

            Call WriteTsc(270, y, fontSize, Jinchal)
            ' The page number lets a multi-page set be kept in order.
            Call WriteTsc(330, y, fontSize, "P:" & Wb)

            y += 29
            Call WriteTsc(3, y, fontSize, Chart)
            Call WriteTsc(160, y, fontSize, $"{rSuname}({Sex}/{Age})") 'right
            y += 29
            ' The birthday comes from wjBirthSeek for the chart, not from the Ymd argument.
            Call WriteTsc(3, y, fontSize, pelnodexModCommon.modCommon.wjBirthSeek(Chart))

            If (pelnodexModCommon.modCommon.WSREC.DisplayBarcodeTime) Then
                Call WriteTsc(230, y, fontSize, $"시간:{pelnodexModCommon.modCommon.getDate(time):HH:mm}")
            End If

            ' The step before the separator is smaller (18) than between the text rows (29), and
            ' the item rows that follow advance by tPlus.
            y += 18
            Call WriteTsc(3, y, fontSize, "--------------------------------------------")

            y += 15

            rTop = y
            Dim tPlus As Integer = 26

            Dim itsz As Integer

            Select Case barType
                Case pelnodexModCommon.BarcodeType.Barcode
                    For Bj = 1 To printItemCount
                        ' Index of the item on this page. For example, page 2 with 4 rows covers
                        ' items 5 to 8. The loop stops early on the last page once the index
                        ' passes LastItem.
                        itsz = (Wb - 1) * printItemCount + Bj

                        If itsz > LastItem Then Exit For

                        ' pMethodsub "Y" asks GetVTupleByValue for width 88 and prints Item6 as a
                        ' number with two decimals plus Items 4 and 5. Otherwise it uses width 100
                        ' and prints Item2/Item3 and Item4.
                        With GetVTupleByValue(codeRecord(itsz), If(pMethodsub = "Y", 88, 100))
                            Call WriteTsc(2, rTop, fontSize, .Item1)

                            If pMethodsub = "Y" Then
                                Call WriteTsc(200, rTop, fontSize, Format(.Item6, "#,##0.00"))
                                Call WriteTsc(280, rTop, fontSize, .Item4)
                                Call WriteTsc(330, rTop, fontSize, .Item5)
                            Else
                                Call WriteTsc(230, rTop, fontSize, $"{ .Item2}/{ .Item3}")
                                Call WriteTsc(340, rTop, fontSize, .Item4)
                            End If

                        End With

                        rTop += tPlus
                    Next

                Case pelnodexModCommon.BarcodeType.LightIt

                    '3,8,9,21,제목, 1칸 형광만
                    For Bj = 1 To printItemCount
                        itsz = (Wb - 1) * printItemCount + Bj

                        If itsz > LastItem Then Exit For

                        Dim rJincode = codeRecord(itsz)

                        With GetVTupleByValue(rJincode, 105)

                            ' Characters 220 to 229 of the raw record, trimmed, are printed in the
                            ' right column instead of a tuple field.
                            Dim cdDetail As String = Trim(Mid(rJincode, 220, 10))

                            Call WriteTsc(2, rTop, fontSize, .Item1)
                            Call WriteTsc(230, rTop, fontSize, $"{ .Item2}/{ .Item3}")
                            Call WriteTsc(340, rTop, fontSize, cdDetail)

                        End With

                        rTop += tPlus
                    Next

                Case pelnodexModCommon.BarcodeType.Header

                    ' The title takes the first row position, and rTop is advanced before each
                    ' item, so items start one row below it.
                    Call WriteTsc(2, rTop, fontSize, flMyung) '제목

                    For Bj = 1 To printItemCount
                        itsz = (Wb - 1) * printItemCount + Bj

                        If itsz > LastItem Then Exit For

                        rTop += tPlus
                        With GetVTupleByValue(codeRecord(itsz), 110)

                            Call WriteTsc(2, rTop, fontSize, "===>" & .Item1)
                            Call WriteTsc(320, rTop, fontSize, $"{ .Item2}/{ .Item3}") 'Right

                        End With

                    Next

            End Select


            ' printlabel prints pMaesu copies of this page before the port is closed.
            Call printlabel("1", pMaesu)

            Call closeport()
        Next

        Return True
    End Function

    ''' <summary>
    ''' Prints a title line marked "IV" and up to printItemCount items marked "MIX" per page, using
    ''' Windows fonts at size 18. Pages are split the same way as in Print50x25BigFontBarcode, with
    ''' entries 1..UBound.
    ''' </summary>
    Private Function MixPrintBarcodeType0(ByVal pMethod As String, ByVal pMaesu As String, ByVal pPrinter As String, ByVal Chart As String, ByVal Suname As String, ByVal Ymd As String, ByVal Sex As String, ByVal Age As String, ByVal bsCode As String, ByVal Jinchal As String,
                                          ByVal flCode As String, ByVal flMyung As String,
                                          codeRecord() As String, Optional Weibgu As String = "", Optional ByVal time As String = Nothing) As Boolean
        Dim LastLine As Integer, WbCount As Integer, Wb As Integer, Bj As Integer, itsz As Integer, rTop As Integer
        Dim pYsMyung As String, pIlto As String, pSuryang As String

        ' The time line costs one item row, so there are 4 rows per page with the time shown and 5
        ' without.
        Dim printItemCount As Integer = If(pelnodexModCommon.modCommon.WSREC.DisplayBarcodeTime, 4, 5)

        ' Any error in any page jumps to ErrHandle and returns False. True is returned only after every
        ' page has been sent.
        On Error GoTo ErrHandle

        LastLine = UBound(codeRecord)
        WbCount = (LastLine \ printItemCount)

        If (LastLine Mod printItemCount) <> 0 Then WbCount += 1
        ' An array holding only index 0 gives 0 \ n = 0, and this still forces one header-only
        ' page.
        If WbCount = 0 Then WbCount = 1

        For Wb = 1 To WbCount
            Dim rSuname As String = Suname

            Call TscOpenPort(pPrinter)

            Dim y As Integer

            ' Method "3" uses a 25-tall label and every other method a 22-tall one. The row
            ' positions below are the same for both.
            Select Case Trim(pMethod)
                Case "3"
                    Call setup("50", "25", "3", "13", "0", "3", "-2")
                Case Else
                    Call setup("50", "22", "3", "13", "0", "3", "-2")
            End Select

            Call ClearBuffer_tsc()

            y = 3
            Call windowsfont(2, y, 18, 0, 2, 0, "돋움", "일자:")
            ' Characters 3 to 8 of Ymd as a number, shown as 00-00-00. For example, "20240115"
            ' becomes 240115 and prints as "24-01-15".
            Call windowsfont(50, y, 18, 0, 2, 0, "돋움", Format(Val(Mid(Ymd, 3, 6)), "00-00-00"))

            If Trim(Weibgu) = "2" Then
                Call windowsfont(143, y, 18, 0, 2, 0, "돋움", "외래환자")
            Else
                Call windowsfont(143, y, 18, 0, 2, 0, "돋움", "병실:")
                ' Unlike the other calls, this one is drawn at a fixed y of 3, so it stays on the
                ' first row only while y starts at 3.
                If Trim(bsCode) <> "" Then Call windowsfont(188, 3, 18, 0, 2, 0, "돋움", Format(Val(Left(bsCode, 7)), "000/0000"))
            End If

            Call windowsfont(278, y, 18, 0, 2, 0, "돋움", "진찰:")
            Call windowsfont(324, y, 18, 0, 2, 0, "돋움", Jinchal)
            Call windowsfont(362, y, 18, 0, 2, 0, "돋움", "P:" & Wb)

            y += 21 : Call windowsfont(2, y, 18, 0, 2, 0, "돋움", "차트:")
            Call windowsfont(50, y, 18, 0, 2, 0, "돋움", Chart)

            Call windowsfont(143, y, 18, 0, 2, 0, "돋움", "성명:")
            Call windowsfont(188, y, 18, 0, 2, 0, "돋움", rSuname)

            Call windowsfont(278, y, 18, 0, 2, 0, "돋움", "성/나이:")
            Call windowsfont(350, y, 18, 0, 2, 0, "돋움", Sex & "/" & Age)

            y += 21 : Call windowsfont(2, y, 18, 0, 2, 0, "돋움", "생년월일:" & pelnodexModCommon.modCommon.wjBirthSeek(Chart))

            If (pelnodexModCommon.modCommon.WSREC.DisplayBarcodeTime) Then
                Call windowsfont(300, y, 18, 0, 2, 0, "돋움", $"시간:{pelnodexModCommon.modCommon.getDate(time):HH:mm}")
            End If

            y += 12 : Call windowsfont(2, y, 18, 0, 2, 0, "돋움", "-------------------------------------------------")
            y += 13
            ' The title is cut to a width of 240 so it does not run into the "IV" mark drawn at x
            ' 360.
            Call windowsfont(2, y, 18, 0, 2, 0, "돋움", TruncateString(flMyung, 240))
            Call windowsfont(360, y, 18, 0, 2, 0, "돋움", "IV")

            rTop = y

            For Bj = 1 To printItemCount
                itsz = (Wb - 1) * printItemCount + Bj
                If itsz > LastLine Then Exit For
                ' rTop is advanced before each row, so the first item lands 21 below the title
                ' line.
                rTop += 21
                ' Fixed-column record layout: the name is characters 9 to 208, the value before
                ' the slash is 209 to 216, and the one after it is 217 to 219. A shorter record
                ' yields empty strings for the missing columns instead of an error.
                pYsMyung = Trim(Mid(codeRecord(itsz), 9, 200))
                pIlto = Trim(Mid(codeRecord(itsz), 209, 8))
                pSuryang = Trim(Mid(codeRecord(itsz), 217, 3))
                Call windowsfont(2, rTop, 18, 0, 2, 0, "돋움", "===>")
                Call windowsfont(44, rTop, 18, 0, 2, 0, "돋움", TruncateString(pYsMyung, 200))
                Call windowsfont(320, rTop, 18, 0, 2, 0, "돋움", pIlto & "/" & pSuryang) 'Right
                Call windowsfont(360, rTop, 18, 0, 2, 0, "돋움", "MIX")
            Next

            Call printlabel("1", pMaesu)
            Call closeport()
        Next

        MixPrintBarcodeType0 = True
        On Error GoTo 0
        Exit Function
ErrHandle:
        ' Closes the port left open by the failing page before reporting failure.
        Call closeport()
        MixPrintBarcodeType0 = False
        On Error GoTo 0
    End Function



End Class
