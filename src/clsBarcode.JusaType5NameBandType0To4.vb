' Builds and prints labels on a label printer by driving it through a fixed call order: connect,
' start a label, clear the buffer, configure speed and paper, draw text or barcodes, print, end
' the label and disconnect. One function prints order labels from fixed-width text records,
' spreading them over as many pages as needed and running that call order once per page. The two
' band functions each print a single label whose fields are placed by row offsets times 8 plus
' nLeft, with a method code choosing which fields appear. Every function returns True on success
' and False when the printer cannot be connected or an error is raised.
Option Strict Off
Option Explicit On

Imports pelnodexModCommon.modCommon
Imports FarPoint.Win.Spread
Imports pelnodexModels

Partial Public Class clsBarcode

    '''<summary> 이름표 출력 - 혈액통
    '''</summary>
    Private Function JusaPrintBarcodeType5(pMethod As String, pMaesu As String, pPrinter As String, Chart As String, _
                                          Suname As String, Ymd As String, Sex As String, Age As String, _
                                          bsCode As String, Jinchal As String, flCode As String, flMyung As String, codeRecord() As String,
                                          Optional Weibgu As String = "", Optional time As String = Nothing) As Boolean

        Dim y As Integer
        Dim page As Integer
        Dim MAX As Integer
        Dim IDX As Integer
        Dim MaxLine As Integer

        Dim itemIndex As Integer
        Dim mcode As String
        Dim mqty As String
        Dim mQ_GB As String
        Dim mQ_DIV As String
        Dim LabelWidth As Long
        Dim LabelHeight As Long

        Dim nPrnMode As Integer

        ' When the time row is shown it takes one header row, so each page holds four items
        ' instead of five.
        nPrnMode = If(WSREC.DisplayBarcodeTime, 4, 5)

        On Error GoTo ERR_PRT

        LabelWidth = 400
        LabelHeight = 200

        ' Items are read from index 1 up to UBound, so element 0 of codeRecord is never printed.
        MAX = UBound(codeRecord)

        ' Page count is the ceiling of MAX / nPrnMode: with MAX 11 and five per page, 11 \ 5 = 2
        ' plus one for the remainder gives 3 pages. An array holding only element 0 still gets one
        ' page with the header and no items.
        MaxLine = MAX \ nPrnMode
        If MAX Mod nPrnMode <> 0 Then MaxLine = MaxLine + 1
        If MaxLine = 0 Then MaxLine = 1

        For page = 1 To MaxLine

            ' Each page is a separate print job that connects, prints pMaesu copies and
            ' disconnects, so a failure midway leaves earlier pages already printed.
            If Not ConnectPrinter(pPrinter) Then
                Return False
            End If
            StartLabel()
            ClearBuffer()
            SetConfigOfPrinter(SPEED_50, 20, 2, True, 0, True)
            ' Rows are spaced 8 dots apart, and y counts rows, so each step of 3 moves down 24
            ' dots.
            SetPaper(0, 1, LabelWidth, LabelHeight, GAP, 0, 16)

            y = 0

            '첫번째 줄
            PrintTrueFont(8, y * 8, "돋움", 7, 0, False, True, False, "일자:", False)
            ' Characters 3 to 8 of Ymd are formatted as a six-digit number, so "12345678" prints
            ' as "34-56-78".
            PrintTrueFont(56, y * 8, "돋움", 7, 0, False, True, False, Format(myVal(Mid(Ymd, 3, 6)), "00-00-00"), False)

            If Trim(Weibgu) = "2" Then
                PrintTrueFont(160, y * 8, "돋움", 7, 0, False, True, False, "외래환자", False)
            Else
                PrintTrueFont(160, y * 8, "돋움", 7, 0, False, True, False, "병실:", False)
                ' Val on characters 4 to 7 of bsCode drops leading zeros, so "ABC0305" prints
                ' "305호".
                If Trim(bsCode) <> "" Then PrintTrueFont(208, y * 8, "돋움", 7, 0, False, True, False, Val(Mid(bsCode, 4, 4)) & "호", False)
            End If

            PrintTrueFont(272, y * 8, "돋움", 7, 0, False, True, False, "진찰:", False)
            PrintTrueFont(320, y * 8, "돋움", 7, 0, False, True, False, Jinchal, False)
            PrintTrueFont(352, y * 8, "돋움", 7, 0, False, True, False, "P:" & page, False)

            y = y + 3

            PrintTrueFont(8, y * 8, "돋움", 7, 0, False, True, False, "차트:", False)
            PrintTrueFont(56, y * 8, "돋움", 7, 0, False, True, False, Chart, False)

            PrintTrueFont(160, y * 8, "돋움", 7, 0, False, True, False, "성명:", False)
            PrintTrueFont(208, y * 8, "돋움", 7, 0, False, True, False, Suname & " (" & Sex & "/" & Age & ")", False)

            If WSREC.DisplayBarcodeTime Then
                y = y + 3
                PrintTrueFont(280, y * 8, "돋움", 7, 0, False, True, False, String.Format("시간:{0:HH:mm}", getDate(time, Date.MinValue)), False)
            End If

            ' Without the time row y is 6 here and the separator sits at 48 dots; with it y is 9
            ' and the separator sits at 72 dots.
            y = y + 3

            PrintTrueFont(0, y * 8, "돋움", 7, 0, False, True, False, "-------------------------------------------------", False)
            ' Page p starts after item (p - 1) * nPrnMode, so with five per page, page 2 prints
            ' items 6 to 10.
            itemIndex = (page - 1) * nPrnMode

            For IDX = 1 To nPrnMode
                itemIndex = itemIndex + 1
                ' Only the last page can run out of items before its slot count is reached.
                If itemIndex > MAX Then Exit For

                ' Each record is fixed-width: name in columns 9 to 208, quantity 209 to 216, unit
                ' 217 to 219, usage 220 to 229. Mid returns an empty string past the end, so short
                ' records print blank fields.
                mcode = Trim(Mid(codeRecord(itemIndex), 9, 200)) '항목
                mqty = Trim(Mid(codeRecord(itemIndex), 209, 8)) '용량
                mQ_GB = Trim(Mid(codeRecord(itemIndex), 217, 3)) '단위
                mQ_DIV = Trim(Mid(codeRecord(itemIndex), 220, 10)) '용법

                ' Item IDX goes three rows below the previous one: with y = 6 the first item is at
                ' row 9, which is 72 dots. Names are cut to 12 characters to leave room for the
                ' quantity column at x 280.
                PrintTrueFont(8, (IDX * 3 + y) * 8, "돋움", 7, 0, False, True, False, Left(mcode, 12), False)
                PrintTrueFont(280, (IDX * 3 + y) * 8, "돋움", 7, 0, False, True, False, mqty & "/" & mQ_GB, False)
                PrintTrueFont(360, (IDX * 3 + y) * 8, "돋움", 7, 0, False, True, False, mQ_DIV, False)

            Next

            ' CInt raises on a non-numeric copy count, which jumps to ERR_PRT.
            Prints(1, CInt(pMaesu))
            EndLabel()
            DisconnectPrinter()

        Next

        JusaPrintBarcodeType5 = True
        On Error GoTo 0
        Exit Function
