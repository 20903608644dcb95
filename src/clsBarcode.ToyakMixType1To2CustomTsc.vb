' Prints medication labels on a TSC label printer, one 60 by 40 label per page, from an array of
' fixed-column record strings read from index 1 upward. Each printing function works out a page
' count from the array's upper bound and a rows-per-page figure. For every page it then opens the
' port, calls setup and ClearBuffer_tsc, writes a patient header and up to one page of record
' rows, and ends with printlabel and closeport, so each page is its own open-print-close cycle.
' Type1 and Type2 hard-code fonts, coordinates and row counts. PrintCustomTscBarcode instead loads
' them into the shared _barcodeCustomSettings field, which WriteTsc and the one-argument
' GetVTupleByValue read, so that field must be set before those helpers run.
Imports ConvenientLib.Utils
Imports pelnodexModCommon

Partial Public Class clsBarcode

    '투약약바코드 출력(1:40/mm(200dpi), 2:38/mm(300dpi))
    Private Function ToyakMixPrintBarcodeType1(pMethod As String, pMaesu As String, pPrinter As String, Chart As String, Suname As String, Ymd As String, Sex As String, Age As String, bsCode As String, Jinchal As String, codeRecord() As String, Optional Weibgu As String = "", Optional pMethodsub As String = "") As Boolean
        ' Any runtime error, such as CDbl on a blank quantity or day field, jumps to ErrHandle,
        ' which closes the port and returns False; labels already sent by printlabel stay printed.
        On Error GoTo ErrHandle
        Dim i As Integer, j As Integer

        Dim s_ListArray_idx As Integer
        Dim birthDay As String

        Dim nPage As Integer

        Dim strBrCd As String
        Dim strSu As String
        Dim strGeup As String
        Dim strPan As String
        Dim strTotalGeup As String
        Dim dNALSU As String

        Dim m_YSpace As Integer

        Dim PerCnt As Integer

        ' UBound is the last usable index; index 0 is never read because rows start at 1.
        s_ListArray_idx = UBound(codeRecord)
        ' Leaving out the birth-date line frees room for one more row, so a page holds 10 rows
        ' instead of 9.
        PerCnt = If(pelnodexModCommon.BaseListData.병동.투약바코드생년월일제외, 10, 9)
        nPage = s_ListArray_idx \ PerCnt

        ' Rounds the page count up: UBound 19 with 9 rows gives 19 \ 9 = 2 plus 1 for the
        ' remainder, so 3 pages, the last holding only index 19. An empty array (UBound -1) also
        ' gives 1 page, since -1 Mod 9 is nonzero.
        If s_ListArray_idx Mod PerCnt <> 0 Then nPage = nPage + 1   '2017-07-26

        ' UBound 0 gives 0 pages, so one header-only label is still printed; the row loop exits at
        ' once because index 1 exceeds the bound.
        If nPage = 0 Then nPage = 1

        For j = 1 To nPage
            Dim patientName As String = Suname

            ' The port is opened and closed once per page, and setup and ClearBuffer_tsc run after
            ' each open, before any text is drawn.
            TscOpenPort(pPrinter)

            'Set the page size and gap
            ' 40mm x 60mm, Gap height is 3 mm
            setup("60", "40", "3", "13", "0", "3", "-2")

            'Clear image buffer
            ClearBuffer_tsc()

            '2017-08-24 출력포맷 변경
            windowsfont(2, 3, 23, 0, 2, 0, "돋움", "일자:")
            ' Takes six characters starting at the third, so an eight-digit Ymd such as 12345678
            ' prints as 34-56-78.
            windowsfont(60, 3, 23, 0, 2, 0, "돋움", Format(Val(Mid(Ymd, 3, 6)), "00-00-00"))

            ' Weibgu 2 prints an outpatient mark in place of the room; otherwise the room label is
            ' drawn, and the room value only when bsCode is not blank.
            If Trim(Weibgu) = "2" Then
                windowsfont(164, 3, 23, 0, 2, 0, "돋움", "외래환자")
            Else
                ' The first seven characters of bsCode are read as a number and split 3/4, so
                ' 1234567 prints as 123/4567.
                windowsfont(164, 3, 23, 0, 2, 0, "돋움", "병실:")
                '2017-08-24 출력포맷 변경
                If Trim(bsCode) <> "" Then windowsfont(222, 3, 23, 0, 2, 0, "돋움", Format(Val(Left(bsCode, 7)), "000/0000"))
            End If

            '2017-08-24 출력포맷 변경
            windowsfont(325, 3, 23, 0, 2, 0, "돋움", "진찰:")
            windowsfont(382, 3, 23, 0, 2, 0, "돋움", Jinchal)
            windowsfont(425, 3, 23, 0, 2, 0, "돋움", "P:" & j)

            '차트번호 및 성명
            '2017-08-24 출력포맷 변경
            windowsfont(2, 27, 23, 0, 2, 0, "돋움", "차트:")
            windowsfont(60, 27, 23, 0, 2, 0, "돋움", Chart)
            windowsfont(181, 27, 23, 0, 2, 0, "돋움", "성명:")
            windowsfont(241, 27, 23, 0, 2, 0, "돋움", patientName)

            '성별/나이
            '2017-08-24 출력포맷 변경
            windowsfont(325, 27, 23, 0, 2, 0, "돋움", "성/나이:")
            windowsfont(418, 27, 23, 0, 2, 0, "돋움", Sex & "/" & Age)

            ' The row start m_YSpace depends on whether the birth-date line is drawn: 60 without
            ' it, 84 with it.
            If pelnodexModCommon.BaseListData.병동.투약바코드생년월일제외 Then
                windowsfont(2, 42, 23, 0, 2, 0, "돋움", "-------------------------------------------------")
                m_YSpace = 57 + 3
            Else
                ' The first eight characters of Chart are handed to wjBirthSeek, and its result is
                ' printed after the label.
                Dim birth As String = Left$(Chart, 8)
                '2009-04-21 생년월일 절삭(dicom id참조)
                birthDay = pelnodexModCommon.modCommon.wjBirthSeek(birth, "", "")            '주민번호 -> 여권번호 -> 생년월일
                '2017-08-24 출력포맷 변경
                windowsfont(3, 51, 23, 0, 2, 0, "돋움", "생년월일:" & birthDay)
                windowsfont(2, 66, 23, 0, 2, 0, "돋움", "-------------------------------------------------")
                m_YSpace = 81 + 3
            End If

            For i = 1 To PerCnt
                ' Maps page and row to the array index: page 2, row 3 with 9 rows per page gives
                ' (2 - 1) * 9 + 3 = 12.
                s_ListArray_idx = (j - 1) * PerCnt + i
                ' Ends the last page early once past the final record.
                If s_ListArray_idx > UBound(codeRecord) Then Exit For

                ' Fields sit at fixed 1-based columns: name from 9 (200 chars), quantity from 209
                ' (8), days from 217 (3), code from 220 (10), and total from 230 to the end.
                strGeup = Trim(Mid(codeRecord(s_ListArray_idx), 9, 200))
                strSu = Trim(Mid(codeRecord(s_ListArray_idx), 209, 8)) '2016-03-17 Modify Space 처리 Modify VAL() =>Trim()
                strPan = Trim(Mid(codeRecord(s_ListArray_idx), 217, 3))
                strBrCd = Trim(Mid(codeRecord(s_ListArray_idx), 220, 10))     '폐쇄 제외
                strTotalGeup = Trim(Mid(codeRecord(s_ListArray_idx), 230))    '탕제 및 기타 항목의 합계 금액

                '2017-08-24 출력포맷 변경
                windowsfont(2, m_YSpace, 23, 0, 2, 0, "돋움", Left$(strGeup, 8))

                ' With pMethodsub Y the row shows quantity divided by days, the code and the
                ' total; otherwise it shows quantity/days as text and the code.
                If pMethodsub = "Y" Then
                    dNALSU = 0

                    ' A zero or negative day count leaves the value at 0, while a blank or
                    ' non-numeric day field makes CDbl fail and sends control to ErrHandle.
                    ' Quantity 30 over days 10 prints 3.00. dNALSU is a String, so the quotient is
                    ' held as text and Val turns it back into a number for Format.
                    If CDbl(strPan) > 0 Then
                        dNALSU = CDbl(strSu) / CDbl(strPan)  '비급여금액 계산 날수를 나눠주어야 한다 2017-08-04 Modify
                    End If

                    '2017-08-24 출력포맷 변경
                    windowsfont(198, m_YSpace, 23, 0, 2, 0, "돋움", Format(Val(dNALSU), "###,##0.00"))
                    windowsfont(275, m_YSpace, 23, 0, 2, 0, "돋움", strBrCd)
                    windowsfont(330, m_YSpace, 23, 0, 2, 0, "돋움", strTotalGeup)
                Else
                    '2017-08-24 출력포맷 변경
                    windowsfont(198, m_YSpace, 23, 0, 2, 0, "돋움", strSu & "/" & strPan)
                    windowsfont(275, m_YSpace, 23, 0, 2, 0, "돋움", strBrCd)
                End If

                ' Each row sits 24 dots below the previous one.
                m_YSpace = m_YSpace + 24
            Next

            ' pMaesu goes to printlabel for every page, and closeport ends this page's cycle
            ' before the next page reopens the port.
            printlabel("1", pMaesu)
            closeport()
        Next

        ' True is returned only after every page has been printed without error.
        ToyakMixPrintBarcodeType1 = True
        On Error GoTo 0
        Exit Function

