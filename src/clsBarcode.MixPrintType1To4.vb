' Prints labels in three layouts, one label per page, each page repeating a patient header, a
' dashed rule, the flMyung line marked IV and a slice of codeRecord entries marked MIX. Types 1
' and 2 draw through the TSC sequence (TscOpenPort, setup, ClearBuffer_tsc, windowsfont,
' printlabel, closeport) with different text heights and spacing. Type 4 draws through
' ConnectPrinter, StartLabel, SetPaper, PrintTrueFont, Prints, EndLabel and DisconnectPrinter on a
' 480 by 320 page. All three read codeRecord from index 1 up to its upper bound, so element 0 is
' never printed, and each opens and closes the printer once per page. Each returns True after the
' last page and False when a runtime error jumps to ErrPosition; Type 4 also returns False when it
' cannot connect.
Option Strict Off
Option Explicit On

Imports CD = ConvenientLib.Data
Imports ConvenientLib
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports pelnodexModCommon

Partial Public Class clsBarcode
    ''' <summary>
    ''' Draws 23-high text, with eight entries per page when the time is shown and nine otherwise.
    ''' </summary>
    Private Function MixPrintBarcodeType1(pMethod As String, pMaesu As String, pPrinter As String, Chart As String, Suname As String, Ymd As String, Sex As String, Age As String, bsCode As String, Jinchal As String, flCode As String, flMyung As String, codeRecord() As String, Optional Weibgu As String = "", Optional time As String = Nothing) As Boolean

        Dim R As Integer

        Dim Max As Integer
        Dim page_cnt As Integer
        Dim i As Integer

        Dim j As Integer

        Dim iWrec As Integer

        Dim iYsMyung As String
        Dim iPrintName As String
        Dim iIlto As String
        Dim iHaesu As String

        Dim iBottom As Integer
        Dim rowsPerPage = If(modCommon.WSREC.DisplayBarcodeTime, 8, 9)

        On Error GoTo ErrPosition

        Max = UBound(codeRecord)    '전체길이
        ' Ceiling division, for example Max 17 with 8 rows gives 17\8 = 2 plus 1 for the
        ' remainder, so 3 pages holding 8, 8 and 1 entries. Max 0, where only element 0 exists,
        ' gives 0 and is raised to 1, so a header-only label still prints.
        page_cnt = Max \ rowsPerPage  '페이지수
        If Max Mod rowsPerPage <> 0 Then page_cnt = page_cnt + 1
        If page_cnt = 0 Then page_cnt = 1

        '1페이지 프린트
        For R = 1 To page_cnt
            iPrintName = Suname  '성명

            'Tsc 프린터에 연결
            TscOpenPort(pPrinter)
            ' The port must be open before setup and the buffer clear, and every windowsfont call
            ' below fills this buffer until printlabel sends it.
            Call setup("60", "40", "3", "13", "0", "3", "-2")  '라벨크기 설정
            Call ClearBuffer_tsc()  '버퍼 클리어

            '*********** 라벨발행위치 set ************************
            iWrec = 3

            Call windowsfont(2, iWrec, 23, 0, 2, 0, "돋움", "일자:")
            ' The first two characters of Ymd are dropped and the next six are formatted as three
            ' hyphenated pairs; Val stops at the first non-digit and drops leading zeros, which
            ' the format pads back.
            Call windowsfont(60, iWrec, 23, 0, 2, 0, "돋움", Format(Val(Mid$(Ymd, 3, 6)), "00-00-00"))

            ' Weibgu "2" replaces the ward label and ward number with the fixed outpatient text.
            If Trim(Weibgu) = "2" Then
                Call windowsfont(164, iWrec, 23, 0, 2, 0, "돋움", "외래환자")
            Else
                Call windowsfont(164, iWrec, 23, 0, 2, 0, "돋움", "병실:")
                If Trim(bsCode) <> "" Then
                    ' Only the first seven characters are used, for example "0051234" gives Val
                    ' 51234 and prints "005/1234".
                    Call windowsfont(222, iWrec, 23, 0, 2, 0, "돋움", Format(Val(Left$(bsCode, 7)), "000/0000"))
                End If
            End If

            Call windowsfont(325, iWrec, 23, 0, 2, 0, "돋움", "진찰:")
            Call windowsfont(382, iWrec, 23, 0, 2, 0, "돋움", Jinchal)

            'P에 페이지 번호 표시
            Call windowsfont(425, iWrec, 23, 0, 2, 0, "돋움", "P:" & R)

            ' Each header row sits 24 dots below the previous one.
            iWrec = iWrec + 24

            Call windowsfont(2, iWrec, 23, 0, 2, 0, "돋움", "차트:")
            Call windowsfont(60, iWrec, 23, 0, 2, 0, "돋움", Chart)
            Call windowsfont(164, iWrec, 23, 0, 2, 0, "돋움", "성명:")

            Call windowsfont(222, iWrec, 23, 0, 2, 0, "돋움", iPrintName)

            Call windowsfont(325, iWrec, 23, 0, 2, 0, "돋움", "성/나이:")
            Call windowsfont(418, iWrec, 23, 0, 2, 0, "돋움", Sex & "/" & Age)

            iWrec = iWrec + 24

            '챠트번호로 생년월일을 구한다
            Dim getBirthday As String = wjBirthSeek(Chart, "", "")

            ' The birth date is looked up from the chart number again on every page.
            Call windowsfont(3, iWrec, 23, 0, 2, 0, "돋움", "생년월일:" & getBirthday)

            '*************************************************
            If modCommon.WSREC.DisplayBarcodeTime Then
                ' The time shares the birth-date row, on its right side, and appears only when the
                ' DisplayBarcodeTime setting is on.
                Call windowsfont(325, iWrec, 23, 0, 2, 0, "돋움", "시간:" + modCommon.getDate(time, DateTime.MinValue).ToString("HH:mm"))
            End If
            ' The dashed rule uses a smaller 15-dot step so it sits close to the header.
            iWrec = iWrec + 15

            Call windowsfont(2, iWrec, 23, 0, 2, 0, "돋움", "-------------------------------------------------")
            iWrec = iWrec + 18

            flMyung = TruncateString(flMyung, 240)
            Call windowsfont(2, iWrec, 23, 0, 2, 0, "돋움", flMyung)
            Call windowsfont(435, iWrec, 23, 0, 2, 0, "돋움", "IV")

            iBottom = iWrec
            ' Page R covers entries (R - 1) * rowsPerPage + 1 onward, so page 2 with 8 rows covers
            ' 9 to 16, and Exit For ends the short last page.
            For i = 1 To rowsPerPage
                j = (R - 1) * rowsPerPage + i
                If j > Max Then Exit For
                ' The step is added before drawing, so the first entry lands 24 dots below the
                ' flMyung line.
                iBottom = iBottom + 24

                ' Each entry is read by fixed position: characters 9 to 208, 209 to 216 and 217 to
                ' 219, trimmed; a shorter entry yields shorter or empty fields instead of an
                ' error.
                iYsMyung = Trim(Mid$(codeRecord(j), 9, 200))
                iIlto = Trim(Mid$(codeRecord(j), 209, 8))
                iHaesu = Trim(Mid$(codeRecord(j), 217, 3))

                '1열
                Call windowsfont(2, iBottom, 23, 0, 2, 0, "돋움", "===>")
                ' The entry text is cut to 15 characters so it ends before the column at x 390.
                Call windowsfont(50, iBottom, 23, 0, 2, 0, "돋움", Left$(iYsMyung, 15))
                Call windowsfont(390, iBottom, 23, 0, 2, 0, "돋움", iIlto & "/" & iHaesu)
                Call windowsfont(435, iBottom, 23, 0, 2, 0, "돋움", "MIX")
            Next i

            ' The page is printed and the port closed before the next page reopens it.
            Call printlabel("1", pMaesu) : Call closeport()

        Next
        MixPrintBarcodeType1 = True

        On Error GoTo 0
        Exit Function
' Any runtime error in the function, including UBound on a Nothing array, ends here with False;
' pages already sent stay printed.
ErrPosition:
        MixPrintBarcodeType1 = False
        On Error GoTo 0
        Exit Function
    End Function
    ''' <summary>
    ''' Same flow as Type 1 but with 30-high text, no field captions, the full date, 29-dot entry
    ''' spacing and seven entries per page, or six when the time is shown.
    ''' </summary>
    Private Function MixPrintBarcodeType2(pMethod As String, pMaesu As String, pPrinter As String, Chart As String, Suname As String, Ymd As String, Sex As String, Age As String, bsCode As String, Jinchal As String, flCode As String, flMyung As String, codeRecord() As String, Optional Weibgu As String = "", Optional time As String = Nothing) As Boolean

        Dim R As Integer

        Dim Max As Integer
        Dim page_cnt As Integer
        Dim i As Integer

        Dim j As Integer

        Dim iWrec As Integer

        Dim iYsMyung As String
        Dim iPrintName As String
        Dim iIlto As String
        Dim iHaesu As String
        Dim iBottom As Integer
        Dim rowsPerPage = If(modCommon.WSREC.DisplayBarcodeTime, 6, 7)

        On Error GoTo ErrPosition

        Max = UBound(codeRecord)   '전체길이
        page_cnt = Max \ rowsPerPage   '페이지수
        If Max Mod rowsPerPage <> 0 Then page_cnt = page_cnt + 1
        If page_cnt = 0 Then page_cnt = 1

        '1페이지 프린트
        For R = 1 To page_cnt
            iPrintName = Suname  '성명

            'Tsc 프린터에 연결
            TscOpenPort(pPrinter)
            Call setup("60", "40", "3", "13", "0", "3", "-2")  '라벨크기 설정
            Call ClearBuffer_tsc()  '버퍼 클리어

            '*********** 라벨발행위치 set ************************
            iWrec = 3
            ' The whole Ymd is formatted, so an eight-digit value prints as groups of four, two
            ' and two digits.
            Call windowsfont(3, iWrec, 30, 0, 2, 0, "돋움", Format(Val(Ymd), "0000-00-00"))

            If Trim(Weibgu) = "2" Then
                Call windowsfont(205, iWrec, 30, 0, 2, 0, "돋움", "외래환자")
            Else
                If Trim(bsCode) <> "" Then
                    ' The literal y of 3 equals iWrec at this point, so the ward number stays on
                    ' the first row.
                    Call windowsfont(205, 3, 30, 0, 2, 0, "돋움", Format(Val(Left$(bsCode, 7)), "000/0000"))
                End If
            End If

            Call windowsfont(370, iWrec, 30, 0, 2, 0, "돋움", Jinchal)

            'P에 페이지 번호 표시
            Call windowsfont(415, iWrec, 30, 0, 2, 0, "돋움", "P:" & R)

            iWrec = iWrec + 27
            Call windowsfont(3, iWrec, 30, 0, 2, 0, "돋움", Chart)
            Call windowsfont(205, iWrec, 30, 0, 2, 0, "돋움", iPrintName)

            Call windowsfont(370, iWrec, 30, 0, 2, 0, "돋움", Sex & "/" & Age)
            iWrec = iWrec + 27


            '챠트번호로 생년월일을 구한다
            Dim getBirthday As String = wjBirthSeek(Chart, "", "")
            Call windowsfont(3, iWrec, 30, 0, 2, 0, "돋움", "생년월일:" & getBirthday)

            '*************************************************
            If modCommon.WSREC.DisplayBarcodeTime Then
                Call windowsfont(300, iWrec, 30, 0, 2, 0, "돋움", $"시간:{modCommon.getDate(time, DateTime.MinValue):HH:mm}")
            End If
            iWrec = iWrec + 16

            Call windowsfont(2, iWrec, 30, 0, 2, 0, "돋움", "-------------------------------------------------")
            iWrec = iWrec + 19

            ' flMyung is truncated here to the width passed to TruncateString before it is drawn.
            flMyung = TruncateString(flMyung, 190)

            Call windowsfont(2, iWrec, 30, 0, 2, 0, "돋움", flMyung)
            Call windowsfont(428, iWrec, 30, 0, 2, 0, "돋움", "IV")

            iBottom = iWrec
            For i = 1 To rowsPerPage
                j = (R - 1) * rowsPerPage + i
                If j > Max Then Exit For
                ' Entries are 29 dots apart to fit the taller text.
                iBottom = iBottom + 29

                iYsMyung = Trim(Mid$(codeRecord(j), 9, 200))
                iIlto = Trim(Mid$(codeRecord(j), 209, 8))
                iHaesu = Trim(Mid$(codeRecord(j), 217, 3))

                '1열
                Call windowsfont(2, iBottom, 30, 0, 2, 0, "돋움", "==>")
                ' The entry text is truncated here to the width passed to TruncateString, so it
                ' ends before the column at x 370.
                Call windowsfont(55, iBottom, 30, 0, 2, 0, "돋움", TruncateString(iYsMyung, 135))
                Call windowsfont(370, iBottom, 30, 0, 2, 0, "돋움", iIlto & "/" & iHaesu)
                Call windowsfont(428, iBottom, 30, 0, 2, 0, "돋움", "MIX")

            Next i

            Call printlabel("1", pMaesu) : Call closeport()

        Next
        MixPrintBarcodeType2 = True

        On Error GoTo 0
        Exit Function
ErrPosition:
        MixPrintBarcodeType2 = False
        On Error GoTo 0
        Exit Function
    End Function
    ''' <summary>
    ''' Same layout as Type 1 for a different printer interface, with eight entries per page, or
    ''' seven when the time is shown.
    ''' </summary>
    Private Function MixPrintBarcodeType4(pMethod As String, pMaesu As String, pPrinter As String, Chart As String, Suname As String, Ymd As String, Sex As String, Age As String, bsCode As String, Jinchal As String, flCode As String, flMyung As String, codeRecord() As String, Optional Weibgu As String = "", Optional time As String = Nothing) As Boolean

        Dim R As Integer

        Dim Max As Integer
        Dim page_cnt As Integer
        Dim i As Integer

        Dim j As Integer

        Dim iWrec As Integer

        Dim iYsMyung As String
        Dim iPrintName As String
        Dim iIlto As String
        Dim iHaesu As String

        Dim rowsPerPage = If(modCommon.WSREC.DisplayBarcodeTime, 7, 8)

        On Error GoTo ErrPosition

        ' Page size passed to SetPaper below.
        Dim LabelWidth As Long = 480
        Dim LabelHeight As Long = 320

        Max = UBound(codeRecord)    '전체길이
        ' Ceiling division written as (Max - 1) \ rowsPerPage + 1, for example Max 15 with 7 rows
        ' gives 14\7 + 1 = 3; Max 0 gives -1\7, which truncates to 0, plus 1 = 1.
        page_cnt = (Max - 1) \ rowsPerPage + 1  '페이지수
        If page_cnt = 0 Then page_cnt = 1

        '1페이지 프린트
        For R = 1 To page_cnt
            iPrintName = Suname  '성명

            '프린터에 연결
            If ConnectPrinter(pPrinter) = False Then
                Return False
            End If

            ' Label start, buffer clear, printer settings and paper size must all come before any
            ' drawing call.
            StartLabel()
            ClearBuffer()
            SetConfigOfPrinter(SPEED_50, 20, 2, True, 0, True)
            SetPaper(0, 1, LabelWidth, LabelHeight, GAP, 0, 16)

            '*********** 라벨발행위치 set ************************
            iWrec = 0

            PrintTrueFont(8, iWrec * 8, "돋움", 8, 0, False, True, False, "일자:", False)
            PrintTrueFont(64, iWrec * 8, "돋움", 8, 0, False, True, False, Format(modCommon.myVal(Mid$(Ymd, 3, 6)), "00-00-00"), False)

            If Trim(Weibgu) = "2" Then
                PrintTrueFont(168, iWrec * 8, "돋움", 8, 0, False, True, False, "외래환자", False)
            Else
                PrintTrueFont(168, iWrec * 8, "돋움", 8, 0, False, True, False, "병실:", False)
                If Trim(bsCode) <> "" Then
                    ' The literal y of 0 equals iWrec * 8 here, keeping the ward number on the
                    ' first row.
                    PrintTrueFont(232, 0, "돋움", 8, 0, False, True, False, Format(modCommon.myVal(Left$(bsCode, 7)), "000/0000"), False)
                End If
            End If

            PrintTrueFont(336, iWrec * 8, "돋움", 8, 0, False, True, False, "진찰:", False)
            PrintTrueFont(392, iWrec * 8, "돋움", 8, 0, False, True, False, Jinchal, False)

            'P에 페이지 번호 표시
            PrintTrueFont(424, iWrec * 8, "돋움", 8, 0, False, True, False, "P:" & R, False)

            iWrec = iWrec + 3

            PrintTrueFont(8, iWrec * 8, "돋움", 8, 0, False, True, False, "차트:", False)
            PrintTrueFont(64, iWrec * 8, "돋움", 8, 0, False, True, False, Chart, False)

            PrintTrueFont(168, iWrec * 8, "돋움", 8, 0, False, True, False, "성명:", False)
            PrintTrueFont(224, iWrec * 8, "돋움", 8, 0, False, True, False, iPrintName, False)

            PrintTrueFont(320, iWrec * 8, "돋움", 8, 0, False, True, False, "성/나이:", False)
            PrintTrueFont(408, iWrec * 8, "돋움", 8, 0, False, True, False, Sex & "/" & Age, False)

            iWrec = iWrec + 3

            '챠트번호로 생년월일을 구한다
            Dim getBirthday As String = wjBirthSeek(Chart, "", "")

            PrintTrueFont(8, iWrec * 8, "돋움", 8, 0, False, True, False, "생년월일:", False)
            PrintTrueFont(128, iWrec * 8, "돋움", 8, 0, False, True, False, getBirthday, False)

            '*************************************************
            If modCommon.WSREC.DisplayBarcodeTime Then
                PrintTrueFont(336, iWrec * 8, "돋움", 8, 0, False, True, False, $"시간:{modCommon.getDate(time, DateTime.MinValue):HH:mm}", False)
            End If
            iWrec = iWrec + 3

            PrintTrueFont(0, iWrec * 8, "돋움", 8, 0, False, True, False, "-------------------------------------------------", False)
            iWrec = iWrec + 3

            ' Only the first 20 characters of flMyung are printed.
            PrintTrueFont(8, iWrec * 8, "돋움", 8, 0, False, True, False, Left(flMyung, 20), False)
            PrintTrueFont(440, iWrec * 8, "돋움", 8, 0, False, True, False, "IV", False)

            ' j starts at the offset of the previous pages and is increased before use, so page R
            ' reads from entry (R - 1) * rowsPerPage + 1.
            j = (R - 1) * rowsPerPage
            For i = 1 To rowsPerPage
                j = j + 1
                If j > Max Then Exit For

                iYsMyung = Trim(Mid$(codeRecord(j), 9, 200))
                iIlto = Trim(Mid$(codeRecord(j), 209, 8))
                iHaesu = Trim(Mid$(codeRecord(j), 217, 3))

                '1열
                PrintTrueFont(8, (i * 3 + iWrec) * 8, "돋움", 8, 0, False, True, False, "===>", False)
                ' The entry text is cut to 14 characters so it ends before the column at x 392.
                PrintTrueFont(64, (i * 3 + iWrec) * 8, "돋움", 8, 0, False, True, False, Left(iYsMyung, 14), False)
                PrintTrueFont(392, (i * 3 + iWrec) * 8, "돋움", 8, 0, False, True, False, iIlto & "/" & iHaesu, False)
                PrintTrueFont(440, (i * 3 + iWrec) * 8, "돋움", 8, 0, False, True, False, "MIX", False)
            Next i

            ' The page is printed with pMaesu as the second argument, then the label is ended and
            ' the printer disconnected before the next page reconnects.
            Prints(1, pMaesu)
            EndLabel()
            DisconnectPrinter()

        Next
        MixPrintBarcodeType4 = True

        On Error GoTo 0
        Exit Function
ErrPosition:
        MixPrintBarcodeType4 = False
        On Error GoTo 0
        Exit Function
    End Function

End Class
