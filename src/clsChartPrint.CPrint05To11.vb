' Page-print handlers for chart forms, each shaped as a PrintDocument.PrintPage handler. Each
' CPrint method builds a fresh pelnodexDrawPrint.clsDrawPrint, calls Set_Position with the page
' event and the same 53 and 74 values, then sets fonts and places values read from the shared
' _patient and _chartRecord fields. CPrint05, CPrint07, CPrint10 and CPrint11 place only data
' values, while CPrint09 also draws its own title, frame, rules, labels and an optional logo. Text
' calls are grouped after Font calls, so moving a text call past a Font call changes the style it
' prints with. ByungsilQuery separately reads one code from the it table for the current chart.
Option Strict Off
Option Explicit On

Imports System.Drawing.Printing
Imports pelnodexModCommon.modCommon
Imports pelnodexModCommon.SendKeys
Imports pelnodexModCommon.basGlobal
Imports System.IO


Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model
Imports DevExpress.Utils
Imports pelnodexVarSetup.modVariableSetup
Imports pelnodexCalculateStructure.clsCalculateStructure
Imports System.Data.SqlClient

Imports System.Data.OleDb
Imports System.Data.Odbc

Imports Microsoft.VisualBasic.Interaction
Imports Microsoft.VisualBasic.Conversion

Partial Public Class clsChartPrint