ErrHandle:
        ' closeport is called on the error path as well as after each page.
        closeport()
        ToyakMixPrintBarcodeType1 = False
        On Error GoTo 0
    End Function


    ''' <summary>
    ''' Takes the column width from the shared settings, so _barcodeCustomSettings must be loaded
    ''' first.
    ''' </summary>
    Private Function GetVTupleByValue(value As String) As (Name As String, Su As String, Pan As String, Cd As String, Total As String, calN As Double)
        Return GetVTupleByValue(value, _barcodeCustomSettings.MyungWidth)
    End Function

    Private Function TruncateString(text As String, width As Integer) As String
        ' A new 10-point 돋움 font is created on every call and passed with the width to
        ' StringUtils.TruncateString.
        Return StringUtils.TruncateString(text, width, New Drawing.Font("돋움", 10))
    End Function

    ''' <summary>
    ''' Splits a record at the same fixed columns as the Type functions; fields past the end of a
    ''' short record come back empty rather than failing.
    ''' </summary>
    Private Function GetVTupleByValue(value As String, myungWidth As Integer) As (Name As String, Su As String, Pan As String, Cd As String, Total As String, calN As Double)
        Dim strGeup As String = Trim(Mid(value, 9, 200))
        Dim strSu As String = Trim(Mid(value, 209, 8))
        Dim strPan As String = Trim(Mid(value, 217, 3))
        Dim strBrCd As String = Trim(Mid(value, 220, 10))
        Dim strTotalGeup As String = Trim(Mid(value, 230))

        Dim calN As Double = 0

        ' Val guards the division, so a blank or zero day field gives calN 0, but a positive day
        ' count with a blank quantity still makes CDbl throw. Quantity 7.5 over days 3 gives 2.5.
        If Val(strPan) > 0 Then
            calN = CDbl(strSu) / CDbl(strPan)
        End If

        ' Only the name is shortened to myungWidth; the other fields are returned as read.
        strGeup = TruncateString(strGeup, myungWidth)

        Return (strGeup, strSu, strPan, strBrCd, strTotalGeup, calN)
    End Function

    Private Sub WriteTsc(x As Integer, y As Integer, fontSize As Integer, value As String)
        '2017-08-24 출력포맷 변경
        windowsfont(x, y, fontSize, 0, 2, 0, "돋움", value)
    End Sub
    ''' <summary>
    ''' This form takes the font size from _barcodeCustomSettings, so it works only after
    ''' PrintCustomTscBarcode has loaded the settings.
    ''' </summary>
    Private Sub WriteTsc(x As Integer, y As Integer, value As String)
        WriteTsc(x, y, _barcodeCustomSettings.FontSize, value)
    End Sub

    ''' <summary>
    ''' Unlike the Type functions this has no error handler, so a parse or printer failure
    ''' propagates to the caller, and True is the only value it returns.
    ''' </summary>
    Private Function PrintCustomTscBarcode(barType As BarcodeType, pMaesu As String, pPrinter As String,
                 Chart As String, Suname As String, Ymd As String, Sex As String, Age As String, bsCode As String,
                 Jinchal As String, values() As String, Optional Weibgu As String = "", Optional pMethodsub As String = "",
                 Optional flMyung As String = "") As Boolean

        Dim scaler As New LineScaler(Nothing)

        ' Loads the layout for barType into the shared field that WriteTsc and GetVTupleByValue
        ' read; this must run before any drawing.
        _barcodeCustomSettings = pelnodexModCommon.BaseListData.처방바코드.GetSettings(barType)

        Dim perCount As Integer = _barcodeCustomSettings.LineCount
        ' Factor is set from YTerm before getTscY is called, and half of it is also added to the
        ' separator line's y.
        scaler.Factor = _barcodeCustomSettings.YTerm
        Dim toyakX As Integer = _barcodeCustomSettings.ToyakX
        Dim yongbupX As Integer = _barcodeCustomSettings.YongbupX

        Dim getTscY As New LineTransform(Of Integer, Integer)(AddressOf scaler.ScaleLine)

        Dim PrintPaperSize As New ValueTuple(Of Integer, Integer)(60, 40)

        Dim idxArr As Integer = UBound(values)
        ' Uses the same round-up page count as the Type functions, with LineCount rows per page; a
        ' LineCount of 0 makes the division throw.
        Dim page As Integer = idxArr \ _barcodeCustomSettings.LineCount
        If idxArr Mod perCount <> 0 Then page += 1
        If page = 0 Then page = 1

        For i = 1 To page
