' Two PrintPage handlers each draw one fixed chart-record form with the drawing helper from
' pelnodexDrawPrint, filled from the shared _patient and _chartRecord fields. Each handler creates
' its own helper and calls Set_Position with the page event before drawing anything, then sets a
' font before each group of text. The helper takes layout values on a grid rather than in pixels:
' 53 by 74 in CPrint55 and 53 by 80 in CPrint56. Optional bitmaps under chartdata beside the
' executable are drawn only when present. Neither handler sets HasMorePages, so each print job
' ends after this single page.
Imports System.Drawing.Printing
Imports pelnodexDrawPrint.clsDrawPrint
Imports pelnodexModCommon
Partial Public Class clsChartPrint



    ''' <summary>
    ''' Draws the record layout with its header block, diagnosis and vitals rows, and the
    ''' treatment-entry column. In the calls below, a myDrawBox with equal first and third arguments
    ''' draws a vertical rule, and one with equal second and fourth arguments draws a horizontal
    ''' rule; myCelText_ForVB takes top, bottom, left, right after the text.
    ''' </summary>
    Public Sub CPrint55(ByVal Sender As Object, ByVal e As PrintPageEventArgs)
        Dim f As New pelnodexDrawPrint.clsDrawPrint
        Dim xTime As String

        xTime = Format(Date.Now, "HH:mm")
        ' Set_Position must come first: every later coordinate is read against this 53 by 74 grid,
        ' so changing these numbers rescales the whole page.
        f.Set_Position(e, 53, 74)

        ' Outer frame of the form; the rules below stay inside x 2 to 52 so they meet its sides.
        f.myDrawBox(2, 5, 52, 67.5)

        'Title
        f.Font("바탕", 22, FontStyle.Bold Or FontStyle.Underline)
        f.myCelText_ForVB("진   료   기   록   부", 5.7, 7.7, 2, 52, "C", , , , -1, , 0.45)

        f.Font("바탕", 11, FontStyle.Bold)
        f.myCelText_ForVB("출력일자 : ", 8, 10, 32, 39, "L", , , , -1, , 0.45)
        f.myCelText_ForVB(Format(Date.Now, "yyyy년 MM월 dd일"), 8, 10, 37, 52, "L", , , , -1, , 0.45)

        f.myDrawBox(2, 10, 52, 10)
        f.myDrawBox(2, 12, 52, 12)

        f.myCelText_ForVB("등록번호", 10, 12, 2, 8, "L", , , , -1, , 0.45)
        f.Font("바탕", 13, FontStyle.Bold)

        ' Only the type name is trimmed, so padding in Chart or Yuhyung prints as is; the 13pt
        ' font set just before is reset to 11pt right after, and that switch repeats around each
        ' emphasised value.
        f.myCelText_ForVB(_chartRecord.Chart & " - " & _chartRecord.Yuhyung & "  (" & Trim(_patient.vYuhyungMyung) & ")", 10, 12, 7, 32, "L", , , , -1, , 0.45)
        f.Font("바탕", 11, FontStyle.Bold)
        f.myCelText_ForVB("진료과목", 10, 12, 32, 37, "L", , , , -1, , 0.45)
        f.myCelText_ForVB(_patient.vKwamyung, 10, 12, 37, 52, "L", , , , -1, , 0.45)

        ' Column separators differ in length because the right-hand fields stop at different rows,
        ' for example x 22 runs from 18 down to 32 to split the vitals area.
        f.myDrawBox(7, 10, 7, 22)
        f.myDrawBox(18, 12, 18, 16)
        f.myDrawBox(22, 12, 22, 16)

        f.myDrawBox(18, 18, 18, 22)
        f.myDrawBox(22, 18, 22, 32)

        f.myCelText_ForVB("수진자명", 12, 14, 2, 8, "L", , , , -1, , 0.45)
        f.Font("바탕", 13, FontStyle.Bold)
        f.myCelText_ForVB(_chartRecord.Suname, 12, 14, 7, 20, "L", , , , -1, , 0.45)
        f.Font("바탕", 11, FontStyle.Bold)

        f.myCelText_ForVB("주민번호", 14, 16, 2, 8, "L", , , , -1, , 0.45)
        f.myCelText_ForVB(_patient.vJumin, 14, 16, 7, 18, "L", , , , -1, , 0.45)

        f.myCelText_ForVB("주      소", 16, 18, 2, 8, "L", , , , -1, , 0.45)
        f.myCelText_ForVB(_patient.vJuso, 16, 18, 7, 35, "L", , , , -1, , 0.45)

        f.myCelText_ForVB("Xray번호", 18, 20, 2, 9, "L", , , , -1, , 0.45)
        f.myCelText_ForVB(_patient.vXrayno, 18, 20, 7, 18, "L", , , , -1, , 0.45)

        f.myCelText_ForVB("종      별", 20, 22, 2, 9, "L", , , , -1, , 0.45)
        f.myCelText_ForVB(_patient.vBoho, 20, 22, 7, 35, "L", , , , -1, , 0.45)

        f.myCelText_ForVB("성   별", 12, 14, 18, 22, "L", , , , -1, , 0.45)
        f.myCelText_ForVB(_patient.vSex, 12, 14, 22, 27, "L", , , , -1, , 0.45)

        f.myCelText_ForVB("연   령", 14, 16, 18, 22, "L", , , , -1, , 0.45)
        f.myCelText_ForVB(_patient.vNai, 14, 16, 22, 36, "L", , , , -1, , 0.45)


        f.myCelText_ForVB("전   화", 18, 20, 18, 22, "L", , , , -1, , 0.45)
        ' The 2-unit phone row is split into two 1-unit half-rows so the mobile number (18 to 19)
        ' and the landline (19 to 20) both fit in one cell.
        f.myCelText_ForVB(_patient.vHptel, 18, 19, 22, 35, "L", , , , -1, , 0.45)
        f.myCelText_ForVB(_patient.vTel, 19, 20, 22, 35, "L", , , , -1, , 0.45)


        f.myCelText_ForVB("초진일", 20, 22, 18, 22, "L", , , , -1, , 0.45)
        f.myCelText_ForVB(_patient.vFirstYmd, 20, 22, 22, 35, "L", , , , -1, , 0.45)

        f.myDrawBox(32, 12, 32, 14)
        f.myDrawBox(32, 10, 32, 22)
        f.myDrawBox(37, 10, 37, 32)

        f.myCelText_ForVB("사업기호", 12, 14, 32, 37, "L", , , , -1, , 0.45)
        f.myCelText_ForVB(_patient.vSaupkiho, 12, 14, 37, 52, "L", , , , -1, , 0.45)

        f.myCelText_ForVB("증  번  호", 14, 16, 32, 37, "L", , , , -1, , 0.45)
        f.myCelText_ForVB(_patient.vJungNo, 14, 16, 37, 52, "L", , , , -1, , 0.45)

        f.myCelText_ForVB("명      칭", 16, 18, 32, 37, "L", , , , -1, , 0.45)
        f.myCelText_ForVB(_patient.vSaupkihoMyung, 16, 18, 37, 52, "L", , , , -1, , 0.45)

        f.myCelText_ForVB("피보험자", 18, 20, 32, 37, "L", , , , -1, , 0.45)
        f.myCelText_ForVB(_patient.vPiboName, 18, 20, 37, 52, "L", , , , -1, , 0.45)

        f.myCelText_ForVB("관      계", 20, 22, 32, 37, "L", , , , -1, , 0.45)
        f.myCelText_ForVB(_patient.vGwangae, 20, 22, 37, 52, "L", , , , -1, , 0.45)

        ' Horizontal rules every 2 units from 14 to 34 give the fixed row height that all label
        ' cells above and below assume.
        f.myDrawBox(2, 14, 52, 14)
        f.myDrawBox(2, 16, 52, 16)
        f.myDrawBox(2, 18, 52, 18)
        f.myDrawBox(2, 20, 52, 20)
        f.myDrawBox(2, 22, 52, 22)
        f.myDrawBox(2, 24, 52, 24)
        f.myDrawBox(2, 26, 52, 26)
        f.myDrawBox(2, 28, 52, 28)
        f.myDrawBox(2, 30, 52, 30)
        f.myDrawBox(2, 32, 52, 32)
        f.myDrawBox(2, 34, 52, 34)


        f.myCelText_ForVB("상    병    명", 22, 24, 2, 22, "C", , , , -1, , 0.45)
        f.myCelText_ForVB("상 병 분 류 기 호", 22, 24, 22, 37, "C", , , , -1, , 0.45)
        ' Each vital sign is a label at the left of cell 37 to 52 with its unit pinned at 48 to
        ' 52, leaving space between for a handwritten value.
        f.myCelText_ForVB("BT:", 22, 24, 37, 52, "L", , , , -1, , 0.45)
        f.myCelText_ForVB("℃", 22, 24, 48, 52, "L", , , , -1, , 0.45)

        f.myCelText_ForVB("BP:", 24, 26, 37, 52, "L", , , , -1, , 0.45)
        f.myCelText_ForVB("/mmHg", 24, 26, 48, 52, "L", , , , -1, , 0.45)

        f.myCelText_ForVB("Pulse:", 26, 28, 37, 52, "L", , , , -1, , 0.45)
        f.myCelText_ForVB("/min", 26, 28, 48, 52, "L", , , , -1, , 0.45)

        f.myCelText_ForVB("BW:", 28, 30, 37, 52, "L", , , , -1, , 0.45)
        f.myCelText_ForVB("Kg", 28, 30, 48, 52, "L", , , , -1, , 0.45)

        f.myCelText_ForVB("1.", 24, 26, 2, 4, "L", , , , -1, , 0.45)
        f.myCelText_ForVB("2.", 26, 28, 2, 4, "L", , , , -1, , 0.45)
        f.myCelText_ForVB("3.", 28, 30, 2, 4, "L", , , , -1, , 0.45)
        f.myCelText_ForVB("4.", 30, 32, 2, 4, "L", , , , -1, , 0.45)

        f.myCelText_ForVB("진료일자", 32, 34, 2, 8, "C", , , , -1, , 0.45)
        f.myCelText_ForVB("진      료      내      역", 32, 34, 8, 50, "C", , , , -1, , 0.45)

        ' Separates the date column (2 to 8) from the entry area all the way to the footer at 68.
        f.myDrawBox(8, 32, 8, 68)

        f.Font("바탕", 11, FontStyle.Bold)
        f.myCelText_ForVB("정노원무 2-1", 68, 70, 2, 15, "L", , , , -1, , 0.45)


        Dim strPath As String
        strPath = Application.StartupPath + "\chartdata\기본차트.bmp"
        ' A missing image file is silently skipped, and the page still prints without it.
        If System.IO.File.Exists(strPath) = True Then '파일 존재 유무 확인
            ' Using disposes the bitmap right after drawing, so the file is not held open between
            ' print jobs.
            Using Images As Image = New Bitmap(strPath)
                f.myDrawPic(Images, 37, 34, 52, 52)
            End Using
        End If

        strPath = Application.StartupPath + "\chartdata\병원로고.jpg"
        If System.IO.File.Exists(strPath) = True Then '파일 존재 유무 확인
            Using Images As Image = New Bitmap(strPath)
                f.myDrawPic(Images, 17, 70, 37, 73)
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Draws the second layout on a taller 53 by 80 grid so the footer line at 73 to 78 fits below
    ''' the frame, which ends at 74.
    ''' </summary>
    Public Sub CPrint56(ByVal Sender As Object, ByVal e As PrintPageEventArgs)
        Dim f As New pelnodexDrawPrint.clsDrawPrint

        f.Set_Position(e, 53, 80)
        Dim strPath As String

        ' The background picture is drawn before the frame and text, so anything drawn later is
        ' painted over it where they overlap.
        strPath = Application.StartupPath + "\chartdata\기본56.bmp"
        If System.IO.File.Exists(strPath) = True Then '파일 존재 유무 확인
            Using Images As Image = New Bitmap(strPath)
                f.myDrawPic(Images, 35, 24, 50, 43)
            End Using
        End If

        f.Font("바탕", 24, FontStyle.Bold Or FontStyle.Underline)
        f.myCelText_ForVB("진 료 기 록 부", 3, 7, 2, 51, "C", , , , -1, , 0.45)

        f.Font("바탕", 17, FontStyle.Bold)
        f.myCelText_ForVB("NO.  " & _patient.vChart & " - " & _patient.vYuhyung, 6, 8, 2, 25, "L", , , , -1, , 0.45)
        f.myDrawBox(2, 8, 18, 8)

        f.Font("바탕", 17, FontStyle.Bold)
        ' A Chk of "1" or "2" picks the suffix; idx 0 prints the suffix alone, any other idx
        ' prefixes vKwamyung. Any other Chk value leaves this header cell empty.
        If _patient.Chk = "1" Then
            If _patient.idx = 0 Then
                f.myCelText_ForVB("한 방", 6, 9, 30, 51, "R", , , , -1, , 0.45)
            Else
                f.myCelText_ForVB(_patient.vKwamyung & " - 한 방", 6, 9, 30, 51, "R", , , , -1, , 0.45)
            End If
        ElseIf _patient.Chk = "2" Then
            If _patient.idx = 0 Then
                f.myCelText_ForVB("양 방", 6, 9, 30, 51, "R", , , , -1, , 0.45)
            Else
                f.myCelText_ForVB(_patient.vKwamyung & " - 양 방", 6, 9, 30, 51, "R", , , , -1, , 0.45)
            End If
        End If

        ' Outer frame, drawn after the title so the number line sits above it at rows 6 to 8.
        f.myDrawBox(2, 9, 51, 74)

        f.myDrawBox(2, 11, 51, 11)
        f.myDrawBox(2, 13, 51, 13)
        f.myDrawBox(2, 15, 51, 15)
        f.myDrawBox(2, 17, 51, 17)

        ' Rule 23 closes the header block, and 44 and 47 frame the column-title row of the
        ' treatment table.
        f.myDrawBox(2, 23, 51, 23)
        f.myDrawBox(2, 44, 51, 44)
        f.myDrawBox(2, 47, 51, 47)
        ' These short rules only span x 36 to 51 to give B.P., P.R. and B.T. separate cells beside
        ' the single tall Diagnosis area.
        f.myDrawBox(36, 19, 51, 19)
        f.myDrawBox(36, 21, 51, 21)

        f.myDrawBox(2, 50, 51, 50)
        f.myDrawBox(2, 53, 51, 53)
        f.myDrawBox(2, 56, 51, 56)
        f.myDrawBox(2, 59, 51, 59)
        f.myDrawBox(2, 62, 51, 62)
        f.myDrawBox(2, 65, 51, 65)
        f.myDrawBox(2, 68, 51, 68)
        f.myDrawBox(2, 71, 51, 71)

        f.myDrawBox(7, 9, 7, 17)
        ' Split verticals skip row 13 to 15 so the address cell can run unbroken from 7 to 36.
        f.myDrawBox(15, 9, 15, 13)
        f.myDrawBox(15, 15, 15, 17)
        f.myDrawBox(20, 9, 20, 13)
        f.myDrawBox(20, 15, 20, 17)

        f.myDrawBox(26, 11, 26, 13)
        f.myDrawBox(31, 11, 31, 13)

        f.myDrawBox(36, 9, 36, 23)
        f.myDrawBox(41, 9, 41, 23)

        f.myDrawBox(7, 44, 7, 74)

        f.Font("바탕", 10, FontStyle.Regular)
        f.myCelText_ForVB("수진자명", 9, 11, 2, 7, "C", , , , -1, , 0.45)
        f.Font("바탕", 11, FontStyle.Bold)
        f.myCelText_ForVB(_patient.vSuname, 9, 11, 7, 15, "L", , , , -1, , 0.45)
        f.Font("바탕", 10, FontStyle.Regular)
        f.myCelText_ForVB("주민번호", 9, 11, 15, 20, "C", , , , -1, , 0.45)
        f.Font("바탕", 11, FontStyle.Bold)
        f.myCelText_ForVB(_patient.vJumin, 9, 11, 20, 36, "L", , , , -1, , 0.45)
        f.Font("바탕", 10, FontStyle.Regular)
        f.myCelText_ForVB("소     속", 9, 11, 36, 41, "C", , , , -1, , 0.45)
        f.myCelText_ForVB(_patient.vSaupkihoMyung, 9, 11, 41, 51, "L", , , , -1, , 0.45)

        f.myCelText_ForVB("피보험자", 11, 13, 2, 7, "C", , , , -1, , 0.45)
        f.myCelText_ForVB(_patient.vPiboName, 11, 13, 7, 15, "L", , , , -1, , 0.45)
        f.myCelText_ForVB("관     계", 11, 13, 15, 20, "C", , , , -1, , 0.45)
        f.myCelText_ForVB(_patient.vGwangae, 11, 13, 20, 26, "L", , , , -1, , 0.45)
        f.myCelText_ForVB("성     별", 11, 13, 26, 31, "C", , , , -1, , 0.45)
        f.myCelText_ForVB(_patient.vSex & "/ " & _patient.vNai, 11, 13, 31, 36, "L", , , , -1, , 0.45)
        f.myCelText_ForVB("기     호", 11, 13, 36, 41, "C", , , , -1, , 0.45)
        f.myCelText_ForVB(_patient.vSaupkiho, 11, 13, 41, 51, "L", , , , -1, , 0.45)

        f.myCelText_ForVB("주     소", 13, 15, 2, 7, "C", , , , -1, , 0.45)
        f.myCelText_ForVB(_patient.vJuso, 13, 15, 7, 36, "L", , , , -1, , 0.45)
        f.myCelText_ForVB("증 번 호", 13, 15, 36, 41, "C", , , , -1, , 0.45)
        f.myCelText_ForVB(_patient.vJungNo, 13, 15, 41, 51, "L", , , , -1, , 0.45)

        f.myCelText_ForVB("초진일시", 15, 17, 2, 7, "C", , , , -1, , 0.45)
        Dim xFirst As String

        f.Font("바탕", 11, FontStyle.Bold)
        ' Turns the Korean year/month/day form into slashes and drops spaces, e.g. "YYYY년 MM월 DD일"
        ' becomes "YYYY/MM/DD"; a value in another form passes through with only those characters
        ' removed.
        xFirst = Replace(_patient.vFirstYmd, "년", "/")
        xFirst = Replace(xFirst, "월", "/")
        xFirst = Replace(xFirst, "일", "")
        xFirst = Replace(xFirst, " ", "")

        f.myCelText_ForVB(xFirst, 15, 17, 7, 15, "L", , , , -1, , 0.45)
        f.Font("바탕", 10, FontStyle.Regular)
        f.myCelText_ForVB("전 화(H.P)", 15, 17, 15, 20, "C", , , , -1, , 0.45)
        ' Writes back into the shared _patient field, so the placeholder character stays in vTel
        ' for any later code that reads it.
        If Trim(_patient.vTel) = "" Then _patient.vTel = ChrW(&HAD)
        ' vHptel is not trimmed, so a value of only spaces still gets the parenthesised form.
        If _patient.vHptel <> "" Then
            f.myCelText_ForVB(_patient.vTel & " (" & _patient.vHptel & ")", 15, 17, 20, 36, "L", , , , -1, , 0.45)
        Else
            f.myCelText_ForVB(_patient.vTel, 15, 17, 20, 36, "L", , , , -1, , 0.45)

        End If
        f.myCelText_ForVB("구     분", 15, 17, 36, 41, "C", , , , -1, , 0.45)
        ' Only Yuhyung "05" appends vBoho. The test reads _chartRecord while the printed name
        ' comes from _patient, so the two records must describe the same visit.
        If _chartRecord.Yuhyung <> "05" Then
            f.myCelText_ForVB(_patient.vYuhyungMyung, 15, 17, 41, 51, "L", , , , -1, , 0.45)
        Else
            f.myCelText_ForVB(_patient.vYuhyungMyung & " " & _patient.vBoho, 15, 17, 41, 51, "L", , , , -1, , 0.45)
        End If

        f.myCelText_ForVB("Diagnosis", 17, 19, 2, 8, "L", , , , -1, , 0.45)

        f.myCelText_ForVB("B.P.", 17, 19, 36, 41, "C", , , , -1, , 0.45)
        f.myCelText_ForVB("P.R.", 19, 21, 36, 41, "C", , , , -1, , 0.45)
        f.myCelText_ForVB("B.T.", 21, 23, 36, 41, "C", , , , -1, , 0.45)

        ' C.C., P.I. and P.Hx labels get no rules under them, leaving free space in the block from
        ' 23 to 44 for each section.
        f.myCelText_ForVB("C.C.", 23, 25, 2, 8, "L", , , , -1, , 0.45)
        f.myCelText_ForVB("P.I.", 30, 32, 2, 8, "L", , , , -1, , 0.45)
        f.myCelText_ForVB("P.Hx", 37, 39, 2, 8, "L", , , , -1, , 0.45)

        f.myCelText_ForVB("날    짜", 44, 47, 2, 7, "C", , , , -1, , 0.45)
        f.myCelText_ForVB("치 료 내 용  및  소 견", 44, 47, 7, 51, "C", , , , -1, , 0.45)

        ' Nine date cells, each 3 units tall from 47 to 74, line up with the rules drawn every 3
        ' units from 50 to 71.
        f.myCelText_ForVB("/", 47, 50, 2, 7, "C", , , , -1, , 0.45)
        f.myCelText_ForVB("/", 50, 53, 2, 7, "C", , , , -1, , 0.45)
        f.myCelText_ForVB("/", 53, 56, 2, 7, "C", , , , -1, , 0.45)
        f.myCelText_ForVB("/", 56, 59, 2, 7, "C", , , , -1, , 0.45)
        f.myCelText_ForVB("/", 59, 62, 2, 7, "C", , , , -1, , 0.45)
        f.myCelText_ForVB("/", 62, 65, 2, 7, "C", , , , -1, , 0.45)
        f.myCelText_ForVB("/", 65, 68, 2, 7, "C", , , , -1, , 0.45)
        f.myCelText_ForVB("/", 68, 71, 2, 7, "C", , , , -1, , 0.45)
        f.myCelText_ForVB("/", 71, 74, 2, 7, "C", , , , -1, , 0.45)

        f.Font("바탕", 14, FontStyle.Bold)
        If _patient.Chk = "1" Then
            ' Val gives 0 for an empty or non-numeric vSaup, so such a value reads WKSREC at index
            ' 0. A Chk of "1" or "2" adds the suffix; any other value prints SangHo alone.
            f.myCelText_ForVB(WKSREC(Val(_patient.vSaup)).SangHo & " - 한방", 73, 78, 2, 51, "R", , , , -1, , 0.45)
        ElseIf _patient.Chk = "2" Then
            f.myCelText_ForVB(WKSREC(Val(_patient.vSaup)).SangHo & " - 양방", 73, 78, 2, 51, "R", , , , -1, , 0.45)
        Else
            f.myCelText_ForVB(WKSREC(Val(_patient.vSaup)).SangHo, 73, 78, 2, 51, "R", , , , -1, , 0.45)
        End If

    End Sub


End Class