' The label is ended and the printer disconnected before returning False, so the next call can
' connect again.
ERR_PRT:
        EndLabel()
        DisconnectPrinter()
        JusaPrintBarcodeType5 = False
        On Error GoTo 0
    End Function

    '''<summary> 이름표 출력(B타입)
    ''' pMethod=0 B타입
    '''</summary>
    ''' <param name="pMethod">타입</param>
    Private Function NameBandPrintType0(pPrinter As String, Chart As String, Yuhyung As String, Suname As String, bsCode As String, _
                                       Sex As String, Age As String, tAPPPATH As String, pMethod As String, _
                                       Optional nLeft As Integer = 0, Optional birthDay As String = "", Optional barPrint As Boolean = False) As Boolean

        On Error GoTo ERR_PRT

        ' A blank room code becomes one space, so Val(Mid(bsCode, 4, 4)) gives 0 and the default
        ' layout leaves the room number empty.
        If Trim(bsCode) = "" Then bsCode = " "

        ' The process working directory changes to tAPPPATH and stays changed after the function
        ' returns.
        ChDir(tAPPPATH)

        Dim nWidth As Long
        Dim nHeight As Long

        ' The band is 160 by 2160 dots with black-mark sensing. Fields share a few x positions
        ' (160, 120/128, 72), and their place along the band comes from row offsets times 8,
        ' shifted by nLeft rows.
        nWidth = 160
        nHeight = 2160

        If Not ConnectPrinter(pPrinter) Then
            Return False
        End If

        StartLabel()
        ClearBuffer()
        SetConfigOfPrinter(SPEED_50, 20, 0, AutoCut, 0, False)
        SetPaper(0, 0, nWidth, nHeight, BLACKMARK, 0, 24)