#Region "TscOpenPort"
            Dim patientName As String = Suname
            TscOpenPort(pPrinter)
            setup(PrintPaperSize.Item1, PrintPaperSize.Item2, "3", "13", "0", "3", "-2")
            ClearBuffer_tsc()
#End Region
            '2017-08-24 출력포맷 변경
            WriteTsc(3, 3, Format(Val(Ymd), "0000-00-00"))

            If Trim(Weibgu) = "2" Then
                WriteTsc(205, 3, "외래환자")
            Else
                If Trim(bsCode) <> "" Then WriteTsc(205, 3, Format(Val(Left(bsCode, 7)), "000/0000"))
            End If

            '2017-08-24 출력포맷 변경
            WriteTsc(370, 3, Jinchal)

            WriteTsc(415, 3, "P:" & i)

            WriteTsc(3, 30 + getTscY(1), Chart)
            WriteTsc(205, 30 + getTscY(1), patientName)
            WriteTsc(370, 30 + getTscY(1), Sex & "/" & Age)

            ' CInt rounds the separator position, since Factor / 2 may be fractional.
            WriteTsc(2, CInt(46 + getTscY(1) + scaler.Factor / 2), "-------------------------------------------------")

            ' The Yak layout prints flMyung as a heading line, then for each record the truncated
            ' name with an arrow prefix and quantity/days at x 410.
            If barType = BarcodeType.Yak Then
                Dim y = 65 + getTscY(2)
                WriteTsc(2, y, flMyung)

                For j As Integer = 1 To perCount
                    ' y is advanced before drawing, so the first record lands 29 dots below the
                    ' heading, plus getTscY(j + 1).
                    y += 29
                    Dim idx As Integer = (i - 1) * perCount + j
                    If idx > idxArr Then Exit For

                    Dim recentY = y + getTscY(j + 1)

                    Dim yakItem = GetVTupleByValue(values(idx))

                    '2017-08-24 출력포맷 변경
                    WriteTsc(2, recentY, "==>" & yakItem.Name)

                    WriteTsc(410, recentY, yakItem.Su & "/" & yakItem.Pan)
                Next
            Else
                ' Other types start rows at 65 and add the scaled offset for line j + 1; y
                ' advances by 29 after each row.
                Dim y = 65

                For j As Integer = 1 To perCount
                    Dim idx As Integer = (i - 1) * perCount + j
                    If idx > idxArr Then Exit For


                    Dim item = GetVTupleByValue(values(idx))

                    ' The name, already truncated by width, is cut further to 8 characters.
                    Dim recentY = y + getTscY(j + 1)
                    '2017-08-24 출력포맷 변경
                    WriteTsc(2, recentY, Left(item.Name, 8))

                    ' Only Gisul with pMethodsub Y shows the per-day figure, code and total;
                    ' toyakX and yongbupX shift the second and third columns in both layouts.
                    If pMethodsub = "Y" AndAlso barType = BarcodeType.Gisul Then

                        WriteTsc(240 + toyakX, recentY, Format(item.calN, "#,##0.00"))
                        WriteTsc(320 + yongbupX, recentY, item.Cd)
                        WriteTsc(420, recentY, item.Total)
                    Else
                        WriteTsc(260 + toyakX, recentY, item.Su & "/" & item.Pan)
                        WriteTsc(370 + yongbupX, recentY, item.Cd)

                    End If

                    y += 29
                Next
            End If

            ' Each page is printed and the port closed before the next page reopens it.
            printlabel("1", pMaesu)
            closeport()

        Next

        Return True
    End Function

    ''' <summary>
    ''' Follows the same flow as Type1 with 30-dot text and different coordinates; the taller rows
    ''' leave room for only 8 or 7 per page.
    ''' </summary>
    Private Function ToyakMixPrintBarcodeType2(pMethod As String, pMaesu As String, pPrinter As String, Chart As String, Suname As String, Ymd As String, Sex As String, Age As String, bsCode As String, Jinchal As String, codeRecord() As String, Optional Weibgu As String = "", Optional pMethodsub As String = "") As Boolean
        '2018-04-26 투약함 조제라벨 코드 SIZE 16Dot 조정
        '2017-08-24 출력포맷 변경
        On Error GoTo ErrHandle

        Dim i As Integer, j As Integer

        Dim s_ListArray_idx As Integer
        Dim birthDay As String

        Dim nPage As Integer

        Dim strBrCd As String
        Dim strSu As String
        Dim strGeup As String
        Dim strPan As String
        Dim strTotalGeup As String
        Dim dNALSU As String

        Dim m_YSpace As Integer

        Dim PerCnt As Integer

        s_ListArray_idx = UBound(codeRecord)
        ' Without the birth-date line a page holds 8 rows instead of 7.
        PerCnt = If(pelnodexModCommon.BaseListData.병동.투약바코드생년월일제외, 8, 7)
        nPage = s_ListArray_idx \ PerCnt

        If s_ListArray_idx Mod PerCnt <> 0 Then nPage = nPage + 1

        If nPage = 0 Then nPage = 1

        For j = 1 To nPage
            Dim patientName As String = Suname

            ' Unlike Type1, the date below uses the whole Ymd read as a number, so 12345678 prints
            ' as 1234-56-78.
            TscOpenPort(pPrinter)
            'Set the page size and gap
            ' 40mm x 60mm, Gap height is 3 mm
            setup("60", "40", "3", "13", "0", "3", "-2")

            'Clear image buffer
            ClearBuffer_tsc()

            '2017-08-24 출력포맷 변경
            windowsfont(3, 3, 30, 0, 2, 0, "돋움", Format(Val(Ymd), "0000-00-00"))

            If Trim(Weibgu) = "2" Then
                windowsfont(205, 3, 30, 0, 2, 0, "돋움", "외래환자")
            Else
                '2017-08-24 출력포맷 변경
                If Trim(bsCode) <> "" Then windowsfont(205, 3, 30, 0, 2, 0, "돋움", Format(Val(Left(bsCode, 7)), "000/0000"))
            End If

            '2017-08-24 출력포맷 변경
            windowsfont(370, 3, 30, 0, 2, 0, "돋움", Jinchal)
            windowsfont(415, 3, 30, 0, 2, 0, "돋움", "P:" & j)

            '차트번호 및 성명
            windowsfont(3, 30, 30, 0, 2, 0, "돋움", Chart)
            windowsfont(205, 30, 30, 0, 2, 0, "돋움", patientName)

            '성별/나이
            windowsfont(370, 30, 30, 0, 2, 0, "돋움", Sex & "/" & Age)

            ' Rows start at 65 without the birth-date line and at 92 with it.
            If pelnodexModCommon.BaseListData.병동.투약바코드생년월일제외 Then
                windowsfont(2, 46, 30, 0, 2, 0, "돋움", "-------------------------------------------------")
                m_YSpace = 62 + 3
            Else
                Dim birth As String = Left$(Chart, 8)
                '2009-04-21 생년월일 절삭(dicom id참조)
                birthDay = pelnodexModCommon.modCommon.wjBirthSeek(birth, "", "")            '주민번호 -> 여권번호 -> 생년월일
                '2017-08-24 출력포맷 변경
                windowsfont(3, 57, 30, 0, 2, 0, "돋움", "생년월일:" & birthDay)
                windowsfont(2, 73, 30, 0, 2, 0, "돋움", "-------------------------------------------------")
                m_YSpace = 89 + 3
            End If

            For i = 1 To PerCnt
                s_ListArray_idx = (j - 1) * PerCnt + i
                If s_ListArray_idx > UBound(codeRecord) Then Exit For

                strGeup = Trim(Mid(codeRecord(s_ListArray_idx), 9, 200))
                strSu = Trim(Mid(codeRecord(s_ListArray_idx), 209, 8))
                strPan = Trim(Mid(codeRecord(s_ListArray_idx), 217, 3))
                strBrCd = Trim(Mid(codeRecord(s_ListArray_idx), 220, 10))
                strTotalGeup = Trim(Mid(codeRecord(s_ListArray_idx), 230))    '탕제 및 기타 항목의 합계 금액

                '2017-08-24 출력포맷 변경
                windowsfont(2, m_YSpace, 30, 0, 2, 0, "돋움", Left$(strGeup, 8))


                ' With pMethodsub Y, a day count of 0 leaves the per-day figure at 0, while a
                ' blank day field throws in CDbl and ends in ErrHandle.
                If pMethodsub = "Y" Then

                    dNALSU = 0

                    '2017-08-24 비급여 판수-> 실제 날수로 변경
                    If CDbl(strPan) > 0 Then
                        dNALSU = CDbl(strSu) / CDbl(strPan)
                    End If

                    windowsfont(240, m_YSpace, 30, 0, 2, 0, "돋움", Format(Val(dNALSU), "###,##0.00"))
                    windowsfont(320, m_YSpace, 30, 0, 2, 0, "돋움", strBrCd)
                    windowsfont(420, m_YSpace, 30, 0, 2, 0, "돋움", strTotalGeup)

                Else

                    windowsfont(260, m_YSpace, 30, 0, 2, 0, "돋움", strSu & "/" & strPan)
                    windowsfont(370, m_YSpace, 30, 0, 2, 0, "돋움", strBrCd)
                End If

                ' Rows are 29 dots apart, matching the larger font.
                m_YSpace = m_YSpace + 29
            Next

            printlabel("1", pMaesu)
            closeport()
        Next

        ToyakMixPrintBarcodeType2 = True
        On Error GoTo 0
        Exit Function

ErrHandle:
        ' As in Type1, the error path closes the port and returns False.
        closeport()
        ToyakMixPrintBarcodeType2 = False
        On Error GoTo 0
    End Function


End Class
