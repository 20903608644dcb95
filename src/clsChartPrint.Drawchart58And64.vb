' Prints a one-page clinical record form through a clsDrawPrint object in two layouts, Drawchart58
' and Drawchart64. Both draw the same header, patient-information grid, dated treatment rows and
' footer from the shared _patient, _chartRecord and WKSREC data. Drawchart64 swaps the English
' clinical labels for Hanja ones and adds a small symptom grid and an extra column in the
' treatment rows. Each dPrt.Font call sets the font for every text call after it until the next
' Font call, so moving a text call between Font calls changes its typeface or size. The
' coordinates line up consistently: myDrawBox takes column, row, column, row, and myCelText_ForVB
' takes text, a row range, a column range and an alignment letter.
Option Strict Off
Option Explicit On

Imports pelnodexDrawPrint
Imports pelnodexModCommon.modCommon
Imports System.IO
Imports pelnodexCalculateStructure.clsCalculateStructure

Partial Public Class clsChartPrint
#Region "chart18 진료기록부 추가"

#Region "Draw_ChartX8"
    ''' <summary>
    ''' Draws the layout with English clinical labels; Chk picks the corner label and the rest of
    ''' the drawing does not depend on it.
    ''' </summary>
    Public Sub Drawchart58(ByVal Sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs, ByVal dPrt As clsDrawPrint, ByVal Chk As String)
        Dim strFileName As String
        dPrt.Font("바탕", 24, FontStyle.Underline Or FontStyle.Bold)
        dPrt.myCelText_ForVB("진 료 기 록 부", 3, 7, 2, 51, "C")
        dPrt.Font("바탕", 17, FontStyle.Bold)
        dPrt.myCelText_ForVB("NO.  " & _patient.vChart & " - " & _patient.vYuhyung, 6, 8, 2, 25, "L")
        dPrt.myDrawBox(2, 8, 18, 8)
        dPrt.Font("바탕", 17, FontStyle.Bold)
        ' Chk "1" prints 한 방 and "2" prints 양 방; any other value leaves the top-right corner
        ' empty.
        If Chk = "1" Then
            dPrt.myCelText_ForVB("한 방", 6, 9, 30, 51, "R")
        ElseIf Chk = "2" Then
            dPrt.myCelText_ForVB("양 방", 6, 9, 30, 51, "R")
        End If

        ' Outer frame spans columns 2–51 and rows 9–74. The calls that follow with equal row
        ' arguments are horizontal rules, and those with equal column arguments are vertical
        ' rules.
        dPrt.myDrawBox(2, 9, 51, 74)
        dPrt.myDrawBox(2, 11, 51, 11)
        dPrt.myDrawBox(2, 13, 51, 13)
        dPrt.myDrawBox(2, 15, 51, 15)
        dPrt.myDrawBox(2, 17, 51, 17)
        dPrt.myDrawBox(2, 28, 51, 28)
        dPrt.myDrawBox(2, 56, 51, 56)
        dPrt.myDrawBox(2, 59, 51, 59)
        ' These rules span only columns 36–51, so rows 17–23 split into the B.P., P.R. and B.T.
        ' cells on the right. The diagnosis area to their left stays a single open block.
        dPrt.myDrawBox(36, 19, 51, 19)
        dPrt.myDrawBox(36, 21, 51, 21)
        dPrt.myDrawBox(36, 23, 51, 23)

        ' Draws the row-59 rule a second time, then rules every 3 rows up to 71. Together with the
        ' frame bottom at 74, these make five treatment rows matching the "/" date cells below.
        dPrt.myDrawBox(2, 59, 51, 59)
        dPrt.myDrawBox(2, 62, 51, 62)
        dPrt.myDrawBox(2, 65, 51, 65)
        dPrt.myDrawBox(2, 68, 51, 68)
        dPrt.myDrawBox(2, 71, 51, 71)

        ' The vertical rules have different lengths so cells can merge. Columns 15 and 20 break
        ' between rows 13 and 15, so the address cell there spans columns 7–36. Columns 26 and 31
        ' exist only in rows 11–13, for relationship and sex.
        dPrt.myDrawBox(7, 9, 7, 17)
        dPrt.myDrawBox(15, 9, 15, 13)
        dPrt.myDrawBox(15, 15, 15, 17)
        dPrt.myDrawBox(20, 9, 20, 13)
        dPrt.myDrawBox(20, 15, 20, 17)
        dPrt.myDrawBox(26, 11, 26, 13)
        dPrt.myDrawBox(31, 11, 31, 13)
        dPrt.myDrawBox(36, 9, 36, 23)
        dPrt.myDrawBox(41, 9, 41, 23)
        dPrt.myDrawBox(7, 56, 7, 74)

        dPrt.Font("바탕", 10, FontStyle.Regular)
        dPrt.myCelText_ForVB("수진자명", 9, 11, 2, 7, "C")
        dPrt.Font("바탕", 11, FontStyle.Bold)
        dPrt.myCelText_ForVB(_patient.vSuname, 9, 11, 7, 15, "L")
        dPrt.Font("바탕", 10, FontStyle.Regular)
        dPrt.myCelText_ForVB("주민번호", 9, 11, 15, 20, "C")
        dPrt.Font("바탕", 11, FontStyle.Bold)
        dPrt.myCelText_ForVB(_patient.vJumin, 9, 11, 20, 36, "L")
        dPrt.Font("바탕", 10, FontStyle.Regular)
        dPrt.myCelText_ForVB("소     속", 9, 11, 36, 41, "C")
        dPrt.myCelText_ForVB(_patient.vSaupkihoMyung, 9, 11, 41, 51, "L")

        dPrt.myCelText_ForVB("피보험자", 11, 13, 2, 7, "C")
        dPrt.myCelText_ForVB(_patient.vPiboName, 11, 13, 7, 15, "L")
        dPrt.myCelText_ForVB("관     계", 11, 13, 15, 20, "C")
        dPrt.myCelText_ForVB(_patient.vGwangae, 11, 13, 20, 26, "L")
        dPrt.myCelText_ForVB("성     별", 11, 13, 26, 31, "C")
        dPrt.myCelText_ForVB(_patient.vSex & "/ " & _patient.vNai, 11, 13, 31, 36, "L")
        dPrt.myCelText_ForVB("기     호", 11, 13, 36, 41, "C")
        dPrt.myCelText_ForVB(_patient.vSaupkiho, 11, 13, 41, 51, "L")

        dPrt.myCelText_ForVB("주     소", 13, 15, 2, 7, "C")
        dPrt.myCelText_ForVB(_patient.vJuso, 13, 15, 7, 36, "L")
        dPrt.myCelText_ForVB("증 번 호", 13, 15, 36, 41, "C")
        dPrt.myCelText_ForVB(_patient.vJungNo, 13, 15, 41, 51, "L")
        dPrt.myCelText_ForVB("초진일시", 15, 17, 2, 7, "C")
        dPrt.Font("바탕", 11, FontStyle.Bold)
        ' Converts the Korean date units to slashes and drops the spaces. For example, "YYYY년 M월
        ' D일" becomes "YYYY/M/D"; text without those units passes through with only its spaces
        ' removed.
        Dim s As String = Replace(_patient.vFirstYmd, "년", "/")
        s = Replace(s, "월", "/")
        s = Replace(s, "일", "")
        s = Replace(s, " ", "")
        dPrt.myCelText_ForVB(s, 15, 17, 7, 15, "L")

        dPrt.Font("바탕", 10, FontStyle.Regular)
        dPrt.myCelText_ForVB("전 화(H.P)", 15, 17, 15, 20, "C")
        ' A blank or whitespace-only phone number is replaced with U+00AD (soft hyphen). The
        ' assignment changes _patient.vTel itself, so any later reader sees the replaced value.
        If Trim(_patient.vTel) = "" Then _patient.vTel = ChrW(&HAD)

        ' A non-empty mobile number is appended in parentheses after the phone, as "tel (mobile)".
        ' This test uses no Trim, so a mobile value of spaces still adds the parentheses.
        If _patient.vHptel <> "" Then
            dPrt.myCelText_ForVB(_patient.vTel & " (" & _patient.vHptel & ")", 15, 17, 20, 36, "L")
        Else
            dPrt.myCelText_ForVB(_patient.vTel, 15, 17, 20, 36, "L")
        End If
        dPrt.myCelText_ForVB("구     분", 15, 17, 36, 41, "C")

        ' Only insurance type "05", read from _chartRecord rather than _patient, appends vBoho to
        ' the type name.
        If _chartRecord.Yuhyung <> "05" Then
            dPrt.myCelText_ForVB(_patient.vYuhyungMyung, 15, 17, 41, 51, "L")
        Else
            dPrt.myCelText_ForVB(_patient.vYuhyungMyung & " " & _patient.vBoho, 15, 17, 41, 51, "L")
        End If

        ' These labels only head their areas: Diagnosis at row 17, C.C. at 28, P.I. at 35, P.Hx at
        ' 42. This method prints no content into those areas.
        dPrt.myCelText_ForVB("Diagnosis", 17, 19, 2, 8, "L")
        dPrt.myCelText_ForVB("B.P.", 17, 19, 36, 41, "C")
        dPrt.myCelText_ForVB("P.R.", 19, 21, 36, 41, "C")
        dPrt.myCelText_ForVB("B.T.", 21, 23, 36, 41, "C")
        dPrt.myCelText_ForVB("C.C.", 28, 30, 2, 8, "L")
        dPrt.myCelText_ForVB("P.I.", 35, 37, 2, 8, "L")
        dPrt.myCelText_ForVB("P.Hx", 42, 44, 2, 8, "L")

        dPrt.myCelText_ForVB("날    짜", 56, 59, 2, 7, "C")
        dPrt.myCelText_ForVB("치 료 내 용  및  소 견", 56, 59, 7, 51, "C")
        dPrt.myCelText_ForVB("/", 59, 62, 2, 7, "C")
        dPrt.myCelText_ForVB("/", 62, 65, 2, 7, "C")
        dPrt.myCelText_ForVB("/", 65, 68, 2, 7, "C")
        dPrt.myCelText_ForVB("/", 68, 71, 2, 7, "C")
        dPrt.myCelText_ForVB("/", 71, 74, 2, 7, "C")

        ' The font set here applies to the footer text.
        dPrt.Font("바탕", 14, FontStyle.Bold)
        ' All three branches print the same name. WKSREC is indexed by Val of vSaup, which is 0
        ' for non-numeric text; CInt then rounds a fractional value to the nearest integer.
        If Chk = "1" Then
            ' Rows 73–78 reach past the frame bottom at 74, so the centred name straddles the
            ' bottom edge.
            dPrt.myCelText_ForVB(WKSREC(CInt(Val(_patient.vSaup))).SangHo, 73, 78, 2, 51, "C")
        ElseIf Chk = "2" Then
            dPrt.myCelText_ForVB(WKSREC(CInt(Val(_patient.vSaup))).SangHo, 73, 78, 2, 51, "C")
        Else
            dPrt.myCelText_ForVB(WKSREC(CInt(Val(_patient.vSaup))).SangHo, 73, 78, 2, 51, "C")
        End If

        ' The image is loaded from the chartdata folder beside the executable. When the file is
        ' absent, the image is silently skipped. Using disposes the bitmap as soon as it is drawn.
        strFileName = Application.StartupPath & "\chartdata\기본56.bmp"
        If File.Exists(strFileName) Then
            Using picture As Image = New Bitmap(strFileName)
                dPrt.myDrawPic(picture, 35, 30, 50, 49)
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Same header, patient grid, treatment rows and footer as Drawchart58, with Hanja clinical
    ''' labels, a six-cell symptom grid at rows 50–56 and a column-14 rule in the treatment rows.
    ''' </summary>
    Public Sub Drawchart64(ByVal Sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs, ByVal dPrt As clsDrawPrint, ByVal Chk As String)
        Dim strFileName As String
        dPrt.Font("바탕", 24, FontStyle.Underline Or FontStyle.Bold)
        dPrt.myCelText_ForVB("진 료 기 록 부", 3, 7, 2, 51, "C")
        dPrt.Font("바탕", 17, FontStyle.Bold)
        dPrt.myCelText_ForVB("NO.  " & _patient.vChart & " - " & _patient.vYuhyung, 6, 8, 2, 25, "L")
        dPrt.myDrawBox(2, 8, 18, 8)
        dPrt.Font("바탕", 17, FontStyle.Bold)
        If Chk = "1" Then
            dPrt.myCelText_ForVB("한 방", 6, 9, 30, 51, "R")
        ElseIf Chk = "2" Then
            dPrt.myCelText_ForVB("양 방", 6, 9, 30, 51, "R")
        End If

        dPrt.myDrawBox(2, 9, 51, 74)
        dPrt.myDrawBox(2, 11, 51, 11)
        dPrt.myDrawBox(2, 13, 51, 13)
        dPrt.myDrawBox(2, 15, 51, 15)
        dPrt.myDrawBox(2, 17, 51, 17)
        dPrt.myDrawBox(2, 28, 51, 28)
        dPrt.myDrawBox(2, 56, 51, 56)
        dPrt.myDrawBox(2, 59, 51, 59)
        dPrt.myDrawBox(36, 19, 51, 19)
        dPrt.myDrawBox(36, 21, 51, 21)
        dPrt.myDrawBox(36, 23, 51, 23)

        dPrt.myDrawBox(2, 59, 51, 59)
        dPrt.myDrawBox(2, 62, 51, 62)
        dPrt.myDrawBox(2, 65, 51, 65)
        dPrt.myDrawBox(2, 68, 51, 68)
        dPrt.myDrawBox(2, 71, 51, 71)

        dPrt.myDrawBox(7, 9, 7, 17)
        dPrt.myDrawBox(15, 9, 15, 13)
        dPrt.myDrawBox(15, 15, 15, 17)
        dPrt.myDrawBox(20, 9, 20, 13)
        dPrt.myDrawBox(20, 15, 20, 17)
        dPrt.myDrawBox(26, 11, 26, 13)
        dPrt.myDrawBox(31, 11, 31, 13)
        dPrt.myDrawBox(36, 9, 36, 23)
        dPrt.myDrawBox(41, 9, 41, 23)
        dPrt.myDrawBox(7, 56, 7, 74)

        dPrt.Font("바탕", 10, FontStyle.Regular)
        dPrt.myCelText_ForVB("수진자명", 9, 11, 2, 7, "C")
        dPrt.Font("바탕", 11, FontStyle.Bold)
        dPrt.myCelText_ForVB(_patient.vSuname, 9, 11, 7, 15, "L")
        dPrt.Font("바탕", 10, FontStyle.Regular)
        dPrt.myCelText_ForVB("주민번호", 9, 11, 15, 20, "C")
        dPrt.Font("바탕", 11, FontStyle.Bold)
        dPrt.myCelText_ForVB(_patient.vJumin, 9, 11, 20, 36, "L")
        dPrt.Font("바탕", 10, FontStyle.Regular)
        dPrt.myCelText_ForVB("소     속", 9, 11, 36, 41, "C")
        dPrt.myCelText_ForVB(_patient.vSaupkihoMyung, 9, 11, 41, 51, "L")

        dPrt.myCelText_ForVB("피보험자", 11, 13, 2, 7, "C")
        dPrt.myCelText_ForVB(_patient.vPiboName, 11, 13, 7, 15, "L")
        dPrt.myCelText_ForVB("관     계", 11, 13, 15, 20, "C")
        dPrt.myCelText_ForVB(_patient.vGwangae, 11, 13, 20, 26, "L")
        dPrt.myCelText_ForVB("성     별", 11, 13, 26, 31, "C")
        dPrt.myCelText_ForVB(_patient.vSex & "/ " & _patient.vNai, 11, 13, 31, 36, "L")
        dPrt.myCelText_ForVB("기     호", 11, 13, 36, 41, "C")
        dPrt.myCelText_ForVB(_patient.vSaupkiho, 11, 13, 41, 51, "L")

        dPrt.myCelText_ForVB("주     소", 13, 15, 2, 7, "C")
        dPrt.myCelText_ForVB(_patient.vJuso, 13, 15, 7, 36, "L")
        dPrt.myCelText_ForVB("증 번 호", 13, 15, 36, 41, "C")
        dPrt.myCelText_ForVB(_patient.vJungNo, 13, 15, 41, 51, "L")
        dPrt.myCelText_ForVB("초진일시", 15, 17, 2, 7, "C")
        dPrt.Font("바탕", 11, FontStyle.Bold)
        Dim s As String = Replace(_patient.vFirstYmd, "년", "/")
        s = Replace(s, "월", "/")
        s = Replace(s, "일", "")
        s = Replace(s, " ", "")
        dPrt.myCelText_ForVB(s, 15, 17, 7, 15, "L")

        dPrt.Font("바탕", 10, FontStyle.Regular)
        dPrt.myCelText_ForVB("전 화(H.P)", 15, 17, 15, 20, "C")
        ' Changes _patient.vTel in the same way as Drawchart58, so calling either method leaves
        ' the replaced value behind.
        If Trim(_patient.vTel) = "" Then _patient.vTel = ChrW(&HAD)
        If _patient.vHptel <> "" Then
            dPrt.myCelText_ForVB(_patient.vTel & " (" & _patient.vHptel & ")", 15, 17, 20, 36, "L")
        Else
            dPrt.myCelText_ForVB(_patient.vTel, 15, 17, 20, 36, "L")
        End If
        dPrt.myCelText_ForVB("구     분", 15, 17, 36, 41, "C")
        ' As in Drawchart58, only type "05" from _chartRecord adds vBoho.
        If _chartRecord.Yuhyung <> "05" Then
            dPrt.myCelText_ForVB(_patient.vYuhyungMyung, 15, 17, 41, 51, "L")
        Else
            dPrt.myCelText_ForVB(_patient.vYuhyungMyung & " " & _patient.vBoho, 15, 17, 41, 51, "L")
        End If

        ' Same positions as the English labels in Drawchart58.
        dPrt.myCelText_ForVB("診斷名", 17, 19, 2, 8, "L")
        dPrt.myCelText_ForVB("血壓", 17, 19, 36, 41, "C")
        dPrt.myCelText_ForVB("脈搏", 19, 21, 36, 41, "C")
        dPrt.myCelText_ForVB("體溫", 21, 23, 36, 41, "C")
        dPrt.myCelText_ForVB("現病症", 28, 30, 2, 8, "L")
        dPrt.myCelText_ForVB("旣往歷", 35, 37, 2, 8, "L")
        dPrt.myCelText_ForVB("家族歷", 42, 44, 2, 8, "L")
        '식욕,"소화","대변","수면","소변"
        dPrt.myDrawBox(2, 50, 26, 50)
        dPrt.myDrawBox(2, 52, 26, 52)
        dPrt.myDrawBox(2, 54, 26, 54)

        ' Vertical rules at columns 7, 14, 19 and 26 cut rows 50–56 into two label/value pairs per
        ' row. The labels sit in columns 2–7 and 14–19, the values in columns 7–14 and 19–26, and
        ' the right half of those rows stays open.
        dPrt.myDrawBox(7, 50, 7, 56)
        dPrt.myDrawBox(14, 50, 14, 56)
        dPrt.myDrawBox(19, 50, 19, 56)
        dPrt.myDrawBox(26, 50, 26, 56)

        dPrt.myCelText_ForVB("食慾", 50, 52, 2, 7, "C")
        ' Six labels fill the grid, two per row, so 四象 takes the second slot of the first row.
        dPrt.myCelText_ForVB("四象", 50, 52, 14, 19, "C")
        dPrt.myCelText_ForVB("消化", 52, 54, 2, 7, "C")
        dPrt.myCelText_ForVB("睡眠", 52, 54, 14, 19, "C")
        dPrt.myCelText_ForVB("大便", 54, 56, 2, 7, "C")
        dPrt.myCelText_ForVB("小便", 54, 56, 14, 19, "C")

        dPrt.myCelText_ForVB("날    짜", 56, 59, 2, 7, "C")
        dPrt.myCelText_ForVB("치 료 내 용  및  소 견", 56, 59, 7, 51, "C")
        ' This rule splits each treatment row at column 14, giving a second narrow column after
        ' the date that Drawchart58 lacks.
        dPrt.myDrawBox(14, 59, 14, 74)
        dPrt.myCelText_ForVB("/", 59, 62, 2, 7, "C")
        dPrt.myCelText_ForVB("/", 62, 65, 2, 7, "C")
        dPrt.myCelText_ForVB("/", 65, 68, 2, 7, "C")
        dPrt.myCelText_ForVB("/", 68, 71, 2, 7, "C")
        dPrt.myCelText_ForVB("/", 71, 74, 2, 7, "C")

        dPrt.Font("바탕", 14, FontStyle.Bold)
        ' Same footer lookup as Drawchart58: every Chk value prints
        ' WKSREC(CInt(Val(vSaup))).SangHo.
        If Chk = "1" Then
            dPrt.myCelText_ForVB(WKSREC(CInt(Val(_patient.vSaup))).SangHo, 73, 78, 2, 51, "C")
        ElseIf Chk = "2" Then
            dPrt.myCelText_ForVB(WKSREC(CInt(Val(_patient.vSaup))).SangHo, 73, 78, 2, 51, "C")
        Else
            dPrt.myCelText_ForVB(WKSREC(CInt(Val(_patient.vSaup))).SangHo, 73, 78, 2, 51, "C")
        End If

        ' Same optional image at the same position, so both layouts share one picture file.
        strFileName = Application.StartupPath & "\chartdata\기본56.bmp"
        If File.Exists(strFileName) Then
            Using picture As Image = New Bitmap(strFileName)
                dPrt.myDrawPic(picture, 35, 30, 50, 49)
            End Using
        End If
    End Sub
#End Region

#End Region
End Class
