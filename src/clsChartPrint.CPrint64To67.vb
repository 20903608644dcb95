' Adds page-drawing handlers to the partial clsChartPrint class, each meant to be wired to a
' PrintDocument's PrintPage event and each drawing one page. Every handler makes a new
' clsDrawPrint, calls Set_Position with the event args to lay out the page, then issues font, box,
' text and picture calls that read patient data from the shared _patient and _chartRecord fields.
' Order matters within a handler: each g.Font call comes before the text it is meant to style, so
' moving a call changes how the text after it looks. CPrint65 prints only values, CPrint66 and
' CPrint67 draw a full form with rules, labels, values and an optional bitmap, and the two
' CPrint64_ handlers pass the prepared drawer on to shared chart routines.
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Windows.Forms
Imports pelnodexDrawPrint
Imports pelnodexModCommon.ModuleMdiEvents
Imports pelnodexModCommon.ModuleStatement
Imports pelnodexModels.ModuleDB
Imports pelnodexVarSetup.ModuleGData


Partial Public Class clsChartPrint

    ''' <summary>
    ''' Draws only the patient's values into fixed cells, with no boxes, labels or rules, on a page
    ''' set up as 53 by 74 through Set_Position.
    ''' </summary>
    Public Sub CPrint65(ByVal Sender As Object, ByVal e As PrintPageEventArgs)
        Dim g As New clsDrawPrint
        g.Set_Position(e, 53, 74, 0, 0)

        g.Font("바탕", 11, FontStyle.Bold, GraphicsUnit.Point, 1, False)

        g.myCelText_ForVB(_patient.vChart, 2, 4, 5, 14, "L", 0, 0, Nothing, -1, False, 0.45)

        g.myCelText_ForVB(_patient.vSuname, 6, 9, 10, 24, "L", 0, 0, Nothing, -1, False, 0.45)

        g.myCelText_ForVB(_patient.vJuso, 6, 9, 22, 46, "L", 0, 0, Nothing, -1, False, 0.45)

        g.myCelText_ForVB(_patient.vPiboName, 13, 14, 12, 24, "L", 0, 0, Nothing, -1, False, 0.45)

        ' VB treats Nothing as equal to "", so a missing mobile number also takes the Else branch.
        ' When a mobile number is present it is added in parentheses, and the cell widens from
        ' columns 30–40 to 30–51 to fit the longer text.
        If _patient.vHptel <> "" Then
            g.myCelText_ForVB(_patient.vTel & " (" & _patient.vHptel & ")", 9, 11, 30, 51, "L", 0, 0, Nothing, -1, False, 0.45)
        Else
            g.myCelText_ForVB(_patient.vTel, 9, 11, 30, 40, "L", 0, 0, Nothing, -1, False, 0.45)
        End If

        ' Trimming lets padded values match. 남 puts the check mark in columns 42–45 and 여 puts it
        ' in 45–48. Any other value, including empty, leaves both boxes blank.
        If Trim(_patient.vSex) = "남" Then
            g.myCelText_ForVB("√", 6, 8, 42, 45, "C", 0, 0, Nothing, -1, False, 0.45)
        ElseIf Trim(_patient.vSex) = "여" Then
            g.myCelText_ForVB("√", 6, 8, 45, 48, "C", 0, 0, Nothing, -1, False, 0.45)
        End If

        ' Keeps at most the first two characters of the age, so a value such as 35세 prints as 35.
        g.myCelText_ForVB(Left(_patient.vNai, 2), 6, 8, 48, 52, "L", 0, 0, Nothing, -1, False, 0.45)

        g.myCelText_ForVB(_patient.vSaupkiho, 15, 17, 12, 26, "L", 0, 0, Nothing, -1, False, 0.45)

        g.myCelText_ForVB(_patient.vJungNo, 12, 15, 28, 40, "L", 0, 0, Nothing, -1, False, 0.45)

        g.myCelText_ForVB(_patient.vSaupkihoMyung, 15, 17, 28, 40, "L", 0, 0, Nothing, -1, False, 0.45)

        g.Font("바탕", 10, FontStyle.Bold, GraphicsUnit.Point, 1, False)

        ' The offsets 3, 7 and 11 step by four. For a value laid out like 2024년 05월 17일 they pick
        ' 24, 05 and 17, each into its own small cell. If the string is shorter, Mid returns an
        ' empty string instead of failing.
        g.myCelText_ForVB(Mid(_patient.vFirstYmd, 3, 2), 3, 6, 41, 43, "L", 0, 0, Nothing, -1, False, 0.45)

        g.myCelText_ForVB(Mid(_patient.vFirstYmd, 7, 2), 3, 6, 44, 46, "C", 0, 0, Nothing, -1, False, 0.45)

        g.myCelText_ForVB(Mid(_patient.vFirstYmd, 11, 2), 3, 6, 46, 49, "C", 0, 0, Nothing, -1, False, 0.45)

        g.Font("바탕", 11, FontStyle.Regular, GraphicsUnit.Point, 1, False)

        ' 주민번호 ~        vJumin
        g.myCelText_ForVB(Left(_patient.vJumin, 1), 9, 12, 8, 10, "C", 0, 0, Nothing, -1, False, 0.45)

        ' Each character of the registration number goes into its own narrow cell. Positions 1–6
        ' fill columns 8–17, and positions 10–16 fill columns 19–29, so characters 7–9 are
        ' skipped. For a value such as 111111 - 2222222, the skipped span is the space-dash-space
        ' separator.
        g.myCelText_ForVB(Mid(_patient.vJumin, 2, 1), 9, 12, 9, 12, "C", 0, 0, Nothing, -1, False, 0.45)

        g.myCelText_ForVB(Mid(_patient.vJumin, 3, 1), 9, 12, 11, 13, "C", 0, 0, Nothing, -1, False, 0.45)

        g.myCelText_ForVB(Mid(_patient.vJumin, 4, 1), 9, 12, 13, 14, "C", 0, 0, Nothing, -1, False, 0.45)

        g.myCelText_ForVB(Mid(_patient.vJumin, 5, 1), 9, 12, 14, 15, "C", 0, 0, Nothing, -1, False, 0.45)

        g.myCelText_ForVB(Mid(_patient.vJumin, 6, 1), 9, 12, 15, 17, "C", 0, 0, Nothing, -1, False, 0.45)

        g.myCelText_ForVB(Mid(_patient.vJumin, 10, 1), 9, 12, 19, 21, "C", 0, 0, Nothing, -1, False, 0.45)

        g.myCelText_ForVB(Mid(_patient.vJumin, 11, 1), 9, 12, 21, 22, "C", 0, 0, Nothing, -1, False, 0.45)

        g.myCelText_ForVB(Mid(_patient.vJumin, 12, 1), 9, 12, 22, 23, "C", 0, 0, Nothing, -1, False, 0.45)

        g.myCelText_ForVB(Mid(_patient.vJumin, 13, 1), 9, 12, 23, 25, "C", 0, 0, Nothing, -1, False, 0.45)

        g.myCelText_ForVB(Mid(_patient.vJumin, 14, 1), 9, 12, 25, 26, "C", 0, 0, Nothing, -1, False, 0.45)

        g.myCelText_ForVB(Mid(_patient.vJumin, 15, 1), 9, 12, 26, 27, "C", 0, 0, Nothing, -1, False, 0.45)

        g.myCelText_ForVB(Mid(_patient.vJumin, 16, 1), 9, 12, 27, 29, "C", 0, 0, Nothing, -1, False, 0.45)

    End Sub

    ''' <summary>
    ''' Draws a complete one-page chart form on a 30 by 40 layout: title, header row, a bordered
    ''' table of patient and insurance fields, and clinical headings. It then adds a footer and an
    ''' optional picture.
    ''' </summary>
    Public Sub CPrint66(ByVal Sender As Object, ByVal e As PrintPageEventArgs)
        Dim g As New clsDrawPrint
        g.Set_Position(e, 30, 40, 0, 0)
        ' Outer frame of the form. Judging by the rules below, the arguments go column, row,
        ' column, row, and the bottom edge at row 37 sits just above the footer text in rows
        ' 37–39.
        g.myDrawBox(1, 5, 29, 37)
        g.Font("바탕체", 22, FontStyle.Bold, GraphicsUnit.Point, 1, False)
        g.myCelText_ForVB("Patient Chart", 1, 4, 1, 30, "C", 0, 0, Nothing, -1, False, 0.45)

        g.Font("돋움", 10, FontStyle.Bold, GraphicsUnit.Point, 1, False)

        g.myCelText_ForVB("Chart No.", 4, 5, 1, 4, "R", 0, 0, Nothing, -1, False, 0.45)
        ' Combines the chart number from _chartRecord with the patient's vYuhyung value, joined by
        ' a dash.
        g.myCelText_ForVB(_chartRecord.Chart & "-" & _patient.vYuhyung, 4, 5, 5, 11, "L", 0, 0, Nothing, -1, False, 0.45)

        g.Font("돋움", 11, FontStyle.Bold, GraphicsUnit.Point, 1, False)
        ' The time part comes from Now at printing, not from stored data. So the same record
        ' printed twice can show different times, e.g. 14시 05분 then 15시 20분.
        g.myCelText_ForVB(Trim(_patient.vFirstYmd) & " " & Format(Now, "HH시 mm분"), 4, 5, 14, 26, "L", 0, 0, Nothing, -1, False, 0.45)

        ' Where the second and fourth arguments match, the box is a horizontal rule, e.g. (1, 4,
        ' 10, 4) runs across row 4 from column 1 to 10. Rows 6–10 are split at columns 11/12 so
        ' the left and right halves of the table get separate rules.
        g.myDrawBox(1, 4, 10, 4)
        g.myDrawBox(2, 6, 11, 6)
        g.myDrawBox(2, 7, 11, 7)
        g.myDrawBox(2, 8, 11, 8)
        g.myDrawBox(2, 9, 11, 9)
        g.myDrawBox(1, 10, 12, 10)
        g.myDrawBox(1, 11, 21, 11)
        g.myDrawBox(1, 12, 29, 12)
        g.myDrawBox(1, 16, 29, 16)
        g.myDrawBox(1, 22, 29, 22)

        g.myDrawBox(12, 6, 21, 6)
        g.myDrawBox(12, 7, 21, 7)
        g.myDrawBox(12, 8, 21, 8)
        g.myDrawBox(12, 9, 21, 9)
        g.myDrawBox(12, 10, 21, 10)

        ' Matching first and third arguments give vertical rules. These close the header cell at
        ' columns 1, 4 and 10. The next group divides the table body, with columns 5 and 21
        ' reaching down to row 12.
        g.myDrawBox(4, 4, 4, 5)
        g.myDrawBox(1, 4, 1, 5)
        g.myDrawBox(10, 4, 10, 5)


        g.myDrawBox(2, 5, 2, 10)
        g.myDrawBox(5, 5, 5, 12)
        g.myDrawBox(11, 5, 11, 10)
        g.myDrawBox(12, 5, 12, 10)
        g.myDrawBox(15, 5, 15, 10)
        g.myDrawBox(21, 5, 21, 12)

        g.Font("돋움", 10, FontStyle.Regular, GraphicsUnit.Point, 1, False)

        g.myCelText_ForVB("성명", 5, 6, 2, 5, "C", 0, 0, Nothing, -1, False, 0.45)
        g.myCelText_ForVB("성별", 9, 10, 2, 5, "C", 0, 0, Nothing, -1, False, 0.45)
        g.myCelText_ForVB("주민등록번호", 6, 7, 2, 5, "C", 0, 0, Nothing, 0, False, 0.45)
        g.myCelText_ForVB("기호", 5, 6, 12, 15, "C", 0, 0, Nothing, -1, False, 0.45)
        g.myCelText_ForVB("번호", 6, 7, 12, 15, "C", 0, 0, Nothing, -1, False, 0.45)
        g.myCelText_ForVB("성명", 8, 9, 12, 15, "C", 0, 0, Nothing, -1, False, 0.45)
        g.myCelText_ForVB("관계", 9, 10, 12, 15, "C", 0, 0, Nothing, -1, False, 0.45)

        g.myCelText_ForVB("주소", 10, 11, 1, 5, "C", 0, 0, Nothing, -1, False, 0.45)
        g.myCelText_ForVB("생년월일", 7, 8, 2, 5, "C", 0, 0, Nothing, -1, False, 0.45)
        g.myCelText_ForVB("년령", 8, 9, 2, 5, "C", 0, 0, Nothing, -1, False, 0.45)
        g.myCelText_ForVB("직장명", 11, 12, 1, 5, "C", 0, 0, Nothing, -1, False, 0.45)
        g.myCelText_ForVB("자격취득일", 7, 8, 12, 15, "C", 0, 0, Nothing, -1, False, 0.45)
        g.myCelText_ForVB("(전화)", 11, 12, 11, 13, "C", 0, 0, Nothing, -1, False, 0.45)

        ' Single syllables stacked down column 1 and column 11, over row spans 5–10, form vertical
        ' side headings for the left and right halves of the table.
        g.myCelText_ForVB("수", 5, 7, 1, 2, "C", 0, 0, Nothing, -1, False, 0.45)
        g.myCelText_ForVB("진", 7, 8, 1, 2, "C", 0, 0, Nothing, -1, False, 0.45)
        g.myCelText_ForVB("자", 8, 10, 1, 2, "C", 0, 0, Nothing, -1, False, 0.45)
        g.myCelText_ForVB("보", 5, 7, 11, 12, "C", 0, 0, Nothing, -1, False, 0.45)
        g.myCelText_ForVB("험", 7, 8, 11, 12, "C", 0, 0, Nothing, -1, False, 0.45)
        g.myCelText_ForVB("자", 8, 10, 11, 12, "C", 0, 0, Nothing, -1, False, 0.45)

        g.myCelText_ForVB("C.C. :", 12, 13, 1, 3, "C", 0, 0, Nothing, -1, False, 0.45)
        g.myCelText_ForVB("T.", 12, 13, 20, 21, "C", 0, 0, Nothing, -1, False, 0.45)
        g.myCelText_ForVB("P.", 14, 15, 20, 21, "C", 0, 0, Nothing, -1, False, 0.45)

        g.myCelText_ForVB("P.I. :", 16, 17, 1, 3, "C", 0, 0, Nothing, -1, False, 0.45)
        g.myCelText_ForVB("R.", 16, 17, 20, 21, "C", 0, 0, Nothing, -1, False, 0.45)
        g.myCelText_ForVB("BP.", 18, 19, 20, 21, "C", 0, 0, Nothing, -1, False, 0.45)
        g.myCelText_ForVB("Wt.", 20, 21, 20, 21, "C", 0, 0, Nothing, -1, False, 0.45)

        g.myCelText_ForVB("P.E. :", 22, 23, 1, 3, "C", 0, 0, Nothing, -1, False, 0.45)

        g.myCelText_ForVB("Diagnosis :", 5, 6, 21, 24, "C", 0, 0, Nothing, -1, False, 0.45)

        g.myCelText_ForVB("생", 7, 8, 10, 11, "C", 0, 0, Nothing, -1, False, 0.45)

        ' 바탕정보 ~
        g.myCelText_ForVB(Trim(_patient.vSuname), 5, 6, 6, 11, "L", 0, 0, Nothing, -1, False, 0.45)
        ' The values reuse the row spans of their labels above, e.g. name on rows 5–6 and sex on
        ' rows 9–10. Their columns start just right of the label cells.
        g.myCelText_ForVB(Trim(_patient.vSex2), 9, 10, 6, 11, "L", 0, 0, Nothing, -1, False, 0.45)
        g.myCelText_ForVB(Trim(_patient.vNai), 8, 9, 6, 11, "L", 0, 0, Nothing, -1, False, 0.45)
        g.myCelText_ForVB(Trim(_patient.vBorn), 7, 8, 5, 11, "C", 0, 0, Nothing, -1, False, 0.45)
        g.myCelText_ForVB(Trim(_patient.vJumin), 6, 7, 5, 11, "C", 0, 0, Nothing, -1, False, 0.45)
        g.myCelText_ForVB(Trim(_patient.vSaupkiho), 5, 6, 16, 21, "L", 0, 0, Nothing, -1, False, 0.45)
        g.myCelText_ForVB(Trim(_patient.vJungNo), 6, 7, 16, 21, "L", 0, 0, Nothing, -1, False, 0.45)

        ' Slices Chymd as year, month and day at positions 1–4, 5–6 and 7–8. For 20240517 it
        ' prints 2024년 05월 17일. A shorter value yields empty pieces, not an error.
        g.myCelText_ForVB(Left(_chartRecord.Chymd, 4) & "년 " & Mid(_chartRecord.Chymd, 5, 2) & "월 " & Mid(_chartRecord.Chymd, 7, 2) & "일", 7, 8, 15, 21, "C", 0, 0, Nothing, -1, False, 0.45)

        g.myCelText_ForVB(Trim(_patient.vPiboName), 8, 9, 16, 21, "L", 0, 0, Nothing, -1, False, 0.45)
        g.myCelText_ForVB(Trim(_patient.vGwangae), 9, 10, 16, 21, "L", 0, 0, Nothing, -1, False, 0.45)
        g.myCelText_ForVB(Trim(_patient.vTel), 11, 12, 13, 21, "L", 0, 0, Nothing, -1, False, 0.45)
        g.myCelText_ForVB(Trim(_patient.vJuso), 10, 11, 5, 21, "L", 0, 0, Nothing, -1, False, 0.45)

        g.Font("돋움", 15, FontStyle.Bold, GraphicsUnit.Point, 1, False)
        ' Footer text spans the full width in rows 37–39, below the frame.
        g.myCelText_ForVB("샘 플 병 원", 37, 39, 1, 29, "C", 0, 0, Nothing, -1, False, 0.45)

        ' 배경 그림 =======================
        Dim sPic As String = (Application.StartupPath & "\chartdata\기본56.bmp")
        ' If the background file is missing, the picture is skipped silently and the rest of the
        ' page still prints. Using disposes the Bitmap right after drawing, which frees the image
        ' file.
        If System.IO.File.Exists(sPic) Then
            Using MyImage As Image = New Bitmap(sPic)
                g.myDrawPic(MyImage, 19, 24, 28, 35, 0, 0, 0, 0)
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Draws the alternate chart form, with the same 30 by 40 layout and frame as CPrint66 but
    ''' different field rows. This form also has accident-related fields (가해자명, 보험사명, 차량번호) and a
    ''' vital-signs row.
    ''' </summary>
    Public Sub CPrint67(ByVal Sender As Object, ByVal e As PrintPageEventArgs)
        Dim g As New clsDrawPrint
        g.Set_Position(e, 30, 40, 0, 0)
        g.myDrawBox(1, 5, 29, 37)
        g.Font("바탕체", 22, FontStyle.Bold, GraphicsUnit.Point, 1, False)
        g.myCelText_ForVB("진 료 기 록 부", 1, 4, 1, 30, "C", 0, 0, Nothing, -1, False, 0.45)

        g.Font("돋움", 11, FontStyle.Bold, GraphicsUnit.Point, 1, False)

        g.myCelText_ForVB("등록번호:", 4, 5, 1, 4, "R", 0, 0, Nothing, -1, False, 0.45)
        ' Here the header shows vYuhyungMyung after the chart number, where CPrint66 shows
        ' vYuhyung.
        g.myCelText_ForVB(_chartRecord.Chart & "-" & _patient.vYuhyungMyung, 4, 5, 4, 12, "L", 0, 0, Nothing, -1, False, 0.45)
        g.myCelText_ForVB("초진일시:", 4, 5, 17, 21, "R", 0, 0, Nothing, -1, False, 0.45)
        g.myCelText_ForVB(Trim(_patient.vFirstYmd) & " " & Format(Now, "HH시 mm분"), 4, 5, 21, 29, "L", 0, 0, Nothing, -1, False, 0.45)

        ' Seven full-width rules, from row 6 to row 12, make the stacked rows of the field table.
        g.myDrawBox(1, 6, 29, 6)
        g.myDrawBox(1, 7, 29, 7)
        g.myDrawBox(1, 8, 29, 8)
        g.myDrawBox(1, 9, 29, 9)
        g.myDrawBox(1, 10, 29, 10)
        g.myDrawBox(1, 11, 29, 11)
        g.myDrawBox(1, 12, 29, 12)

        ' Vertical dividers of different lengths: some stop at row 6 or row 9 because the rows
        ' below hold fewer fields. Columns 6, 11, 16 and 21 cut only row 11–12 into the five
        ' vital-sign cells.
        g.myDrawBox(4, 5, 4, 11)
        g.myDrawBox(9, 5, 9, 9)
        g.myDrawBox(12, 5, 12, 9)
        g.myDrawBox(15, 5, 15, 6)

        g.myDrawBox(17, 5, 17, 6)
        g.myDrawBox(19, 5, 19, 10)
        g.myDrawBox(22, 5, 22, 10)
        g.myDrawBox(6, 11, 6, 12)
        g.myDrawBox(11, 11, 11, 12)
        g.myDrawBox(16, 11, 16, 12)
        g.myDrawBox(21, 11, 21, 12)

        g.myCelText_ForVB("수진자명", 5, 6, 1, 4, "C", 0, 0, Nothing, -1, False, 0.45)
        g.myCelText_ForVB("성별/연령", 5, 6, 9, 12, "C", 0, 0, Nothing, -1, False, 0.45)
        g.myCelText_ForVB("종별", 5, 6, 15, 17, "C", 0, 0, Nothing, -1, False, 0.45)
        g.myCelText_ForVB("주민번호", 5, 6, 19, 22, "C", 0, 0, Nothing, -1, False, 0.45)

        g.myCelText_ForVB("사업장기호", 6, 7, 1, 4, "C", 0, 0, Nothing, -1, False, 0.45)
        g.myCelText_ForVB("명칭", 6, 7, 9, 12, "C", 0, 0, Nothing, -1, False, 0.45)
        g.myCelText_ForVB("증번호", 6, 7, 19, 22, "C", 0, 0, Nothing, -1, False, 0.45)

        g.myCelText_ForVB("피보성명", 7, 8, 1, 4, "C", 0, 0, Nothing, -1, False, 0.45)
        g.myCelText_ForVB("피보주민", 7, 8, 9, 12, "C", 0, 0, Nothing, -1, False, 0.45)
        g.myCelText_ForVB("가해자명", 7, 8, 19, 22, "C", 0, 0, Nothing, -1, False, 0.45)

        g.myCelText_ForVB("관계", 8, 9, 1, 4, "C", 0, 0, Nothing, -1, False, 0.45)
        g.myCelText_ForVB("전화번호", 8, 9, 9, 12, "C", 0, 0, Nothing, -1, False, 0.45)
        g.myCelText_ForVB("보험사명", 8, 9, 19, 22, "C", 0, 0, Nothing, -1, False, 0.45)

        g.myCelText_ForVB("휴대폰번호", 9, 10, 1, 4, "C", 0, 0, Nothing, -1, False, 0.45)
        g.myCelText_ForVB("차량번호", 9, 10, 19, 22, "C", 0, 0, Nothing, -1, False, 0.45)

        g.myCelText_ForVB("주소", 10, 11, 1, 4, "C", 0, 0, Nothing, -1, False, 0.45)


        g.myCelText_ForVB("B.P", 11, 12, 1, 6, "L", 0, 0, Nothing, -1, False, 0.45)
        g.myCelText_ForVB("Temp.", 11, 12, 6, 11, "L", 0, 0, Nothing, -1, False, 0.45)
        g.myCelText_ForVB("Pulse.", 11, 12, 11, 16, "L", 0, 0, Nothing, -1, False, 0.45)
        g.myCelText_ForVB("Resp.", 11, 12, 16, 21, "L", 0, 0, Nothing, -1, False, 0.45)
        g.myCelText_ForVB("Note.", 11, 12, 21, 29, "L", 0, 0, Nothing, -1, False, 0.45)

        '바탕정보
        g.myCelText_ForVB(Trim(_patient.vSuname), 5, 6, 4, 9, "L", 0, 0, Nothing, -1, False, 0.45)

        g.Font("돋움", 11, FontStyle.Regular, GraphicsUnit.Point, 1, False)

        g.myCelText_ForVB(Trim(_patient.vSex) & "/" & Trim(_patient.vNai), 5, 6, 12, 15, "L", 0, 0, Nothing, -1, False, 0.45)
        g.myCelText_ForVB(Trim(_patient.vBoho), 5, 6, 17, 19, "L", 0, 0, Nothing, -1, False, 0.45)
        g.myCelText_ForVB(Trim(_patient.vJumin), 5, 6, 22, 29, "L", 0, 0, Nothing, -1, False, 0.45)

        g.myCelText_ForVB(Trim(_patient.vSaupkiho), 6, 7, 4, 9, "L", 0, 0, Nothing, -1, False, 0.45)
        ' These two lines split on _chartRecord.Yuhyung: unless it is 07, the workplace name fills
        ' the 명칭 cell. When it is 07, the insurer name fills the 보험사명 cell instead, so each record
        ' shows one or the other.
        If Trim(_chartRecord.Yuhyung) <> "07" Then g.myCelText_ForVB(Trim(_patient.vSaupkihoMyung), 6, 7, 12, 19, "L", 0, 0, Nothing, -1, False, 0.45)

        g.myCelText_ForVB(Trim(_patient.vJungNo), 6, 7, 22, 29, "L", 0, 0, Nothing, -1, False, 0.45)

        g.myCelText_ForVB(Trim(_patient.vPiboName), 7, 8, 4, 9, "L", 0, 0, Nothing, -1, False, 0.45)
        g.myCelText_ForVB(Trim(_patient.vPiboJumin), 7, 8, 12, 19, "L", 0, 0, Nothing, -1, False, 0.45)

        g.myCelText_ForVB(Trim(_patient.vGahaeName), 7, 8, 22, 29, "L", 0, 0, Nothing, -1, False, 0.45)

        g.myCelText_ForVB(Trim(_patient.vGwangae), 8, 9, 4, 9, "L", 0, 0, Nothing, -1, False, 0.45)
        g.myCelText_ForVB(Trim(_patient.vTel), 8, 9, 12, 19, "L", 0, 0, Nothing, -1, False, 0.45)
        If Trim(_chartRecord.Yuhyung) = "07" Then g.myCelText_ForVB(Trim(_patient.vBohumName), 8, 9, 22, 29, "L", 0, 0, Nothing, -1, False, 0.45)

        ' Mobile number and address each get a wide cell, spanning columns 4–19.
        g.myCelText_ForVB(Trim(_patient.vHptel), 9, 10, 4, 19, "L", 0, 0, Nothing, -1, False, 0.45)
        g.myCelText_ForVB(Trim(_patient.vCarNum), 9, 10, 22, 29, "L", 0, 0, Nothing, -1, False, 0.45)

        g.myCelText_ForVB(Trim(_patient.vJuso), 10, 11, 4, 19, "L", 0, 0, Nothing, -1, False, 0.45)

        g.Font("돋움", 12, FontStyle.Bold, GraphicsUnit.Point, 1, False)

        ' Only the heading label is printed here, in 12-point bold.
        g.myCelText_ForVB("C.C : ", 13, 14, 2, 19, "L", 0, 0, Nothing, -1, False, 0.45)

        g.Font("돋움", 15, FontStyle.Bold, GraphicsUnit.Point, 1, False)
        g.myCelText_ForVB("예 시 의 원", 37, 39, 1, 29, "C", 0, 0, Nothing, -1, False, 0.45)


        ' 배경 그림 =======================
        Dim sPic As String = (Application.StartupPath & "\chartdata\기본차트.bmp")
        ' Same optional picture handling as CPrint66, but with a different file and a different
        ' placement.
        If System.IO.File.Exists(sPic) Then
            Using MyImage As Image = New Bitmap(sPic)
                g.myDrawPic(MyImage, 20, 13, 28, 24, 0, 0, 0, 0)
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Sets up a 53 by 80 layout. It then hands the drawer and the event args to Drawchart58 along
    ''' with _patient.Chk, so the page content comes from that routine.
    ''' </summary>
    Public Sub CPrint64_58(ByVal Sender As Object, ByVal e As PrintPageEventArgs)
        Dim g As New clsDrawPrint
        g.Set_Position(e, 53, 80, 0, 0)
        Call Drawchart58(Sender, e, g, _patient.Chk)
    End Sub

    ''' <summary>
    ''' Same setup as CPrint64_58 but delegates to Drawchart64. The two differ only in which drawing
    ''' routine receives the prepared g.
    ''' </summary>
    Public Sub CPrint64_64(ByVal Sender As Object, ByVal e As PrintPageEventArgs)
        Dim g As New clsDrawPrint
        g.Set_Position(e, 53, 80, 0, 0)
        Call Drawchart64(Sender, e, g, _patient.Chk)
    End Sub

End Class
