' Prints patient labels: each label carries a header (date, room or outpatient text, one more
' header value, page number, chart, name, sex/age, and optionally a time) followed by up to a
' fixed number of rows cut from fixed-width strings in codeRecord. The records are split into
' pages, and each page is printed as its own label. Type 1 and Type 2 use the
' windowsfont/printlabel command set at different font sizes, while Type 4 drives a printer
' through ConnectPrinter/PrintTrueFont. All three read the shared flag WSREC.DisplayBarcodeTime.
' When it is set, an extra time line is printed and one fewer record fits on each label.
Option Strict Off
Option Explicit On

Imports pelnodexModCommon

Partial Public Class clsBarcode

    Private Function JusaPrintBarcodeType1(pMethod As String, pMaesu As String, pPrinter As String, Chart As String, Suname As String, Ymd As String, Sex As String, Age As String, bsCode As String, Jinchal As String, flCode As String, flMyung As String, codeRecord() As String, Optional Weibgu As String = "", Optional time As String = Nothing) As Boolean
        Dim i As Integer, k As Integer, j As Integer, porCnt As Integer, j2 As Integer
        Dim ysMyung As String, ilto As String, haesu As String, yongbup As String
        ' The optional time line uses one row, so 9 records fit per label instead of 10.
        Dim nSetNo As Integer = If(WSREC.DisplayBarcodeTime, 9, 10)

        On Error GoTo PrintError

        ' UBound is used as the record count, so records are read from index 1 and element 0 is
        ' never printed. For example, UBound 23 with nSetNo 10 gives k = 2, and the remainder of 3
        ' raises k to 3 labels.
        porCnt = UBound(codeRecord, 1)
        k = porCnt \ nSetNo
        If porCnt Mod nSetNo <> 0 Then k = k + 1
        ' An array holding only element 0 gives k = 0, which is raised to 1, so one label with
        ' only the header still prints.
        If k = 0 Then k = 1

        For i = 1 To k
            Dim t_SuName As String = Suname

            ' The port is opened and closed once per label, so each page goes out as a separate
            ' print job.
            Call TscOpenPort(pPrinter)

            Dim y As Integer
            Call setup("60", "40", "3", "13", "0", "3", "-2")
            Call ClearBuffer_tsc()
            y = 3
            ' '일자
            Call windowsfont(2, y, 23, 0, 2, 0, "돋움", "일자:")
            ' This takes characters 3–8 of Ymd. For example, "12345678" gives "345678", which
            ' formats as "34-56-78".
            Call windowsfont(60, y, 23, 0, 2, 0, "돋움", Format(Val(Mid(Ymd, 3, 6)), "00-00-00"))

            ' When Weibgu is "2", fixed text replaces the room field. Otherwise the first 7
            ' characters of bsCode are shown as "000/0000", so "1234567" becomes "123/4567".
            If Trim(Weibgu) = "2" Then
                Call windowsfont(164, y, 23, 0, 2, 0, "돋움", "외래환자")
            Else
                ' 화면번호 --> 병실번호
                Call windowsfont(164, y, 23, 0, 2, 0, "돋움", "병실:")
                If Trim(bsCode) <> "" Then
                    Call windowsfont(222, y, 23, 0, 2, 0, "돋움", Format(Val(Left(bsCode, 7)), "000/0000"))
                End If
            End If

            ' 진찰
            Call windowsfont(325, y, 23, 0, 2, 0, "돋움", "진찰:")
            Call windowsfont(382, y, 23, 0, 2, 0, "돋움", Jinchal)

            ' i is the 1-based page number, so each label of a multi-label run can be told apart.
            Call windowsfont(425, y, 23, 0, 2, 0, "돋움", "P:" & i)

            y = y + 24

            ' 차트번호
            Call windowsfont(2, y, 23, 0, 2, 0, "돋움", "차트:")
            Call windowsfont(60, y, 23, 0, 2, 0, "돋움", Chart)

            ' 성명
            Call windowsfont(164, y, 23, 0, 2, 0, "돋움", "성명:")
            Call windowsfont(222, y, 23, 0, 2, 0, "돋움", t_SuName)

            ' 성/나이
            Call windowsfont(325, y, 23, 0, 2, 0, "돋움", "성/나이:")
            Call windowsfont(418, y, 23, 0, 2, 0, "돋움", Sex & "/" & Age)

            If WSREC.DisplayBarcodeTime Then
                y = y + 24
                ' 시간
                Call windowsfont(360, y, 23, 0, 2, 0, "돋움", $"시간:{getDate(time, Date.MinValue):HH:mm}")
            End If


            ' The smaller step here places the separator closer under the header rows than the
            ' 24-dot row pitch would.
            y = y + 15
            Call windowsfont(2, y, 23, 0, 2, 0, "돋움", "-------------------------------------------------")

            y = y + 18
            j2 = y
            For j = 1 To nSetNo
                ' porCnt is reused as the record index. Page i, row j maps to (i-1)*nSetNo+j, so
                ' page 2, row 3 with nSetNo 10 reads record 13. The check below stops the last,
                ' partly filled page early.
                porCnt = (i - 1) * nSetNo + j
                If porCnt > UBound(codeRecord, 1) Then Exit For

                ' The records are fixed-width: characters 9–208, 209–216, 217–219 and 220–229. Mid
                ' returns a shorter or empty string for records that are too short, so short
                ' records print blanks rather than failing.
                ysMyung = Trim(Mid(codeRecord(porCnt), 9, 200))
                ilto = Trim(Mid(codeRecord(porCnt), 209, 8))
                haesu = Trim(Mid(codeRecord(porCnt), 217, 3))
                yongbup = Trim(Mid(codeRecord(porCnt), 220, 10))

                ' The first field is cut to 12 characters so it ends before the column at x=310.
                Call windowsfont(2, j2, 23, 0, 2, 0, "돋움", Left(ysMyung, 12))
                Call windowsfont(310, j2, 23, 0, 2, 0, "돋움", ilto & "/" & haesu)
                Call windowsfont(370, j2, 23, 0, 2, 0, "돋움", yongbup)
                j2 = j2 + 24
            Next j
            Call printlabel("1", pMaesu)
            Call closeport()
        Next i

        JusaPrintBarcodeType1 = True
        On Error GoTo 0
        Exit Function

