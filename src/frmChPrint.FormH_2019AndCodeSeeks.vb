' Prints one page of a prescription-style sheet from the shared CurrentRecord, and provides
' database lookups that fill fields of that same record. The print handler is called once per
' page; it draws header text, drug rows and injection rows on a fixed cell grid. It pages through
' the item arrays by LinePerPage03 and LinePerPage04, and repeats the whole page set once per
' boMessage entry through the nPages and BoCnt counters. The seek functions build MySQL queries
' from the record's key fields, pass each value through SqlText, and return results through ByRef
' arguments or write them into CurrentRecord. They depend on those key fields being set before
' they run.
Imports pelnodexModCommon

Partial Public Class frmChPrint
    Inherits DevComponents.DotNetBar.OfficeForm

    ''' <summary>
    ''' PrintPage handler that draws the page numbered by CurrentRecord.nPages and sets
    ''' e.HasMorePages, so the counters on CurrentRecord carry state from one call to the next.
    ''' </summary>
    Private Sub CherbangPrint_FormH_2019(ByVal Sender As Object, _
        ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Const sheet_Column = 53 '컬럼수
        Const sheet_Row = 74 '줄수

        Dim firstRow As Integer
        Dim i As Integer = 0
        Dim lastRow As Integer
        Dim j As Integer
        Dim n As Long
        Dim signLeft As Integer
        Dim signTop As Integer
        Dim barLeft As Single, barTop As Single, barWidth As Single, barHeight As Single
        Dim yoPrint As String

        With CurrentRecord

            ' Set_Position is given the grid size and the record's dX/dY offsets before any
            ' drawing, so the cell positions passed to the later text calls refer to this
            ' 53-column, 74-row layout.
            _drawPrinter.Set_Position(e, sheet_Column, sheet_Row, .dX, .dY)

            ' nPages counts pages within the current copy, and BoCnt advances only on its first
            ' page, so every page of one copy shows the same boMessage entry.
            .nPages += 1
            If .nPages = 1 Then
                .BoCnt += 1
            End If

            '-----------------------------------------------------------------------------------------------------
            '공통행
            '-----------------------------------------------------------------------------------------------------
            '보험구분 메세지 / 재출력 문구 - 박스 폰트 변경 - 2021.07.05 - 통원치료비 가정지원/방문요양 추가
            _drawPrinter.Font("돋움", 11, FontStyle.Bold, GraphicsUnit.Point, 1)  '보험구분 메세지

            ' BoCnt was already advanced above, so the first copy reads boMessage(1) and element 0
            ' is never printed here.
            _drawPrinter.myText_ForVB(CurrentRecord.boMessage(CurrentRecord.BoCnt), 0, 1, 25, 35, "L") 'boMessage로 새로 배열 선언후 사용

            _drawPrinter.myText_ForVB(CurrentRecord.rePrintMessage, 0, 1, 2, 20, "L") '2021.07.05 - (재출력) 추가

            '기타사항
            If CurrentRecord.etcMessage <> "" Then
                ' The extra message is drawn only when it is non-empty, centred across the top
                ' row.
                _drawPrinter.myCelText(CurrentRecord.etcMessage, 40, 0, 52, 1, "C") '가운데 정렬로 변경 2020.12.22
            End If

            '산재요양 표기
            _drawPrinter.Font("돋움", 10, FontStyle.Bold, GraphicsUnit.Point, 1)
            ' The extra identification line (care code, management number, formatted accident
            ' date, company name) prints only when the trimmed Yuhyung is "08".
            If Trim(CurrentRecord.Yuhyung) = "08" Then
                _drawPrinter.myText_ForVB("산재요양기호:", 1, 3, 2, 9, "R")
                _drawPrinter.myText_ForVB(CurrentRecord.sYoyangKiho, 1, 3, 9, 15, "L") '산재요양 기호 입력 -> 환자등록에서 - 2021.01.19  
                _drawPrinter.myText_ForVB("관리번호:" & CurrentRecord.Sungkiho, 1, 3, 16, 27, "L")
                _drawPrinter.myText_ForVB("사고일자:" & sFormat(CurrentRecord.Sagoymd, "0000-00-00"), 1, 3, 28, 39, "L")
                _drawPrinter.myText_ForVB("업체명:" & Trim(CurrentRecord.Upchemyung), 1, 3, 39, 52, "L")
            End If
            '-----------------------------------------------------------------------------------------------------

            '-----------------------------------------------------------------------------------------------------
            '전화번호,차트번호 표시행
            '-----------------------------------------------------------------------------------------------------
            _drawPrinter.myText_ForVB("차트번호: " & CurrentRecord.Chart, 2, 4, 2, 15, "L")
            If CurrentRecord.telephonePrint Then
                _drawPrinter.myCelText_ForVB("연락처 : ", 2, 4, 12, 16, "R", , , , -1)
                ' Picks the phone text: with Tel empty it prints hpTel, with hpTel empty it prints
                ' Tel, and with both set it prints Tel followed by hpTel in parentheses, e.g.
                ' "0212345678(01012345678)".
                _drawPrinter.myCelText_ForVB(IIf(Trim(CurrentRecord.Tel) = "", CurrentRecord.hpTel, IIf(Trim(CurrentRecord.hpTel) = "", CurrentRecord.Tel, CurrentRecord.Tel & "(" & CurrentRecord.hpTel & ")")), 2, 4, 16, 29, "L", , , , 0)
            End If
            '-----------------------------------------------------------------------------------------------------

            '-----------------------------------------------------------------------------------------------------
            '보건소행
            '-----------------------------------------------------------------------------------------------------
            _drawPrinter.Font("돋움", 10, FontStyle.Regular, GraphicsUnit.Point, 1)
            ' The clinic address prints when drugs exist or prAddressPrint is "Y", in any letter
            ' case.
            If .DrugExist = True Or UCase(.prAddressPrint) = "Y" Then
                _drawPrinter.myText_ForVB("병원소재지:" & Trim(.hosJuso), 2, 4, 29, 52, "L")
            End If

            '-----------------------------------------------------------------------------------------------------

            '-----------------------------------------------------------------------------------------------------
            '유형분류행
            '-----------------------------------------------------------------------------------------------------

            _drawPrinter.Font("돋움", 15, FontStyle.Bold, GraphicsUnit.Point, 1)

            ' Yu(1) to Yu(5) are drawn at five fixed column positions on the same grid row.
            _drawPrinter.myText_ForVB(.Yu(1), 8, 9, 3, 5, "L")
            _drawPrinter.myText_ForVB(.Yu(2), 8, 9, 8, 10, "L")
            _drawPrinter.myText_ForVB(.Yu(3), 8, 9, 12.5, 14, "L")
            _drawPrinter.myText_ForVB(.Yu(4), 8, 9, 17, 19, "L")
            _drawPrinter.myText_ForVB(.Yu(5), 8, 9, 22, 24, "L")

            _drawPrinter.Font("돋움", 10, FontStyle.Regular, GraphicsUnit.Point, 1)
            _drawPrinter.myText_ForVB(.yuMyung, 8, 10, 25, 40, "L") '- 인쇄 줄 위치수정 - 2021년03월18일

            '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
            'ChPrtCmnt 2012
            '지장찍을곳에 의사 도장을 찍어야함
            If Mid(wsRec.Setup29, 1, 1) = "Y" Then
                ' The doctor's stamp image is drawn only when the first character of Setup29 is
                ' "Y" and an image is loaded.
                If Not CurrentRecord.signImage Is Nothing Then
                    Call PageSetupRead("1", signLeft, signTop, 0, 0) '지장찍을곳 좌표
                    ' PageSetupRead fills the coordinates; a zero in either one falls back to the
                    ' default of 435 across or 325 down.
                    If Val(signLeft) = 0 Then signLeft = 435 '가로
                    If Val(signTop) = 0 Then signTop = 325 '세로
                    e.Graphics.DrawImage(CurrentRecord.signImage, signLeft, signTop, 75, 45)
                End If
            End If
            '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++

            yoPrint = UCase(.prYoPrint)
            ' prYoPrint, compared in upper case, chooses the clinic block: "Y" prints none of it,
            ' "M" prints only the doctor name, type and licence, and any other value also prints
            ' the care code, clinic name, telephone and fax.
            If yoPrint <> "Y" Then
                If yoPrint = "M" Then '원장님명의 예외처리
                    _drawPrinter.Font("돋움", 12, FontStyle.Regular, GraphicsUnit.Point, 1)
                    _drawPrinter.myText_ForVB(.DoctorName, 19, 21, 24, 32, "C") '-원장님명 인쇄 위치수정 - 2021.03.18
                    _drawPrinter.Font("돋움", 10, FontStyle.Regular, GraphicsUnit.Point, 1)
                    _drawPrinter.myText_ForVB(.doctorJongbl, 18, 21, 42, 52, "L") '원장님 면허번호 표기 추가 - 2021.04.19
                    _drawPrinter.myText_ForVB(.doctorLicense, 21, 23, 42, 52, "L")
                Else
                    _drawPrinter.myText_ForVB(.Yoyangkiho, 8, 10, 43, 52, "L")
                    _drawPrinter.myText_ForVB(.Sangho, 11, 13, 36, 52, "L")
                    _drawPrinter.myText_ForVB(.hosTel, 13, 16, 36, 52, "L")
                    _drawPrinter.myText_ForVB(.hosFax, 16, 18, 36, 52, "L")
                    _drawPrinter.Font("돋움", 12, FontStyle.Regular, GraphicsUnit.Point, 1)
                    _drawPrinter.myText_ForVB(.DoctorName, 19, 21, 24, 32, "C") '-원장님명 인쇄 위치수정 - 2021.03.18
                    _drawPrinter.Font("돋움", 10, FontStyle.Regular, GraphicsUnit.Point, 1)
                    _drawPrinter.myText_ForVB(.doctorJongbl, 18, 21, 42, 52, "L") '원장님 면허번호 표기 추가 - 2021.04.19
                    _drawPrinter.myText_ForVB(.doctorLicense, 21, 23, 42, 52, "L")


                End If
            End If

            _drawPrinter.Font("돋움", 10, FontStyle.Regular, GraphicsUnit.Point, 1)
            ' Ymd is sliced by position: characters 1-4 give the year, 5-6 the month and 7-8 the
            ' day, so it must hold at least eight characters.
            _drawPrinter.myText_ForVB(Strings.Left(.Ymd, 4), 10, 14, 8, 15, "C")      '년도
            _drawPrinter.myText_ForVB(Mid(.Ymd, 5, 2), 10, 14, 15, 17, "L")   '월
            _drawPrinter.myText_ForVB(Mid(.Ymd, 7, 2), 10, 14, 18, 21, "C")   '일

            _drawPrinter.myText_ForVB(.Gyobu, 10, 14, 21, 30, "C")          '교부

            _drawPrinter.Font("돋움", 13, FontStyle.Bold, GraphicsUnit.Point, 1)
            _drawPrinter.myText_ForVB(.Suname, 13, 16, 11, 25, "C")         '수진자명

            ' sDistance is passed as an extra drawing argument for the registration number; the
            ' code rows further down use it as -1 when true and 0 otherwise.
            _drawPrinter.myText_ForVB(.pJumin, 16, 18, 11, 25, "C", , , , , CurrentRecord.sDistance)         '주민등록번호

            _drawPrinter.Font("돋움", 10, FontStyle.Regular, GraphicsUnit.Point, 1)
            ' Only skR(1) and skR(2) are drawn, so a non-Nothing skR must have an upper bound of
            ' at least 2.
            If Not CurrentRecord.skR Is Nothing Then
                _drawPrinter.myText_ForVB(CurrentRecord.skR(1).skCode, 18, 21, 6, 18, "C")
                _drawPrinter.myText_ForVB(CurrentRecord.skR(2).skCode, 21, 23, 6, 18, "C")
            End If

            _drawPrinter.Font("돋움", 10, FontStyle.Regular, GraphicsUnit.Point, 1)

            n = 1
            ' Each page shows its own slice of toyakR: with LinePerPage03 = 10, page 1 covers
            ' items 1-10 and page 2 covers items 11-20.
            firstRow = (CurrentRecord.nPages - 1) * CurrentRecord.LinePerPage03 + 1
            j = firstRow
            lastRow = (firstRow + CurrentRecord.LinePerPage03) - 1
            For i = j To lastRow
                ' yCnt is the last valid item, so a short final page stops early.
                If i > .yCnt Then Exit For
                ' Items with an empty pyCode are skipped without advancing n, which leaves no
                ' blank line between printed rows.
                If .toyakR(i).pyCode <> "" Then
                    _drawPrinter.myText_ForVB(.toyakR(i).pyCode, (28 + (n - 1)), 28 + n, 2, 8, "L", IIf(CurrentRecord.sDistance = True, -1, 0))
                    _drawPrinter.myText_ForVB(Strings.Left(.toyakR(i).ysMyung, 16), (28 + (n - 1)), 28 + n, 8, 23, "L")
                    ' The format gives two to four decimals with thousands separators, e.g. 1234.5
                    ' prints "1,234.50" and 0.3333 prints "0.3333".
                    _drawPrinter.myText_ForVB(Format(.toyakR(i).hToyak, "#,##0.00##"), (28 + (n - 1)), 28 + n, 23, 27, "R")
                    _drawPrinter.myText_ForVB((.toyakR(i).Haesu), (28 + (n - 1)), 28 + n, 28, 30, "C")
                    _drawPrinter.myText_ForVB((.toyakR(i).Chongto), (28 + (n - 1)), 28 + n, 30, 32, "C")
                    _drawPrinter.myText_ForVB((.toyakR(i).BonGubun), (28 + (n - 1)), 28 + n, 32, 35, "C")
                    _drawPrinter.myText_ForVB(.toyakR(i).yongbupName, (28 + (n - 1)), 28 + n, 35, 52, "L")
                    ' CLng rounds the .4 fraction down, so n goes 1, 2, 3 and each printed item
                    ' takes the next grid row below row 28.
                    n = CLng(n + 1.4)
                End If
            Next

            _drawPrinter.Font("돋움", 15, FontStyle.Bold, GraphicsUnit.Point, 1)
            ' iIn and iOut are drawn in large bold text on the same row, in separate columns.
            _drawPrinter.myText_ForVB(.iIn, 40, 42, 21, 23, "L")
            _drawPrinter.myText_ForVB(.iOut, 40, 42, 28.5, 30, "L")

            _drawPrinter.Font("돋움", 10, FontStyle.Regular, GraphicsUnit.Point, 1)
            ' Injection rows page independently of drug rows, using LinePerPage04, jCnt and jusaR,
            ' and start at grid row 43.
            firstRow = (CurrentRecord.nPages - 1) * CurrentRecord.LinePerPage04 + 1
            n = 1
            j = firstRow
            lastRow = (firstRow + CurrentRecord.LinePerPage04) - 1
            For i = j To lastRow
                If i > .jCnt Then Exit For
                If .jusaR(i).pyCode <> "" Then
                    _drawPrinter.myText_ForVB(.jusaR(i).pyCode, (43 + (n - 1)), 43 + n, 2, 8, "L", IIf(CurrentRecord.sDistance = True, -1, 0))
                    _drawPrinter.myText_ForVB(Strings.Left(.jusaR(i).ysMyung, 16), (43 + (n - 1)), 43 + n, 8, 23, "L")
                    _drawPrinter.myText_ForVB(Format(.jusaR(i).hToyak, "#,##0.00##"), (43 + (n - 1)), 43 + n, 23, 27, "R")
                    _drawPrinter.myText_ForVB((.jusaR(i).Haesu), (43 + (n - 1)), 43 + n, 28, 30, "C")
                    _drawPrinter.myText_ForVB((.jusaR(i).Chongto), (43 + (n - 1)), 43 + n, 30, 32, "C")
                    _drawPrinter.myText_ForVB((.jusaR(i).BonGubun), (43 + (n - 1)), 43 + n, 32, 35, "C")
                    n = CLng(n + 1.4)
                End If
            Next

            _drawPrinter.Font("돋움", 8, FontStyle.Regular, GraphicsUnit.Point, 1)
            ' The jojeR and vCodeR summaries appear only on the first page of each copy, since
            ' nPages restarts at 1 for every copy.
            If CurrentRecord.nPages = 1 Then '조제료 , 본인부담 (본인부담비율)

                n = 1
                For i = 1 To UBound(.jojeR)
                    ' At most nine entries from index 1 are drawn, filling rows 43 to 51 in the
                    ' columns to the right of the injection rows.
                    If i > 9 Then Exit For
                    _drawPrinter.myText_ForVB(Trim(.jojeR(i)), (43 + (n - 1)), 43 + n, 35, 46, "L")
                    n = CLng(n + 1.4)
                Next i

                n = 1
                For i = 1 To UBound(.vCodeR)
                    If i > 9 Then Exit For
                    _drawPrinter.myText_ForVB(Trim(.vCodeR(i)), (43 + (n - 1)), 43 + n, 46, 52, "C")
                    n = CLng(n + 1.4)
                Next
            End If


            _drawPrinter.Font("돋움", 11, FontStyle.Regular, GraphicsUnit.Point, 1)
            _drawPrinter.myText_ForVB(.Gigan, 50, 53, 14, 19, "C")


            ' The barcode is drawn only on the first page of each copy and only when prBarPrint is
            ' "Y" in any letter case.
            If CurrentRecord.nPages = 1 Then
                If UCase(.prBarPrint) = "Y" Then
                    barLeft = 620
                    barTop = 900
                    barWidth = 80
                    ' Each of width, height, left and top keeps its default of 80, 80, 620 and 900
                    ' unless the record supplies a positive value.
                    If .barcodeW > 0 Then barWidth = .barcodeW

                    barHeight = 80
                    If .barcodeH > 0 Then barHeight = .barcodeH

                    If .barcodeL > 0 Then barLeft = .barcodeL
                    If .barcodeT > 0 Then barTop = .barcodeT
                    If Not CurrentRecord.barCodeImg Is Nothing Then
                        e.Graphics.DrawImage(CurrentRecord.barCodeImg, barLeft, barTop, barWidth, barHeight)
                    End If


                End If
            End If


        End With

        With CurrentRecord
            ' After the last page of a copy, nPages is reset and another copy follows while BoCnt
            ' is below UBound(boMessage); e.g. Pages = 2 and UBound = 2 give four pages in all,
            ' two per message.
            If .Pages <= .nPages Then
                .nPages = 0
                e.HasMorePages = (IIf(.BoCnt < UBound(.boMessage), True, False))
            Else
                e.HasMorePages = True
            End If
        End With

    End Sub

    Private Sub DirectoryAdd()
        ' Creates the KTbarcode folder under APPPATH when Dir finds no directory with that name.
        If Dir(APPPATH & "\KTbarcode", FileAttribute.Directory) = "" Then MkDir(APPPATH & "\KTbarcode")
    End Sub

    Private Function SqlText(ByVal value As String) As String
        ' Escapes a value for use inside a quoted MySQL literal; Nothing becomes an empty string,
        ' so callers never pass null to EscapeString.
        Return MySql.Data.MySqlClient.MySqlHelper.EscapeString(If(value, ""))
    End Function

    ''' <summary>
    ''' Looks up the first special code and its paired sanghae value for the current visit, matched
    ''' on business unit, department, type, chart, visit number and full date; both ByRef arguments
    ''' are overwritten on every call.
    ''' </summary>
    Private Function SpecialCodeSeek(ByRef sCode As String, Optional ByRef sSanghae As String = "") As Boolean
        Dim qry As String
        Dim RS As DataTable
        Dim ROWS() As DataRow

        qry = " SELECT js_specialcode, js_sanghae FROM " & CurrentRecord.jsTable & " "
        qry = qry & " WHERE js_saup = '" & SqlText(CurrentRecord.Saup) & "' "
        qry = qry & " AND js_weibgu = '" & SqlText(CurrentRecord.Weibgu) & "'  "
        qry = qry & " AND js_yuhyung = '" & SqlText(CurrentRecord.Yuhyung) & "' "
        qry = qry & " AND js_chart= '" & SqlText(CurrentRecord.Chart) & "' "
        qry = qry & " AND js_jinchal = '" & SqlText(CurrentRecord.Jinchal) & "' "
        qry = qry & " AND js_ymd = '" & SqlText(CurrentRecord.Ymd) & "' "
        qry = qry & " AND js_specialcode <> ''   "
        ' Sorting by js_dup ascending makes ROWS(0) the row with the lowest js_dup value among
        ' those with a non-empty special code.
        qry = qry & " ORDER BY js_dup ASC "

        RS = My_SELECT(myCon, qry, WSREC.DBDir)

        ' With no match, both outputs are cleared and False is returned, so stale values are never
        ' left in the caller's variables.
        If RS.Rows.Count = 0 Then
            SpecialCodeSeek = False
            sSanghae = ""
            sCode = ""
        Else
            ROWS = RS.Select()
            SpecialCodeSeek = True
            ' Appending "" turns a DBNull column into an empty string before Trim.
            sCode = Trim(ROWS(0).Item("js_specialcode") & "")
            sSanghae = Trim(ROWS(0).Item("js_sanghae") & "")
        End If
        RS = Nothing

    End Function

    ''' <summary>
    ''' Reports whether a js row exists for the current visit with the given sanghae value; the
    ''' argument is only read, never changed.
    ''' </summary>
    Private Function SanghaeSeek(ByRef Sanghae As String) As Boolean
        Dim qry As String
        Dim RS As DataTable

        qry = " SELECT js_sanghae FROM " & CurrentRecord.jsTable & " "
        qry = qry & " WHERE js_saup = '" & SqlText(CurrentRecord.Saup) & "' "
        qry = qry & " AND js_weibgu = '" & SqlText(CurrentRecord.Weibgu) & "'  "
        qry = qry & " AND js_jinchal = '" & SqlText(CurrentRecord.Jinchal) & "' "
        qry = qry & " AND js_yuhyung = '" & SqlText(CurrentRecord.Yuhyung) & "' "
        qry = qry & " AND js_chart= '" & SqlText(CurrentRecord.Chart) & "' "
        ' The date is matched by its day part only, characters 7-8 of Ymd, compared against js_dd
        ' rather than a full date column.
        qry = qry & " AND js_dd = '" & SqlText(Mid(CurrentRecord.Ymd, 7, 2)) & "' "
        qry = qry & " AND js_sanghae = '" & SqlText(Sanghae) & "' "
        qry = qry & " ORDER BY js_dup ASC "

        RS = My_SELECT(myCon, qry, WSREC.DBDir)

        If RS.Rows.Count = 0 Then
            SanghaeSeek = False
        Else
            SanghaeSeek = True
        End If
        RS = Nothing

    End Function

    ''' <summary>
    ''' Loads visit-level flags from the jr table into CurrentRecord and returns whether a matching
    ''' row exists.
    ''' </summary>
    Private Function GongsangSeek() As Boolean
        Dim qry As String
        Dim RS As DataTable
        Dim ROWS() As DataRow = Nothing

        ' These fields are cleared first, so a failed lookup leaves them empty and pregnant at "0"
        ' rather than holding values from an earlier record.
        CurrentRecord.Gongsang = ""
        CurrentRecord.Chojae = ""
        CurrentRecord.sjHuhyu = ""
        CurrentRecord.Restrict = ""
        CurrentRecord.jrConsult = ""
        CurrentRecord.pregnant = "0"
        qry = " SELECT jr_chojae, jr_gongsang, jr_sjhuhyu, jr_etc1, jr_etc2, jr_etc13, jr_gongje FROM " & CurrentRecord.jrTable & " "
        qry = qry & " WHERE jr_saup = '" & SqlText(CurrentRecord.Saup) & "' "
        qry = qry & " AND jr_weibgu = '" & SqlText(CurrentRecord.Weibgu) & "'  "
        qry = qry & " AND jr_jinchal = '" & SqlText(CurrentRecord.Jinchal) & "' "
        qry = qry & " AND jr_yuhyung = '" & SqlText(CurrentRecord.Yuhyung) & "' "
        qry = qry & " AND jr_chart= '" & SqlText(CurrentRecord.Chart) & "' "
        qry = qry & " AND jr_ymd = '" & SqlText(CurrentRecord.Ymd) & "' "
        ' Rows whose jr_dc is "1" are excluded from the match.
        qry = qry & " AND jr_dc <> '1' "

        RS = My_SELECT(myCon, qry, WSREC.DBDir)

        If RS.Rows.Count = 0 Then
            GongsangSeek = False
        Else
            ROWS = RS.Select()
            ' Only the first row returned is read.
            CurrentRecord.Chojae = Trim(ROWS(0).Item("jr_chojae") & "")
            CurrentRecord.sjHuhyu = Trim(ROWS(0).Item("jr_sjhuhyu") & "")

            ' The gongsang code is matched after upper-casing and mapped to a code-plus-label
            ' string; any code not listed leaves Gongsang empty.
            Select Case UCase(Trim$(ROWS(0).Item("jr_gongsang") & ""))
                Case "1"
                    CurrentRecord.Gongsang = ("1 (공상진료)")
                Case "4"
                    CurrentRecord.Gongsang = ("4 (보훈-수급권자)")
                Case "7"
                    CurrentRecord.Gongsang = ("7 (보훈-무자격자)")

                Case "C"
                    '차상위지원대상
                    CurrentRecord.Gongsang = ("C (차상위지원대상)")

                Case "E"
                    '차상위2종지원대상
                    CurrentRecord.Gongsang = ("E (차상위2종지원대상)")

                Case "F"
                    '차상위2종장애인지원대상
                    CurrentRecord.Gongsang = ("F (차상위2종장애인지원대상)")

                Case "H"
                    '희귀난치성질환지원대상
                    CurrentRecord.Gongsang = ("H (희귀난치성질환)")
                Case "G"
                    '긴급의료비지원 2015-12-20
                    CurrentRecord.Gongsang = ("G (긴급의료비지원)")
            End Select


            CurrentRecord.Restrict = Trim(ROWS(0).Item("jr_etc13") & "")

            ' The restriction value is kept only when the trimmed Yuhyung is "04".
            If Trim(CurrentRecord.Yuhyung) <> "04" Then CurrentRecord.Restrict = ""
            CurrentRecord.jrGubun = Trim(ROWS(0).Item("jr_etc1") & "")
            CurrentRecord.jrConsult = Trim(ROWS(0).Item("jr_etc2") & "")
            CurrentRecord.pregnant = Trim(ROWS(0).Item("jr_gongje") & "")

            ' Ymd is in YYYYMMDD form, so the string comparison orders dates correctly; on or
            ' after the threshold, a jrGubun of "D" forces jrConsult to "C", whatever jr_etc2
            ' held.
            If Trim(CurrentRecord.Ymd) >= "20220711" And Trim(CurrentRecord.jrGubun) = "D" Then CurrentRecord.jrConsult = "C"
            GongsangSeek = True
        End If
        RS = Nothing

    End Function
End Class