#Region "변수선언 "
#End Region

    Public Sub CPrint05(Sender As Object, e As PrintPageEventArgs)
        Dim g As New pelnodexDrawPrint.clsDrawPrint

        ' Every handler here passes 53 and 74 after the page event, so the numeric positions below
        ' use the same layout values in all five forms.
        g.Set_Position(e, 53, 74)

        g.Font("바탕", 13, FontStyle.Bold)
        ' Each text call passes the value, two position pairs, an alignment letter ('L' or 'C')
        ' and 0.45 as the last argument; unused optional arguments are skipped with empty commas.
        g.myCelText_ForVB(_patient.vFirstYmd, 9, 11, 15, 30, "L", 0, 0, , , , 0.45)
        g.myCelText_ForVB(_chartRecord.Chart, 9, 11, 8, 25, "L", 0, 0, , , , 0.45)
        g.myCelText_ForVB(_chartRecord.Yuhyung & "(" & Trim(_patient.vYuhyungMyung) & ")", 9, 11, 30, 40, "L", 0, 0, , , , 0.45)

        g.myCelText_ForVB(_chartRecord.Suname, 12, 13, 9, 20, "L", 0, 0, , , , 0.45)
        g.myCelText_ForVB(_patient.vJumin, 14, 15, 9, 20, "L", 0, 0, , , , 0.45)

        g.Font("바탕", 11, FontStyle.Regular)
        g.myCelText_ForVB(_patient.vJuso, 16, 17, 9, 30, "L", 0, 0, , , , 0.45)
        g.myCelText_ForVB(_patient.vTime, 18, 19, 9, 20, "L", 0, 0, , , , 0.45)

        ' Only Yuhyung "05" and "07" add a value at this spot; any other type leaves it blank.
        If _chartRecord.Yuhyung = "05" Then
            ' vBoho is trimmed and printed only when something remains, so a blank or space-only
            ' value prints nothing.
            If Trim(_patient.vBoho) <> "" Then g.myCelText_ForVB(Trim(_patient.vBoho), 12, 13, 26, 30, "L", 0, 0, , , , 0.45)
        ElseIf _chartRecord.Yuhyung = "07" Then
            ' The time comes from the clock when the page is rendered, not from stored data, so
            ' printing the same chart again later shows a different time.
            g.myCelText_ForVB("내원시간 : " & Format(Date.Now, "HH시 mm분"), 12, 13, 25, 40, "L", 0, 0, , , , 0.45)
        End If



        g.Font("바탕", 12, FontStyle.Bold)
        ' Left returns the first character, or an empty string for an empty value, so a value
        ' starting with neither '남' nor '여' prints no mark.
        If Left(_patient.vSex, 1) = "남" Then
            ' The two sexes get the same "O" mark at different horizontal positions (25–28 versus
            ' 26–30), so the mark's position carries the value.
            g.myCelText_ForVB("O", 14, 15, 25, 28, "C", 0, 0, , , , 0.45)
        ElseIf Left(_patient.vSex, 1) = "여" Then
            g.myCelText_ForVB("O", 14, 15, 26, 30, "C", 0, 0, , , , 0.45)
        End If

        g.Font("바탕", 11, FontStyle.Regular)
        ' This writes back into the shared _patient.vNai, so code that reads it after this page
        ' also sees the age without "세". Because Replace of an already stripped value changes
        ' nothing, printing again is harmless.
        _patient.vNai = Replace(_patient.vNai, "세", "")
        g.myCelText_ForVB(_patient.vNai, 14, 15, 33, 38, "L", 0, 0, , , , 0.45)
        g.myCelText_ForVB(_patient.vTel, 16, 17, 29, 40, "L", 0, 0, , , , 0.45)
        g.myCelText_ForVB(_patient.vPiboJumin, 18, 19, 26, 40, "L", 0, 0, , , , 0.45)

        g.myCelText_ForVB(_patient.vSaupkiho, 12, 13, 41, 50, "L", 0, 0, , , , 0.45)
        g.myCelText_ForVB(_patient.vPiboName, 14, 15, 40, 50, "L", 0, 0, , , , 0.45)
        g.myCelText_ForVB(_patient.vSaupkihoMyung, 16, 17, 40, 50, "L", 0, 0, , , , 0.45)
        g.myCelText_ForVB(_patient.vJungNo, 18, 19, 40, 50, "L", 0, 0, , , , 0.45)


    End Sub
    Public Sub CPrint07(Sender As Object, e As PrintPageEventArgs)
        Dim g As New pelnodexDrawPrint.clsDrawPrint


        g.Set_Position(e, 53, 74)

        g.Font("바탕", 13, FontStyle.Bold)
        ' Chart number, Yuhyung and the trimmed type name are joined into one bold line.
        g.myCelText_ForVB(_chartRecord.Chart & " - " & _chartRecord.Yuhyung & " (" & Trim(_patient.vYuhyungMyung) & ")", 9, 10, 6, 35, "L", 0, 0, , , , 0.45)
        ' vFirstYmd is cut by position: characters 1–4, 7–8 and 11–12. These positions fit a value
        ' shaped like the "YYYY년 MM월 DD일" text the other handlers build from Chymd. A shorter
        ' value gives shorter or empty pieces from Mid rather than an error.
        g.myCelText_ForVB(Left(_patient.vFirstYmd, 4), 9, 10, 35, 50, "L", 0, 0, , , , 0.45)
        g.myCelText_ForVB(Mid(_patient.vFirstYmd, 7, 2), 9, 10, 41, 50, "L", 0, 0, , , , 0.45)
        g.myCelText_ForVB(Mid(_patient.vFirstYmd, 11, 2), 9, 10, 45, 50, "L", 0, 0, , , , 0.45)

        g.myCelText_ForVB(_chartRecord.Suname, 11, 12, 9, 20, "L", 0, 0, , , , 0.45)
        g.Font("바탕", 11, FontStyle.Regular)

        g.myCelText_ForVB(_patient.vSaupkiho, 13, 14, 9, 18, "L", 0, 0, , , , 0.45)
        g.myCelText_ForVB(_patient.vPiboName, 15, 16, 9, 18, "L", 0, 0, , , , 0.45)
        g.myCelText_ForVB(_patient.vGwangae, 15, 16, 22, 28, "L", 0, 0, , , , 0.45)
        ' Unlike CPrint05, vBoho is printed here for any Yuhyung whenever it is not blank.
        If Trim(_patient.vBoho) <> "" Then g.myCelText_ForVB(Trim(_patient.vBoho), 15, 16, 31, 35, "L", 0, 0, , , , 0.45)
        g.myCelText_ForVB(_patient.vJuso, 17, 18, 9, 35, "L", 0, 0, , , , 0.45)

        g.myCelText_ForVB(_patient.vNai, 11, 12, 23, 28, "L", 0, 0, , , , 0.45)
        g.myCelText_ForVB(_patient.vSex, 11, 12, 31, 36, "L", 0, 0, , , , 0.45)
        g.myCelText_ForVB(_patient.vSaupkihoMyung, 13, 14, 22, 36, "L", 0, 0, , , , 0.45)

        g.myCelText_ForVB(_patient.vJumin, 11, 12, 38, 52, "L", 0, 0, , , , 0.45)
        g.myCelText_ForVB(_patient.vJungNo, 13, 14, 38, 52, "L", 0, 0, , , , 0.45)
        g.myCelText_ForVB(_patient.vPiboJumin, 15, 16, 38, 52, "L", 0, 0, , , , 0.45)
        g.myCelText_ForVB(_patient.vTel, 17, 18, 38, 52, "L", 0, 0, , , , 0.45)

    End Sub


    Public Sub CPrint09(Sender As Object, e As PrintPageEventArgs)
        Dim g As New pelnodexDrawPrint.clsDrawPrint

        g.Set_Position(e, 53, 74)



        g.Font("바탕", 22, FontStyle.Bold)
        ' The title is centred across columns 2 to 52, wider than the 2–51 frame drawn next.
        g.myCelText_ForVB("의  무  기  록  지 (외래)", 2, 3, 2, 52, "C", , , , , , 0.45)

        ' Outer frame of the form. Calls below whose first and third values are equal draw
        ' vertical separators, and calls whose second and fourth values are equal draw horizontal
        ' rules.
        g.myDrawBox(2, 5.5, 51, 68)
        g.Font("바탕", 11, FontStyle.Regular)
        g.myCelText_ForVB("등록번호", 6, 7.5, 2, 8, "L", , , , , , 0.45)

        g.Font("바탕", 13, FontStyle.Bold)
        g.myCelText_ForVB(_chartRecord.Chart & " - " & _chartRecord.Yuhyung, 6, 7.5, 7, 20, "L", , , , , , 0.45)

        g.Font("바탕", 11, FontStyle.Regular)
        g.myCelText_ForVB("성 명", 6, 7.5, 19, 24, "C", , , , , , 0.45)

        g.Font("바탕", 13, FontStyle.Bold)
        g.myCelText_ForVB(_patient.vSuname, 6, 7.5, 24, 35, "L", , , , , , 0.45)
        g.Font("바탕", 11, FontStyle.Regular)
        g.myCelText_ForVB("과       명", 6, 7.5, 35.5, 45, "L", , , , , , 0.45)

        g.myCelText_ForVB(_chartRecord.Kwamok, 6, 7.5, 41, 50, "L", , , , , , 0.45)


        ' Closes the first row, then vertical separators at 7, 19, 24, 35 and 41 divide it into
        ' label and value cells that match the text spans above.
        g.myDrawBox(2, 8, 51, 8)
        g.myDrawBox(7, 5.5, 7, 8)
        g.myDrawBox(19, 5.5, 19, 8)
        g.myDrawBox(24, 5.5, 24, 8)
        g.myDrawBox(35, 5.5, 35, 8)
        g.myDrawBox(41, 5.5, 41, 8)

        ' The rows from 14.5 to 22.5 are each 2 units tall, and every label and value in them uses
        ' the same band as its row.
        g.myDrawBox(2, 14.5, 51, 14.5)

        g.myCelText_ForVB("의뢰의사", 14.5, 16.5, 2, 8, "L", , , , , , 0.45)
        g.myCelText_ForVB("주민번호", 14.5, 16.5, 19, 24, "C", , , , , , 0.45)
        g.myCelText_ForVB(_patient.vJumin, 14.5, 16.5, 24, 34, "L", , , , , , 0.45)
        g.myCelText_ForVB("휴 대 전 화", 14.5, 16.5, 35, 45, "L", , , , , , 0.45)
        g.myCelText_ForVB(_patient.vHptel, 14.5, 16.5, 41, 51, "L", , , , , , 0.45)

        g.myDrawBox(2, 16.5, 51, 16.5)
        g.myCelText_ForVB("주      소", 16.5, 18.5, 2, 8, "L", , , , , , 0.45)
        g.myCelText_ForVB(_patient.vJuso, 16.5, 18.5, 7, 51, "L", , , , , , 0.45)
        g.myCelText_ForVB("자 택 전 화", 16.5, 18.5, 35, 45, "L", , , , , , 0.45)
        g.myCelText_ForVB(_patient.vTel, 16.5, 18.5, 41, 51, "L", , , , , , 0.45)

        g.myDrawBox(2, 18.5, 51, 18.5)
        ' "피" and "보" sit in the narrow column 2–4 on two stacked rows, split from the rest by the
        ' vertical line drawn at column 4 from 18.5 to 22.5.
        g.myCelText_ForVB("피", 18.5, 20.5, 2, 5, "L", , , , , , 0.45)
        g.myCelText_ForVB("주 소", 18.5, 20.5, 4, 10, "L", , , , , , 0.45)
        ' The same vJuso value also appears in the address row above.
        g.myCelText_ForVB(_patient.vJuso, 18.5, 20.5, 7, 51, "L", , , , , , 0.45)
        g.myCelText_ForVB("초진년월일", 18.5, 20.5, 35, 45, "L", , , , , , 0.45)
        g.myCelText_ForVB(_patient.vFirstYmd, 18.5, 20.5, 41, 51, "L", , , , , , 0.45)

        g.myDrawBox(4, 20.5, 51, 20.5)
        g.myCelText_ForVB("성 명 ", 20.5, 22.5, 4, 10, "L", , , , , , 0.45)
        g.myCelText_ForVB(_patient.vPiboName, 20.5, 22.5, 7, 51, "L", , , , , , 0.45)
        g.myCelText_ForVB("관  계", 20.5, 22.5, 19, 24, "C", , , , , , 0.45)
        g.myCelText_ForVB(_patient.vGwangae, 20.5, 22.5, 24, 51, "L", , , , , , 0.45)

        g.myCelText_ForVB("보", 20.5, 22.5, 2, 5, "L", , , , , , 0.45)
        g.myCelText_ForVB("등록년월일", 20.5, 22.5, 35, 45, "L", , , , , , 0.45)
        ' Chymd is split by position into year (characters 1–4), month (5–6) and day (7–8), with
        ' "년 ", "월 " and "일" added, so an eight-digit value prints as "YYYY년 MM월 DD일".
        g.myCelText_ForVB(Left(_chartRecord.Chymd, 4) & "년 " & Mid(_chartRecord.Chymd, 5, 2) & "월 " & Mid(_chartRecord.Chymd, 7, 2) & "일", 20.5, 22.5, 41, 52, "L", , , , , , 0.45)

        ' Closes the lower edge of the patient block just above the history heading.
        g.myDrawBox(2, 22.4, 51, 22.5)

        ' Vertical separators for the lower block: column 4 spans only the two rows that carry the
        ' "피"/"보" cells, while 19 and 24 skip the two address rows whose values run across.
        g.myDrawBox(4, 18.5, 4, 22.5)
        g.myDrawBox(7, 14.5, 7, 22.5)
        g.myDrawBox(19, 14.5, 19, 16.5)
        g.myDrawBox(24, 14.5, 24, 16.5)
        g.myDrawBox(19, 20.5, 19, 22.5)
        g.myDrawBox(24, 20.5, 24, 22.5)
        g.myDrawBox(35, 14.5, 35, 22.5)
        g.myDrawBox(41, 14.5, 41, 22.5)

        g.Font("바탕", 13, FontStyle.Bold)
        ' After the heading, horizontal rules fall every 2 units from 24 to 66. Each section label
        ' sits half a unit below a rule (24, 34, 42, 50, 58), which leaves ruled writing lines
        ' under it.
        g.myCelText_ForVB("병  력  및  임  상  소  견", 22.5, 24, 1, 51, "C", , , , , , 0.45)
        g.myDrawBox(2, 24, 51, 24)
        g.Font("바탕", 11, FontStyle.Regular)
        g.myCelText_ForVB("진 단 명:", 24.5, 25.5, 2, 20, "L", , , , , , 0.45)



        g.myDrawBox(2, 26, 51, 26)
        g.myDrawBox(2, 28, 51, 28)
        g.myDrawBox(2, 30, 51, 30)
        g.myDrawBox(2, 32, 51, 32)
        g.myDrawBox(2, 34, 51, 34)
        g.myCelText_ForVB("주     소:", 34.5, 35.5, 2, 20, "L", , , , , , 0.45)

        g.myDrawBox(2, 36, 51, 36)
        g.myDrawBox(2, 38, 51, 38)
        g.myDrawBox(2, 40, 51, 40)
        g.myDrawBox(2, 42, 51, 42)

        g.myCelText_ForVB("과 거 력:", 42.5, 43.5, 2, 20, "L", , , , , , 0.45)

        g.myDrawBox(2, 44, 51, 44)
        g.myDrawBox(2, 46, 51, 46)
        g.myDrawBox(2, 48, 51, 48)
        g.myDrawBox(2, 50, 51, 50)

        g.myCelText_ForVB("가 족 력:", 50.5, 51.5, 2, 20, "L", , , , , , 0.45)

        g.myDrawBox(2, 52, 51, 52)
        g.myDrawBox(2, 54, 51, 54)
        g.myDrawBox(2, 56, 51, 56)
        g.myDrawBox(2, 58, 51, 58)

        g.myCelText_ForVB("현 병 력:", 58.5, 59.5, 2, 20, "L", , , , , , 0.45)

        g.myDrawBox(2, 60, 51, 60)
        g.myDrawBox(2, 62, 51, 62)
        g.myDrawBox(2, 64, 51, 64)
        g.myDrawBox(2, 66, 51, 66)


        ' The logo is optional: it is drawn only if the bitmap exists under chartdata beside the
        ' executable, so a missing file just leaves the footer empty.
        Dim camk As String = System.Windows.Forms.Application.StartupPath & "\chartdata\샘플의원로고.bmp"
        If System.IO.File.Exists(camk) Then
            ' Using disposes the Bitmap after drawing, which releases the lock a file-backed
            ' Bitmap holds on its source file until disposal.
            Using logoImage As Image = New Bitmap(camk)
                g.myDrawPic(logoImage, 17, 70, 37, 73, 0, 0, 0, 0)
            End Using
        End If


    End Sub

    Public Sub CPrint10(Sender As Object, e As PrintPageEventArgs)
        Dim g As New pelnodexDrawPrint.clsDrawPrint
        g.Set_Position(e, 53, 74)

        g.Font("바탕", 14, FontStyle.Bold)


        ' For Yuhyung "05" the trimmed vBoho is added in parentheses after chart and type. Every
        ' other type prints only chart-type.
        If _chartRecord.Yuhyung = "05" Then
            g.myCelText_ForVB(_chartRecord.Chart & "-" & _chartRecord.Yuhyung & "(" & Trim(_patient.vBoho) & ")", 3, 4, 6, 20, "L", , , , , , 0.45)
        Else
            g.myCelText_ForVB(_chartRecord.Chart & "-" & _chartRecord.Yuhyung, 3, 4, 6, 20, "L", , , , , , 0.45)
        End If

        g.Font("바탕", 11, FontStyle.Regular)
        ' All of this form's values fall in rows 57 to 66, near the bottom of the 74 range set
        ' above.
        g.myCelText_ForVB(Trim(_patient.vSaupkiho), 57, 58, 16, 30, "L", , , , , , 0.45)
        g.myCelText_ForVB(_patient.vSaupkihoMyung, 57, 58, 26, 42, "L", , , , , , 0.45)
        g.myCelText_ForVB(_patient.vFirstYmd, 57, 58, 40, 50, "L", , , , , , 0.45)

        g.myCelText_ForVB(_patient.vPiboName, 59, 60, 9, 22, "L", , , , , , 0.45)
        g.myCelText_ForVB(_patient.vJungNo, 59, 60, 26, 42, "L", , , , , , 0.45)
        g.myCelText_ForVB(_patient.vJumin, 59, 60, 40, 50, "L", , , , , , 0.45)

        g.Font("바탕", 13, FontStyle.Bold)
        g.myCelText_ForVB(_patient.vSuname, 61, 62, 9, 22, "L", , , , , , 0.45)

        g.Font("바탕", 11, FontStyle.Regular)
        g.myCelText_ForVB(_patient.vSex, 61, 62, 26, 35, "L", , , , , , 0.45)
        g.myCelText_ForVB(_patient.vNai, 61, 62, 33, 40, "L", , , , , , 0.45)
        g.myCelText_ForVB(_patient.vPiboJumin, 61, 62, 40, 50, "L", , , , , , 0.45)
        ' Same position split of Chymd as in CPrint09: characters 1–4, 5–6 and 7–8 become year,
        ' month and day.
        g.myCelText_ForVB(Left(_chartRecord.Chymd, 4) & "년 " & Mid(_chartRecord.Chymd, 5, 2) & "월 " & Mid(_chartRecord.Chymd, 7, 2) & "일", 63, 64, 9, 22, "L", , , , , , 0.45)
        g.myCelText_ForVB(_patient.vTel, 63, 64, 26, 40, "L", , , , , , 0.45)
        g.myCelText_ForVB(_patient.vJuso, 65, 66, 9, 50, "L", , , , , , 0.45)

        g.myCelText_ForVB(_patient.vChart, 65, 66, 40, 50, "L", , , , , , 0.45)


    End Sub

    Public Sub CPrint11(Sender As Object, e As PrintPageEventArgs)
        Dim g As New pelnodexDrawPrint.clsDrawPrint
        ' The time is read once, as 24-hour "HH:mm", before anything is drawn.
        Dim VnowTime1 As String = Format(Date.Now, "HH:mm")
        g.Set_Position(e, 53, 74)
        g.Font("바탕", 13, FontStyle.Bold)
        g.myCelText_ForVB(VnowTime1, 7, 8, 26, 32, "L", , , , , , 0.45)
        g.myCelText_ForVB(_patient.vFirstYmd, 7, 8, 35, 52, "L", , , , , , 0.45)

        ' For "05", vBoho is appended untrimmed after a space. Other types end at the type name in
        ' parentheses.
        If _chartRecord.Yuhyung = "05" Then
            g.myCelText_ForVB(_chartRecord.Chart & "-" & _chartRecord.Yuhyung & "(" & Trim(_patient.vYuhyungMyung) & ") " & _patient.vBoho, 7, 8, 10, 50, "L", , , , , , 0.45)
        Else
            g.myCelText_ForVB(_chartRecord.Chart & "-" & _chartRecord.Yuhyung & "(" & Trim(_patient.vYuhyungMyung) & ")", 7, 8, 10, 50, "L", , , , , , 0.45)
        End If
        g.myCelText_ForVB(_chartRecord.Suname, 9, 10, 11, 22, "L", , , , , , 0.45)
        g.Font("바탕", 11, FontStyle.Bold)
        ' The insured name here comes from _chartRecord.Piboname, whereas the other handlers print
        ' _patient.vPiboName.
        g.myCelText_ForVB(_chartRecord.Piboname, 9, 10, 35, 52, "L", , , , , , 0.45)
        g.myCelText_ForVB(_patient.vJumin, 11, 12, 11, 22, "L", , , , , , 0.45)

        g.myCelText_ForVB(_patient.vSaupkiho, 11, 12, 35, 52, "L", , , , , , 0.45)
        g.myCelText_ForVB(_patient.vSex, 13, 14, 11, 22, "L", , , , , , 0.45)
        g.myCelText_ForVB(_patient.vNai, 13, 14, 21, 26, "L", , , , , , 0.45)

        g.myCelText_ForVB(_patient.vSaupkihoMyung, 13, 14, 35, 52, "L", , , , , , 0.45)
        g.myCelText_ForVB(_patient.vGwangae, 16, 17, 11, 20, "L", , , , , , 0.45)

        g.myCelText_ForVB(_patient.vJungNo, 16, 17, 35, 52, "L", , , , , , 0.45)
        g.myCelText_ForVB(_patient.vTel, 18, 19, 11, 20, "L", , , , , , 0.45)
        ' Chymd is split by position into year, month and day, as in CPrint09 and CPrint10.
        g.myCelText_ForVB(Left(_chartRecord.Chymd, 4) & "년 " & Mid(_chartRecord.Chymd, 5, 2) & "월 " & Mid(_chartRecord.Chymd, 7, 2) & "일", 18, 19, 35, 52, "L", , , , , , 0.45)
        g.myCelText_ForVB(_patient.vJuso, 20, 21, 10, 52, "L", , , , , , 0.45)

    End Sub

    ''' <summary>
    ''' Returns it_bscode from the newest it row (by it_ibymd) for the current chart with it_gubun
    ''' '1', or an empty string when no row matches.
    ''' </summary>
    Private Function ByungsilQuery() As String
        Dim dt1 As DataTable
        Dim ReturnByung = ""
        ' Appending "" turns a Nothing chart number into an empty string, and single quotes are
        ' doubled so they stay inside the SQL string literal.
        Dim W_Sql = "select it_bscode  from it where it_chart = '" & Replace(_chartRecord.Chart & "", "'", "''") & "'   "
        W_Sql = W_Sql & "  and it_gubun = '1' "
        ' Descending it_ibymd order puts the most recent row first, so row 0 is the latest entry.
        W_Sql = W_Sql & "  order  by   it_ibymd  desc   "
        dt1 = My_SELECT(myCon, W_Sql, WSREC.DBDir)
        If dt1.Rows.Count > 0 Then
            ' Concatenating with "" turns a DBNull column value into an empty string instead of
            ' failing the String conversion.
            ReturnByung = dt1.Rows(0)("it_bscode") & ""
        End If

        dt1 = Nothing
        Return ReturnByung
    End Function

End Class