' Any runtime error on any label ends the whole run. Labels already sent stay printed, and the
' function reports False.
PrintError:
        Call closeport()
        JusaPrintBarcodeType1 = False
        On Error GoTo 0

    End Function

    Private Function JusaPrintBarcodeType2(pMethod As String, pMaesu As String, pPrinter As String, Chart As String, Suname As String, Ymd As String, Sex As String, Age As String, bsCode As String, Jinchal As String, flCode As String, flMyung As String, codeRecord() As String, Optional Weibgu As String = "", Optional time As String = Nothing) As Boolean
        Dim i As Integer, k As Integer, j As Integer, porCnt As Integer, j2 As Integer
        Dim ysMyung As String, ilto As String, haesu As String, yongbup As String
        ' The larger 30-size font means only 8 records fit per label, or 7 when the time line is
        ' shown.
        Dim nSetNo As Integer = If(WSREC.DisplayBarcodeTime, 7, 8)

        On Error GoTo PrintError

        porCnt = UBound(codeRecord, 1)
        k = porCnt \ nSetNo
        If porCnt Mod nSetNo <> 0 Then k = k + 1
        If k = 0 Then k = 1

        For i = 1 To k
            Dim t_SuName As String = Suname

            Call TscOpenPort(pPrinter)

            Dim y As Integer
            Call setup("60", "40", "3", "13", "0", "3", "-2")
            Call ClearBuffer_tsc()

            y = 3
            ' '일자
            Call windowsfont(3, y, 30, 0, 2, 0, "돋움", Format(Val(Ymd), "0000-00-00"))

            ' No "병실:" caption is printed here. If this is not an outpatient and bsCode is blank,
            ' the room slot stays empty.
            If Trim(Weibgu) = "2" Then
                ' 화면번호 --> 병실번호
                Call windowsfont(205, y, 30, 0, 2, 0, "돋움", "외래환자")
            ElseIf Trim(bsCode) <> "" Then
                Call windowsfont(205, y, 30, 0, 2, 0, "돋움", Format(Val(Left(bsCode, 7)), "000/0000"))
            End If

            ' 진찰
            Call windowsfont(370, y, 30, 0, 2, 0, "돋움", Jinchal)
            Call windowsfont(415, y, 30, 0, 2, 0, "돋움", "P:" & i)

            y = y + 27

            ' 차트번호
            Call windowsfont(3, y, 30, 0, 2, 0, "돋움", Chart)
            ' 성명
            Call windowsfont(205, y, 30, 0, 2, 0, "돋움", t_SuName)

            ' 성/나이
            Call windowsfont(370, y, 30, 0, 2, 0, "돋움", Sex & "/" & Age)

            If WSREC.DisplayBarcodeTime Then
                y = y + 27
                Call windowsfont(300, y, 30, 0, 2, 0, "돋움", $"시간:{getDate(time, Date.MinValue):HH:mm}")
            End If

            y = y + 16
            Call windowsfont(2, y, 30, 0, 2, 0, "돋움", "-------------------------------------------------")

            y = y + 19
            j2 = y
            For j = 1 To nSetNo
                porCnt = (i - 1) * nSetNo + j
                If porCnt > UBound(codeRecord, 1) Then Exit For

                ysMyung = Trim(Mid(codeRecord(porCnt), 9, 200))
                ilto = Trim(Mid(codeRecord(porCnt), 209, 8))
                haesu = Trim(Mid(codeRecord(porCnt), 217, 3))
                yongbup = Trim(Mid(codeRecord(porCnt), 220, 10))

                ' The larger font limits the first field to 8 characters, and each row advances by
                ' 29 dots.
                Call windowsfont(3, j2, 30, 0, 2, 0, "돋움", Left(ysMyung, 8))
                Call windowsfont(275, j2, 30, 0, 2, 0, "돋움", ilto & "/" & haesu)
                Call windowsfont(380, j2, 30, 0, 2, 0, "돋움", yongbup)

                j2 = j2 + 29
            Next j
            Call printlabel("1", pMaesu)
            Call closeport()
        Next i

        JusaPrintBarcodeType2 = True
        On Error GoTo 0
        Exit Function

