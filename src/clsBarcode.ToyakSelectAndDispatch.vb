' Builds and prints pharmacy medication labels on a TSC label printer. ToyakSelect turns a
' patient's prescription records into fixed-width code records. It uses GetToyakTimeList to work
' out dose times from the usage code and database tables, and keeps only the entries that fall in
' the requested dose slot. YakgukPrintBarcodeType1 then prints those records ten per label page.
' ToyakMixPrintBarcode and JusaPrintBarcode normalize the printer and copy count, then hand off to
' a layout routine chosen by a method code. The record arrays leave index 0 empty, so their UBound
' equals the record count.
Imports System.Drawing.Printing
Imports pelnodexModCommon
Imports pelnodexModCommon.modCommon
Imports pelnodexModCommon.modLbconUtil

Partial Public Class clsBarcode

    ''' <summary>
    ''' Fills mpR with one code record per prescription whose dose time falls in slot pMethsubNum,
    ''' then prints them. It returns False if a record throws or printing fails, and True otherwise,
    ''' including when nothing was printed.
    ''' </summary>
    Private Function ToyakSelect(args As YakgukPrintBarcodeArgs, mpR As pelnodexModCommon.JiwonRecords.MixPrintRecord,
                                     Optional pMethsubNum As Integer = 0) As Boolean

        '약국용 라벨에 약이름, 일자, 병실, 진찰, 성명, 성/나이 등을 찍는다
        Dim dd      As Integer
        Dim i       As Integer    'for 문 변수....
        Dim sTime   As String = ""

        Dim tmpCode As String = ""
        Dim tmpMyung As String = ""
        Dim tmpIlto As String = ""
        Dim tmpHaesu As String = ""
        Dim tempYongBup As String = ""
        ' chartNum is both the count and the last index. It is raised before each record is
        ' written, so slot 0 of mixR and codeRecord is never filled.
        Dim chartNum As Integer = 0
        Dim myChart As String = args.Chart

        Try

            For i = 0 To args.Records.Count() - 1
                If Trim(myChart) <> Trim(args.Chart) Then Exit For
                chartNum += 1
                ReDim Preserve mpR.mixR(chartNum)
                ReDim Preserve mpR.codeRecord(chartNum)

                mpR.mixR(chartNum).ysCode = "00000000"
                mpR.mixR(chartNum).ysMyung = args.Records(i).YsMyung
                mpR.mixR(chartNum).Ilto = args.Records(i).Ilto
                mpR.mixR(chartNum).Haesu = args.Records(i).Haesu
                mpR.mixR(chartNum).Yongbup = args.Records(i).Yongbup

                ' Besides returning the joined time list, the call sets sTime by reference to the
                ' four dose-time slots separated by tabs. Split on the next lines therefore always
                ' yields four entries.
                Dim strTimeList As String = GetToyakTimeList(args.Records(i).Yongbup, args.Records(i).HCode, args.Records(i).Haesu, sTime)
                mpR.mixR(chartNum).ToyakTimeList = strTimeList
                mpR.mixR(chartNum).toyakTimes = sTime

                mpR.mixR(chartNum).Times = Split(mpR.mixR(chartNum).toyakTimes, vbTab)
                ' The layout is fixed-width: code at positions 1–8, name at 9–208, Ilto at 209–216
                ' and Haesu at 217–219. YakgukPrintBarcodeType1 reads the fields back by these
                ' positions, so the widths here and there must stay in step.
                mpR.codeRecord(chartNum) = LSet(mpR.mixR(chartNum).ysCode, 8) & LSet(mpR.mixR(chartNum).ysMyung, 200) & LSet(mpR.mixR(chartNum).Ilto, 8) & LSet(mpR.mixR(chartNum).Haesu, 3)
                ' Ymd is overwritten for every record, so the label shows the date of the last
                ' record read.
                mpR.Ymd = args.Records(i).Ymd

                tmpCode = LSet(mpR.mixR(chartNum).ysCode, 8)
                tmpMyung = LSet(mpR.mixR(chartNum).ysMyung, 200)
                tmpIlto = LSet(mpR.mixR(chartNum).Ilto, 8)
                tmpHaesu = LSet(mpR.mixR(chartNum).Haesu, 3)
                ' The padded usage fills positions 220–229, so the selected time slot begins at
                ' position 230.
                tempYongBup = LSet(mpR.mixR(chartNum).Yongbup, 10)

                ' pMethsubNum chooses one of the four time slots, counted from 1. The default of 0
                ' would index Times(-1), which raises and lands in the Catch. A slot holding two
                ' spaces trims to empty and counts as no time.
                If Trim(mpR.mixR(chartNum).Times(pMethsubNum - 1)) <> "" Then
                    mpR.codeRecord(chartNum) = tmpCode & tmpMyung & tmpIlto & tmpHaesu & tempYongBup & Trim(mpR.mixR(chartNum).Times(pMethsubNum - 1))
                Else
                    ' A record with no time in the chosen slot is kept only when slot 1 is
                    ' requested and the drug has no times at all. For example, a drug timed
                    ' "8A1P6P  " is dropped for slot 4, while an untimed drug appears on the
                    ' slot-1 label.
                    If pMethsubNum = 1 Then
                        If Trim(strTimeList) = "" Then
                            mpR.codeRecord(chartNum) = tmpCode & tmpMyung & tmpIlto & tmpHaesu & tempYongBup
                        Else
                            ' Dropping the record undoes the growth made at the top of the loop,
                            ' so the arrays end exactly at the last kept record.
                            chartNum -= 1
                            ReDim Preserve mpR.mixR(chartNum)
                            ReDim Preserve mpR.codeRecord(chartNum)
                        End If
                    Else
                        chartNum -= 1
                        ReDim Preserve mpR.mixR(chartNum)
                        ReDim Preserve mpR.codeRecord(chartNum)
                    End If
                End If

            Next
        Catch e As Exception
            ' An exception ends the loop and nothing is printed; the message names the record and the error.
            MsgBox(String.Format("{0} - {1} - {2} - {3}", dd, tmpCode, tempYongBup, e.Message))
            Return False

        End Try

        ' The print call happens only when at least one record was kept; otherwise the function
        ' still reports success.
        If chartNum > 0 Then

            If Not YakgukPrintBarcodeType1(args.PMethod, args.Maesu, args.PrinterName, args.Chart, args.Suname, mpR.Ymd, args.Sex, args.Age, args.BsCode, args.Jinchal, mpR.codeRecord, args.Weibgu, args.PMethodSub) Then
                Return False
            End If

        End If
        Return True

    End Function

    ''' <summary>
    ''' Prints the code records onto pages of ten drug rows, each page headed by date, ward or
    ''' outpatient marker, doctor field, page number, chart, name and sex/age. Each page opens and
    ''' closes the printer port.
    ''' </summary>
    Private Function YakgukPrintBarcodeType1(pMethod As String, pMaesu As String, pPrinter As String, Chart As String, Suname As String, Ymd As String, Sex As String, Age As String,
                                         bsCode As String, Jinchal As String, codeRecord() As String, Optional ByVal Weibgu As String = "", Optional ByVal pMethodsub As String = "") As Boolean

        Dim sJulCurrent As String
        Dim sJul As String
        Dim nPage As Integer
        Dim j As Integer
        Dim k As Integer
        Dim patientName As String
        Dim nAno As String
        Dim strYsmyung As String
        Dim strIlto As String
        Dim strHaesu As String
        Dim strToyak As String

        On Error GoTo ErrHandle

        pPrinter = IIf(Trim(pPrinter) = "", DefaultPrtName, pPrinter)
        pMaesu = GetCopies(pMaesu)

        ' With index 0 unused, UBound is the record count, and the page count rounds up. For
        ' example, 23 records give 23 \ 10 = 2 plus 1 for the remainder, so 3 pages; 0 records
        ' still print one header-only page.
        nPage = UBound(codeRecord) \ 10
        If UBound(codeRecord) Mod 10 Then
            nPage = nPage + 1
        End If

        If nPage = 0 Then nPage = 1
        For k = 1 To nPage
            patientName = Suname
            TscOpenPort(pPrinter)

            Call setup("60", "40", "3", "13", "0", "3", "-2")
            Call ClearBuffer_tsc()
            Call windowsfont(2, 3, 23, 0, 2, 0, "돋움", "일자:")
            ' Drops the first two characters of Ymd and shows the next six digits in the form
            ' 00-00-00.
            Call windowsfont(60, 3, 23, 0, 2, 0, "돋움", Format(Val(Mid(Ymd, 3, 6)), "00-00-00"))
            If Trim(Weibgu) = "2" Then
                Call windowsfont(164, 3, 23, 0, 2, 0, "돋움", "외래환자")
            Else
                Call windowsfont(164, 3, 23, 0, 2, 0, "돋움", "병실:")
                If Trim(bsCode) <> "" Then
                    ' The first seven characters of bsCode are shown as a number in the form
                    ' 000/0000; for example, 1230101 prints as 123/0101.
                    Call windowsfont(222, 3, 23, 0, 2, 0, "돋움", Format(Val(Left(bsCode, 7)), "000/0000"))
                End If
            End If
            Call windowsfont(325, 3, 23, 0, 2, 0, "돋움", "진찰:")
            Call windowsfont(382, 3, 23, 0, 2, 0, "돋움", Jinchal)
            Call windowsfont(425, 3, 23, 0, 2, 0, "돋움", "P:" & k)
            Call windowsfont(2, 27, 23, 0, 2, 0, "돋움", "차트:")
            Call windowsfont(60, 27, 23, 0, 2, 0, "돋움", Chart)
            Call windowsfont(164, 27, 23, 0, 2, 0, "돋움", "성명:")
            Call windowsfont(222, 27, 23, 0, 2, 0, "돋움", patientName)
            Call windowsfont(325, 27, 23, 0, 2, 0, "돋움", "성/나이:")
            Call windowsfont(418, 27, 23, 0, 2, 0, "돋움", Sex & "/" & Age)
            '
            Call windowsfont(2, 42, 23, 0, 2, 0, "돋움", "-------------------------------------------------")
            ' Rows start 60 dots down and move 24 dots per drug, giving room for ten rows under
            ' the header.
            sjul = 60                                                        'Y 좌표를 계속 증가 시킴.

            For j = 1 To 10
                ' (k - 1) * 10 + j maps page k, row j to records 1–10, 11–20 and so on; the inner
                ' loop stops at the last record.
                If ((k - 1) * 10 + j) > UBound(codeRecord) Then Exit For
                strYsmyung = Trim(Mid(codeRecord(((k - 1) * 10) + j), 9, 200))                  '약이름.
                If Left(strYsmyung, 6) = "[Pulv]" Then
                    strYsmyung = Replace(strYsmyung, "[Pulv]", "[P]")
                End If
                ' Fields are cut at the positions ToyakSelect wrote. For its records, position 220
                ' holds the usage code and position 230 onward holds the selected dose time.
                strIlto = Trim(Mid(codeRecord(((k - 1) * 10) + j), 209, 8))                      '일수로 나누면  1일 복용량이 나옴.
                strHaesu = Trim(Mid(codeRecord(((k - 1) * 10) + j), 217, 3))                    '총복용량또는 갯수.
                sJulCurrent = Trim(Mid(codeRecord(((k - 1) * 10) + j), 220, 10))               '06A08A08A 이런식으로 복용시간나열.
                strToyak = Trim(Mid(codeRecord(((k - 1) * 10) + j), 230))

                Call windowsfont(2, CInt(sjul), 23, 0, 2, 0, "돋움", Left(strYsmyung, 14)) 'Y 좌표를 계속 증가 시킴.

                ' Only when pMethodsub is "Y" are the quantity columns printed. The value shown is
                ' Ilto divided by Haesu; for example, Ilto 9 and Haesu 3 print as 3.00. When Haesu
                ' is not positive, the value stays 0.
                If pMethodsub = "Y" Then
                    '계산
                    nAno = 0
                    If strHaesu > 0 Then
                        nAno = strIlto / strHaesu
                    End If

                    Call windowsfont(330, CInt(sjul), 23, 0, 2, 0, "돋움", Format(Val(nAno), "###,##0.00"))
                    Call windowsfont(385, CInt(sjul), 23, 0, 2, 0, "돋움", strToyak)
                    Call windowsfont(420, CInt(sjul), 23, 0, 2, 0, "돋움", sJulCurrent)
                End If
                sjul = sjul + 24
            Next 'j
            ' The label is sent with the normalized copy count, and the port is closed before the
            ' next page reopens it.
            Call printlabel("1", pMaesu)                       ' 바코드 레이블 데이타 보냄.
            Call closeport()
        Next 'k

        YakgukPrintBarcodeType1 = True
        On Error GoTo 0
        Exit Function