Selcase_L1:
        Select Case Trim(pMethod)

            ' Only method "1" adds the extra line at x 160.
            Case "1"
                PrintTrueFont(160, (1 + nLeft) * 8, "견고딕", 12, 1, False, True, False, "☎ 012) 345-6789", False)

        End Select

        Select Case Trim(pMethod)
            ' Method "B" moves the chart and name captions two rows later than the other methods.
            ' barPrint replaces the chart text with a CODE128 barcode rotated 90 degrees, with a
            ' taller bar height for "B" (48 against 32).
            Case "B"
                If barPrint Then
                    Print1DBarcode(120, (47 + nLeft) * 8, CODE128, 4, 8, 48, ROTATE_90, True, Chart)            '등록번호
                Else
                    PrintTrueFont(120, (47 + nLeft) * 8, "견고딕", 12, 1, False, True, False, "등록번호: ", False)
                    ' Val removes leading zeros, so chart "00012345" prints as 12345.
                    PrintTrueFont(128, (67 + nLeft) * 8, "견고딕", 15, 1, False, True, False, Val(Chart), False)
                End If

                PrintTrueFont(120, (87 + nLeft) * 8, "견고딕", 12, 1, False, True, False, "이   름: ", False)
            Case Else
                If barPrint Then
                    Print1DBarcode(120, (42 + nLeft) * 8, CODE128, 4, 4, 32, ROTATE_90, True, Chart)            '등록번호
                Else
                    PrintTrueFont(120, (45 + nLeft) * 8, "견고딕", 12, 1, False, True, False, "등록번호: ", False)
                    PrintTrueFont(128, (65 + nLeft) * 8, "견고딕", 15, 1, False, True, False, Val(Chart), False)
                End If

                PrintTrueFont(120, (85 + nLeft) * 8, "견고딕", 12, 1, False, True, False, "이   름: ", False)
        End Select

Selcase_L2:
        ' Methods "7" and "B" append the sex in parentheses to the name. "B" uses a smaller font
        ' and starts two rows later.
        Select Case Trim(pMethod)
            Case "7"
                '보훈낙상환자
                PrintTrueFont(128, (101 + nLeft) * 8, "견고딕", 18, 1, False, True, False, Trim(Suname) & " (" & Sex & ")", False)

            Case "B"

                PrintTrueFont(128, (103 + nLeft) * 8, "견고딕", 16, 1, False, True, False, Trim(Suname) & " (" & Sex & ")", False)
            Case Else
                '이름
                PrintTrueFont(128, (101 + nLeft) * 8, "견고딕", 18, 1, False, True, False, Trim(Suname), False)
        End Select

Selcase_L3:
        ' This chooses the second line at x 72: "B" shows digits 3 to 8 of birthDay, "C" shows sex
        ' and age, and every other method shows the room only when its number is above zero.
        Select Case Trim(pMethod)
            Case "B"
                '앞주민번호
                PrintTrueFont(72, (43 + nLeft) * 8, "견고딕", 12, 1, False, True, False, "앞주민번호: ", False)
                PrintTrueFont(72, (67 + nLeft) * 8, "견고딕", 12, 1, False, True, False, Mid(birthDay, 3, 6), False)

            Case "C"
                PrintTrueFont(72, (45 + nLeft) * 8, "견고딕", 12, 1, False, True, False, "성 / 나이: ", False)
                PrintTrueFont(72, (65 + nLeft) * 8, "견고딕", 12, 1, False, True, False, Sex & "/" & Age, False)

            Case Else
                PrintTrueFont(72, (45 + nLeft) * 8, "견고딕", 12, 1, False, True, False, "병      실: ", False)
                If Val(Mid(bsCode, 4, 4)) > 0 Then PrintTrueFont(72, (65 + nLeft) * 8, "견고딕", 12, 1, False, True, False, Val(Mid(bsCode, 4, 4)) & "호", False)
        End Select