' This mirrors Type 1: the port is closed and False is returned, with earlier labels already
' printed.
PrintError:
        Call closeport()
        JusaPrintBarcodeType2 = False
        On Error GoTo 0
    End Function

    Private Function JusaPrintBarcodeType4(pMethod As String, pMaesu As String, pPrinter As String, Chart As String, Suname As String, Ymd As String, Sex As String, Age As String, bsCode As String, Jinchal As String, flCode As String, flMyung As String, codeRecord() As String, Optional Weibgu As String = "", Optional appPath As String = "", Optional time As String = Nothing) As Boolean
        Dim i As Integer, k As Integer, j As Integer, porCnt As Integer
        Dim ysMyung As String, ilto As String, haesu As String, yongbup As String
        Dim i2 As Integer
        ' Records per label here are 9, or 8 with the time line.
        Dim nSetNo As Integer = If(WSREC.DisplayBarcodeTime, 8, 9)
        Dim dWidth As Long, dHeight As Long

        On Error GoTo PrintError

        ' These are the label width and height passed to SetPaper for every page.
        dWidth = 480 : dHeight = 320
        '업무시작
        porCnt = UBound(codeRecord, 1)
        k = porCnt \ nSetNo
        If porCnt Mod nSetNo <> 0 Then k = k + 1
        If k = 0 Then k = 1

        For i = 1 To k
            Dim t_SuName As String = Suname

            ' A failed connection returns False straight away without passing through PrintError.
            ' Labels from earlier pages have already printed.
            If ConnectPrinter(pPrinter) = False Then
                Return False
            End If


            StartLabel()

            ClearBuffer()
            ' The printer configuration and paper size are sent again for every label, because
            ' each label uses a new connection.
            SetConfigOfPrinter(SPEED_50, 20, 2, True, 0, True)

            SetPaper(0, 1, dWidth, dHeight, GAP, 0, 16)

            Dim y As Integer
            ' y counts text rows, and every coordinate is y*8, so one row step of 3 equals 24
            ' dots.
            y = 0
            ' '일자
            PrintTrueFont(0, y * 8, "돋움", 8, 0, False, True, False, "일자:")
            PrintTrueFont(64, y * 8, "돋움", 8, 0, False, True, False, Format(myVal(Mid(Ymd, 3, 6)), "00-00-00"))

            If Trim(Weibgu) = "2" Then
                PrintTrueFont(168, y * 8, "돋움", 8, 0, False, True, False, "외래환자")
            Else
                ' 화면번호 --> 병실번호
                PrintTrueFont(168, y * 8, "돋움", 8, 0, False, True, False, "병실:")
                If Trim(bsCode) <> "" Then
                    PrintTrueFont(232, y * 8, "돋움", 8, 0, False, True, False, Format(myVal(Left(bsCode, 7)), "000/0000"))
                End If
            End If

            ' 진찰
            PrintTrueFont(336, y * 8, "돋움", 8, 0, False, True, False, "진찰:")
            PrintTrueFont(392, y * 8, "돋움", 8, 0, False, True, False, Jinchal)

            PrintTrueFont(424, y * 8, "돋움", 8, 0, False, True, False, "P:" & i)

            ' Each header line advances three row units (24 dots). With the time line, the header
            ' is one line deeper and the records start lower.
            y = y + 3
            ' 차트번호
            PrintTrueFont(8, y * 8, "돋움", 8, 0, False, True, False, "차트:")
            PrintTrueFont(64, y * 8, "돋움", 8, 0, False, True, False, Chart)
            ' 성명
            PrintTrueFont(168, y * 8, "돋움", 8, 0, False, True, False, "성명:")
            PrintTrueFont(224, y * 8, "돋움", 8, 0, False, True, False, t_SuName)

            ' 성/나이
            PrintTrueFont(320, y * 8, "돋움", 8, 0, False, True, False, "성/나이:")
            PrintTrueFont(408, y * 8, "돋움", 8, 0, False, True, False, Sex & "/" & Age)

            If WSREC.DisplayBarcodeTime Then
                y = y + 3
                PrintTrueFont(336, y * 8, "돋움", 8, 0, False, True, False, $"시간:{getDate(time, Date.MinValue):HH:mm}")
            End If

            y = y + 3
            PrintTrueFont(0, y * 8, "돋움", 8, 0, False, True, False, "-------------------------------------------------")

            ' i2 starts just before this page's first record, and it is incremented before each
            ' read.
            i2 = (i - 1) * nSetNo
            For j = 1 To nSetNo
                i2 = i2 + 1
                If i2 > UBound(codeRecord, 1) Then Exit For

                ysMyung = Trim(Mid(codeRecord(i2), 9, 200))
                ilto = Trim(Mid(codeRecord(i2), 209, 8))
                haesu = Trim(Mid(codeRecord(i2), 217, 3))
                yongbup = Trim(Mid(codeRecord(i2), 220, 10))

                ' Record row j is drawn at (j*3+y)*8. Without time, y is 6, so row 1 sits at 72
                ' and row 9 at 264. With time, y is 9, so row 8 also sits at 264. Both fit within
                ' the 320-dot height.
                PrintTrueFont(8, (j * 3 + y) * 8, "돋움", 8, 0, False, True, False, Left(ysMyung, 12))
                PrintTrueFont(280, (j * 3 + y) * 8, "돋움", 8, 0, False, True, False, ilto & "/" & haesu)
                PrintTrueFont(360, (j * 3 + y) * 8, "돋움", 8, 0, False, True, False, yongbup)

            Next j

            ' Prints sends the buffered label, and EndLabel and DisconnectPrinter close the page
            ' before the next iteration reconnects.
            Prints(1, pMaesu)

            EndLabel()

            DisconnectPrinter()
        Next i

        JusaPrintBarcodeType4 = True
        On Error GoTo 0
        Exit Function
PrintError:
        ' The label is ended and the printer disconnected even when the error occurs partway
        ' through a page. The function then returns False.
        EndLabel()
        DisconnectPrinter()
        JusaPrintBarcodeType4 = False
        On Error GoTo 0
    End Function

End Class