' Any runtime error closes the port and returns False, so the remaining pages are not printed.
ErrHandle:     ' 루틴 오류 처리.
        Call closeport()
        YakgukPrintBarcodeType1 = False
        On Error GoTo 0

    End Function

    ''' <summary>
    ''' Turns a usage code into up to four display times such as 8A or 6P. It returns them joined as
    ''' two-character-or-wider pieces and also sets toyakTimes to the same pieces separated by tabs.
    ''' </summary>
    Private Function GetToyakTimeList(yongBub As String, hCode As String, hKind As Integer, Optional ByRef toyakTimes As String = "") As String

        '약의 용법에서 복용시간을 구한다.9시, 17시, 24시 따위.....
        Dim SQL As String
        Dim strTime As String = ""
        Dim strSpcTime As String = ""
        Dim i As Integer
        Dim tootcode As String
        Dim tmpcode As String
        Dim resCode As String
        Dim brhsTimes(6) As String

        Dim brCode As String = Trim(If(yongBub, "")) '용법코드를 복사(수정 방지)

        ' Usage codes for hCode 03 and 04 get prefixes 13 and 14 before the br table lookup.
        If Trim(hCode) = "03" Then
            brCode = "13" & brCode
        ElseIf Trim(hCode) = "04" Then
            brCode = "14" & brCode
        End If

        ' Builds a six-slot mask with the first hKind slots set; for example, hKind 3 gives 111000
        ' and hKind 0 gives 000000.
        resCode = ""
        For i = 1 To 6
            If i > hKind Then
                resCode = resCode & "0"
            Else
                resCode = resCode & "1"
            End If
        Next

        ' Only hCode 03 reads the database. For any other hCode, strSpcTime stays empty, every
        ' slot becomes blank, and the result is eight spaces.
        If Trim(hCode) = "03" Then
            tootcode = "2"
            If Trim(brCode) <> "" Then
                SQL = "SELECT br_code, br_myung, br_toyak, br_username, br_etc2 from br"
                ' Backslashes and single quotes are doubled before the code is placed in the SQL
                ' text.
                SQL = SQL & " WHERE br_code = '" & Replace(Replace(brCode, "\", "\\"), "'", "''") & "' "
                Dim tmpDt As DataTable = My_SELECT(myCon, SQL, WSREC.DBDir)
                If tmpDt.Rows.Count > 0 Then
                    tootcode = Trim(tmpDt.Rows(0)("br_username") & "")
                    ' br_username selects the kt time row; any value outside 1–3 falls back to 2.
                    If Trim(tootcode) < "1" Or Trim(tootcode) > "3" Then tootcode = "2"
                    ' When a br row exists, its br_toyak mask replaces the hKind mask. The added
                    ' 00 clears the fifth and sixth slots.
                    resCode = Trim(tmpDt.Rows(0)("br_toyak") & "") & "00"
                    If Trim(tmpDt.Rows(0)("br_etc2") & "") <> "" Then
                        ' br_etc2 lists up to four comma-separated HHMM times. Empty entries
                        ' become 0000, and an all-zero result is treated as no special times so
                        ' the kt lookup runs.
                        Dim brEtc2() As String = Split(tmpDt.Rows(0)("br_etc2"), ",")
                        If brEtc2.Count > 0 Then
                            Dim vTime06 As String = If(brEtc2(0) <> "", brEtc2(0), "0000")
                            Dim vTime08 As String = If([get](brEtc2, 1) <> "", brEtc2(1), "0000")
                            Dim vTime12 As String = If([get](brEtc2, 2) <> "", brEtc2(2), "0000")
                            Dim vTime00 As String = If([get](brEtc2, 3) <> "", brEtc2(3), "0000")
                            strSpcTime = vTime06 & vTime08 & vTime12 & vTime00
                            If strSpcTime = "0000000000000000" Then strSpcTime = ""

                        Else
                            strSpcTime = ""
                        End If

                    End If
                Else
                    If Trim(hCode) = "04" And hKind = 2 Then
                        resCode = "101000"
                    End If
                End If
                tmpDt = Nothing
            End If

            If strSpcTime = "" Then
                ' Looks up the kt row whose code begins with 25 followed by 3 and the tootcode,
                ' for example 2532 for tootcode 2.
                tmpcode = "3" & tootcode
                SQL = " SELECT kt_myung FROM kt "
                SQL = SQL & " WHERE LEFT(kt_code, 2) = '25' "
                SQL = SQL & " AND MID(kt_code, 3, 2) = '" & Replace(Replace(tmpcode, "\", "\\"), "'", "''") & "' "
                SQL = SQL & " AND MID(kt_code,3, 2) <>'00' "
                Dim tDt As DataTable = My_SELECT(myCon, SQL, WSREC.DBDir)
                If tDt.Rows.Count > 0 Then
                    strSpcTime = Trim(tDt.Rows(0)("kt_myung") & "")
                Else
                    ' Without a matching kt row, the defaults are 08:00, 13:00, 18:00 and 22:00
                    ' packed as four HHMM groups.
                    strSpcTime = "0800130018002200"
                End If
                tDt = Nothing
            End If
        End If

        ' Each set mask slot takes its four-character group from strSpcTime. Slots 5 and 6 lie
        ' past the sixteen characters and always come out empty.
        For i = 1 To 6
            If Mid(resCode, i, 1) = "1" Then
                brhsTimes(i) = Mid(strSpcTime, ((i - 1) * 4) + 1, 4)
            Else
                brhsTimes(i) = ""
            End If

        Next
        For i = 1 To 6
            If IsNumeric(brhsTimes(i)) = True Then
                ' Converts HHMM to an hour with A or P. For example, 0800 gives 8A, 1000 gives
                ' 10A, 1200 gives 12P, 1800 gives 6P and 0000 gives 0A. Anything non-numeric,
                ' including an empty slot, becomes two spaces.
                If Left(brhsTimes(i), 2) < 10 Then
                    brhsTimes(i) = Mid(brhsTimes(i), 2, 1) & "A"
                ElseIf Left(brhsTimes(i), 2) >= 10 And Left(brhsTimes(i), 2) < 12 Then
                    brhsTimes(i) = Left(brhsTimes(i), 2) & "A"
                ElseIf Left(brhsTimes(i), 2) = 12 Then
                    brhsTimes(i) = Left(brhsTimes(i), 2) & "P"
                Else
                    brhsTimes(i) = Left(brhsTimes(i), 2) - 12 & "P"
                End If

            Else
                brhsTimes(i) = "  "
            End If
            ' Both outputs are rebuilt on every pass, but only the last pass, after all six slots
            ' are converted, determines the final values.
            strTime = ""
            strTime = brhsTimes(1) & brhsTimes(2) & brhsTimes(3) & brhsTimes(4)
            toyakTimes = brhsTimes(1) & vbTab & brhsTimes(2) & vbTab & brhsTimes(3) & vbTab & brhsTimes(4)
        Next
        GetToyakTimeList = strTime

    End Function

    ''' <summary>
    ''' Normalizes the printer name and copy count, then sends the records to the layout routine
    ''' named by pMethod. Methods 6 and C share generic printers tagged as Toyak; any other value,
    ''' including blank, uses Type0.
    ''' </summary>
    Public Function ToyakMixPrintBarcode(pMethod As String, pMaesu As String, pPrinter As String, Chart As String, Suname As String, Ymd As String, Sex As String, Age As String,
                                         bsCode As String, Jinchal As String, codeRecord() As String, Optional ByVal Weibgu As String = "", Optional ByVal pMethodsub As String = "",
                                         Optional time As String = Nothing) As Boolean

        'pMethod 1: 10 x 40 라벨로 출력
        pPrinter = IIf(Trim(pPrinter) = "", DefaultPrtName, pPrinter)
        pMaesu = GetCopies(pMaesu)
        'BACK 라벨..
        Select Case Trim(pMethod)
            Case "1"
                Return ToyakMixPrintBarcodeType1(pMethod, pMaesu, pPrinter, Chart, Suname, Ymd, Sex, Age,
                                            bsCode, Jinchal, codeRecord, Weibgu, pMethodsub)
            Case "2"
                Return ToyakMixPrintBarcodeType2(pMethod, pMaesu, pPrinter, Chart, Suname, Ymd, Sex, Age,
                                            bsCode, Jinchal, codeRecord, Weibgu, pMethodsub)
            Case "4"
                Return ToyakMixPrintBarcodeType4(pMethod, pMaesu, pPrinter, Chart, Suname, Ymd, Sex, Age,
                                            bsCode, Jinchal, codeRecord, Weibgu, pMethodsub, "")
            Case "5"
                Return ToyakMixPrintBarcodeType5(pMethod, pMaesu, pPrinter, Chart, Suname, Ymd, Sex, Age,
                                            bsCode, Jinchal, codeRecord, Weibgu, pMethodsub)
            Case "6"
                Return Print50x25BigFontBarcode(BarcodeType.Toyak, pMaesu, pPrinter, Chart, Suname, Ymd, Sex, Age,
                                            bsCode, Jinchal, codeRecord, Weibgu, pMethodsub, "", Nothing)
            Case "C"
                Return PrintCustomTscBarcode(BarcodeType.Toyak, pMaesu, pPrinter, Chart, Suname, Ymd, Sex, Age,
                                            bsCode, Jinchal, codeRecord, Weibgu, pMethodsub, "")
            Case Else
                Return ToyakMixPrintBarcodeType0(pMethod, pMaesu, pPrinter, Chart, Suname, Ymd, Sex, Age,
                                            bsCode, Jinchal, codeRecord, Weibgu, pMethodsub)
        End Select


    End Function

    Public Function JusaPrintBarcode(pMethod As String, pMaesu As String, pPrinter As String, Chart As String, Suname As String, Ymd As String, Sex As String, Age As String,
                                         bsCode As String, Jinchal As String, flCode As String, flMyung As String, codeRecord() As String, Optional ByVal Weibgu As String = "",
                                         Optional time As String = Nothing) As Boolean


        ' The printer always comes from WSREC.SuakBarCodePrinter, or the default when that is
        ' blank, so the pPrinter argument is replaced.
        pPrinter = IIf(String.IsNullOrWhiteSpace(WSREC.SuakBarCodePrinter), DefaultPrtName, WSREC.SuakBarCodePrinter)
        pMaesu = GetCopies(pMaesu)
        'BACK 라벨..
        Select Case Trim(pMethod)
            Case "1"
                Return JusaPrintBarcodeType1(pMethod, pMaesu, pPrinter, Chart, Suname, Ymd, Sex, Age,
                                            bsCode, Jinchal, flCode, flMyung, codeRecord, Weibgu, time)
            Case "2"
                Return JusaPrintBarcodeType2(pMethod, pMaesu, pPrinter, Chart, Suname, Ymd, Sex, Age,
                                            bsCode, Jinchal, flCode, flMyung, codeRecord, Weibgu, time)
            Case "4"
                Return JusaPrintBarcodeType4(pMethod, pMaesu, pPrinter, Chart, Suname, Ymd, Sex, Age,
                                            bsCode, Jinchal, flCode, flMyung, codeRecord, Weibgu, "", time)
            Case "5"
                Return JusaPrintBarcodeType5(pMethod, pMaesu, pPrinter, Chart, Suname, Ymd, Sex, Age,
                                            bsCode, Jinchal, flCode, flMyung, codeRecord, Weibgu, time)
            Case "6"
                ' The shared 50x25 and custom layouts get BarcodeType.Jusa and empty strings where
                ' the Toyak path passes pMethodsub.
                Return Print50x25BigFontBarcode(BarcodeType.Jusa, pMaesu, pPrinter, Chart, Suname, Ymd, Sex, Age,
                                            bsCode, Jinchal, codeRecord, Weibgu, "", "", time)
            Case "C"
                Return PrintCustomTscBarcode(BarcodeType.Jusa, pMaesu, pPrinter, Chart, Suname, Ymd, Sex, Age,
                                            bsCode, Jinchal, codeRecord, Weibgu, "", "")
            Case Else
                Return JusaPrintBarcodeType0(pMethod, pMaesu, pPrinter, Chart, Suname, Ymd, Sex, Age,
                                            bsCode, Jinchal, flCode, flMyung, codeRecord, Weibgu, time)
        End Select

    End Function


End Class