Selcase_L5:

        ' Only this Select applies UCase, so a lowercase "b" or "c" matches its case here but
        ' falls to Case Else in the earlier Selects.
        Select Case UCase(Trim(pMethod))
            Case "3"
                PrintTrueFont(72, (83 + nLeft) * 8, "견고딕", 12, 1, False, True, False, "성/년생: ", False)
                PrintTrueFont(72, (101 + nLeft) * 8, "견고딕", 12, 1, False, True, False, Sex & "/" & Left(birthDay, 4) & "년생", False)

            Case "7"
                PrintTrueFont(72, (83 + nLeft) * 8, "견고딕", 12, 1, False, True, False, "생년월일: ", False)
                ' Val then the "0000-00-00" format turn "12345678" into "1234-56-78". An empty
                ' birthDay gives Val 0 and prints "0000-00-00".
                PrintTrueFont(72, (102 + nLeft) * 8, "견고딕", 12, 1, False, True, False, Format(Val(birthDay), "0000-00-00"), False)

            Case "A"
                PrintTrueFont(72, (83 + nLeft) * 8, "견고딕", 12, 1, False, True, False, "성/생일: ", False)
                PrintTrueFont(72, (102 + nLeft) * 8, "견고딕", 12, 1, False, True, False, Sex & "/" & Format(Val(birthDay), "0000-00-00"), False)

            Case "B"
                PrintTrueFont(72, (103 + nLeft) * 8, "견고딕", 15, 1, False, True, False, "낙상주의", False)

            Case "C"      '병동 2 명
                PrintTrueFont(72, (80 + nLeft) * 8, "견고딕", 12, 1, False, True, False, "병동/병실: ", False)
                ' Characters 1 to 3 give the ward and 4 to 7 give the room, so "0120305" prints
                ' "12병동 305호". A bsCode of one space still passes the Trim check as empty.
                If Trim(bsCode) <> "" Then PrintTrueFont(72, (101 + nLeft) * 8, "견고딕", 12, 1, False, True, False, Val(Left(bsCode, 3)) & "병동 " & Val(Mid(bsCode, 4, 4)) & "호", False)

            Case "D"
                PrintTrueFont(72, (80 + nLeft) * 8, "견고딕", 12, 1, False, True, False, "성/나이/생일: ", False)
                PrintTrueFont(72, (101 + nLeft) * 8, "견고딕", 12, 1, False, True, False, Sex & "/" & Age & "/" & birthDay, False)

            Case Else
                PrintTrueFont(72, (83 + nLeft) * 8, "견고딕", 12, 1, False, True, False, "성/나이: ", False)
                PrintTrueFont(72, (101 + nLeft) * 8, "견고딕", 12, 1, False, True, False, Sex & "/" & Age, False)

        End Select

        ' One copy of the band is printed.
        Prints(1, 1)
        EndLabel()
        DisconnectPrinter()

        On Error GoTo 0
        Return True

ERR_PRT:
        On Error GoTo 0
        Return False
    End Function

    '''<summary> 이름표 출력( D Type - 입원일자 추가 )
    '''</summary>
    ''' <param name="pMethod">타입</param>
    Public Function NameBandPrintType4(pPrinter As String, Chart As String, Yuhyung As String, Suname As String, bsCode As String, _
                                       Sex As String, Age As String, tAPPPATH As String, pMethod As String, _
                                       Optional nLeft As Integer = 0, Optional birthDay As String = "", Optional Ibymd As String = "") As Boolean

        On Error GoTo ERR_PRT

        If Trim(bsCode) = "" Then bsCode = " "

        ChDir(tAPPPATH)

        Dim nWidth As Long
        Dim nHeight As Long

        nWidth = 160
        nHeight = 2160

        If Not ConnectPrinter(pPrinter) Then
            Return False
        End If

        StartLabel()
        ClearBuffer()
        SetConfigOfPrinter(SPEED_50, 20, 0, AutoCut, 0, False)
        SetPaper(0, 0, nWidth, nHeight, BLACKMARK, 0, 24)

        ' The layout is fixed and does not branch on pMethod. Name and sex/birth are at x 120/128,
        ' and chart and admission date are at x 72/80.
        PrintTrueFont(120, (47 + nLeft) * 8, "견고딕", 11, 1, False, True, False, "이   름: ", False)
        PrintTrueFont(128, (61 + nLeft) * 8, "견고딕", 13, 1, False, True, False, Trim(Suname), False)

        PrintTrueFont(120, (81 + nLeft) * 8, "견고딕", 11, 1, False, True, False, "성별/생년: ", False)
        ' An empty birthDay becomes Val 0 and prints as "0000-00-00".
        PrintTrueFont(120, (101 + nLeft) * 8, "견고딕", 11, 1, False, True, False, Sex & "/" & Format(Val(birthDay), "0000-00-00"), False)

        PrintTrueFont(72, (42 + nLeft) * 8, "견고딕", 11, 1, False, True, False, "등록번호: ", False)
        PrintTrueFont(80, (61 + nLeft) * 8, "견고딕", 12, 1, False, True, False, Val(Chart), False)

        PrintTrueFont(72, (83 + nLeft) * 8, "견고딕", 11, 1, False, True, False, "입원일자: ", False)
        ' Ibymd is split 4-2-2 with dots, so "12345678" prints "1234.56.78". A blank value leaves
        ' the caption with no date after it.
        If Trim(Ibymd) <> "" Then PrintTrueFont(72, (101 + nLeft) * 8, "견고딕", 11, 1, False, True, False, Left(Ibymd, 4) & "." & Mid(Ibymd, 5, 2) & "." & Mid(Ibymd, 7, 2), False)

        Prints(1, 1)
        EndLabel()
        DisconnectPrinter()

        On Error GoTo 0
        Return True

ERR_PRT:
        On Error GoTo 0
        Return False
    End Function
End Class
