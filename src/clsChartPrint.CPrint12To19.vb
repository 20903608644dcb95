' Four page-print handlers on the partial class place patient chart data onto a printed page
' through the pelnodexDrawPrint drawing helper. Each handler makes its own helper and calls
' Set_Position with the event's PrintPageEventArgs. It then alternates Font calls with text calls
' that name a row range, a column range and an alignment. All of them read the same shared class
' state, _chartRecord and _patient. CPrint12 also reads WKSREC and ByungsilQuery, and CPrint14
' reads WSREC. Only CPrint12 draws frames and rules; the other three place text at fixed cells and
' draw no lines.
Option Strict Off
Option Explicit On

Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model

Imports System.Math
Imports MySql.Data.MySqlClient
Imports FarPoint.Win
Imports FarPoint.Win.Spread.CellType
Imports System.Drawing.Printing
Imports System.Drawing
Imports pelnodexCalculateStructure.clsCalculateStructure
Imports pelnodexModCommon
Imports ConvenientLib
Partial Public Class clsChartPrint

    ''' <summary>
    ''' Builds a complete medical record cover page on its own. The parts are a title, a header
    ''' line, a ruled grid of insurance and patient fields, vital-sign labels, a ruled treatment
    ''' area and the clinic name under the frame.
    ''' </summary>
    Public Sub CPrint12(Sender As Object, e As PrintPageEventArgs) '가장 바깥쪽 틀 box
        Dim g As New pelnodexDrawPrint.clsDrawPrint
        ' Taken from the clock at print time, so each printed page shows when it was printed. This
        ' is separate from _patient.vTime, which is printed after the "X - NO :" label.
        Dim vTime As String = Format(Date.Now, "HH:mm")
        ' Every coordinate used later in this method is interpreted through this set-up, so it has
        ' to come before any drawing.
        g.Set_Position(e, 53, 74, 0, 0)
        g.myDrawBox(2, 5, 52, 67.5)
        g.Font("바탕", 22, FontStyle.Bold Or FontStyle.Underline, GraphicsUnit.Point, 1, False)
        g.myCelText_ForVB("진   료   기   록   부", 5.7, 7.7, 2, 52, "C", 0, 0, Nothing, -1, False, 0.45)
        g.Font("바탕", 11, FontStyle.Regular, GraphicsUnit.Point, 1, False)
        g.myCelText_ForVB("등록번호:", 11, 12, 1, 9, "C", 0, 0, Nothing, -1, False, 0.45)
        g.Font("바탕", 13, FontStyle.Bold, GraphicsUnit.Point, 1, False)
        ' Header value joins the chart number and the Yuhyung code with " - ", drawn bold at 13 pt
        ' before the font drops back to 11 pt for the labels.
        g.myCelText_ForVB(_chartRecord.Chart & " - " & _chartRecord.Yuhyung, 11, 12, 7, 20, "L", 0, 0, Nothing, -1, False, 0.45)
        g.Font("바탕", 11, FontStyle.Regular, GraphicsUnit.Point, 1, False)
        g.myCelText_ForVB("X - NO :", 11, 12, 17, 23, "C", 0, 0, Nothing, -1, False, 0.45)
        g.myCelText_ForVB(_patient.vTime, 11, 12, 22, 28, "L", 0, 0, Nothing, -1, False, 0.45)
        g.myCelText_ForVB("초진일:", 11, 12, 29, 34, "C", 0, 0, Nothing, -1, False, 0.45)
        g.myCelText_ForVB(_patient.vFirstYmd, 11, 12, 33, 44, "L", 0, 0, Nothing, -1, False, 0.45)
        g.myCelText_ForVB("시간 (", 11, 12, 43, 47, "L", 0, 0, Nothing, -1, False, 0.45)
        g.myCelText_ForVB(vTime, 11, 12, 46, 49, "L", 0, 0, Nothing, -1, False, 0.45)
        g.myCelText_ForVB(" )", 11, 12, 49, 50, "L", 0, 0, Nothing, -1, False, 0.45)

        ' Passing the same y twice gives a horizontal rule, and the same x twice gives a vertical
        ' one. The grid below is built from such degenerate boxes rather than from a table.
        g.myDrawBox(2, 12.5, 52, 12.5)
        g.myDrawBox(30, 12.5, 30, 14.5)
        g.myDrawBox(7, 12.5, 7, 22.5)
        g.myDrawBox(16, 12.5, 16, 20.5)
        ' Labels sit in columns 2 to 7 and their values start at column 7. The vertical rule at
        ' x=7 drawn above is the divider between them.
        g.myCelText_ForVB("수진자명", 13, 14, 2, 8, "L", 0, 0, Nothing, -1, False, 0.45)
        g.Font("바탕", 13, FontStyle.Bold, GraphicsUnit.Point, 1, False)
        ' Only the patient name is switched to bold, so the regular font is restored straight
        ' after.
        g.myCelText_ForVB(_chartRecord.Suname, 13, 14, 7, 20, "L", 0, 0, Nothing, -1, False, 0.45)
        g.Font("바탕", 11, FontStyle.Regular, GraphicsUnit.Point, 1, False)
        g.myCelText_ForVB("사업기호", 15, 16, 2, 8, "L", 0, 0, Nothing, -1, False, 0.45)
        g.myCelText_ForVB(_patient.vSaupkiho, 15, 16, 7, 18, "L", 0, 0, Nothing, -1, False, 0.45)
        g.myCelText_ForVB("피보성명", 17, 18, 2, 8, "L", 0, 0, Nothing, -1, False, 0.45)
        g.myCelText_ForVB(_patient.vPiboName, 17, 18, 7, 18, "L", 0, 0, Nothing, -1, False, 0.45)
        g.myCelText_ForVB("관     계", 19, 20, 2, 9, "L", 0, 0, Nothing, -1, False, 0.45)
        g.myCelText_ForVB(_patient.vGwangae, 19, 20, 7, 18, "L", 0, 0, Nothing, -1, False, 0.45)
        g.myCelText_ForVB("주     소", 21, 22, 2, 9, "L", 0, 0, Nothing, -1, False, 0.45)
        g.myCelText_ForVB(_patient.vJuso, 21, 22, 7, 35, "L", 0, 0, Nothing, -1, False, 0.45)
        g.myDrawBox(22, 12.5, 22, 20.5)
        g.myCelText_ForVB("성별/연령", 13, 14, 16, 22, "L", 0, 0, Nothing, -1, False, 0.45)
        g.myCelText_ForVB(_patient.vNai & "/" & _patient.vSex, 13, 14, 22, 27, "L", 0, 0, Nothing, -1, False, 0.45)
        g.myCelText_ForVB("명      칭", 15, 16, 16, 22, "L", 0, 0, Nothing, -1, False, 0.45)
        g.myCelText_ForVB(_patient.vSaupkihoMyung, 15, 16, 22, 36, "L", 0, 0, Nothing, -1, False, 0.45)
        g.myCelText_ForVB("피보주민", 17, 18, 16, 22, "L", 0, 0, Nothing, -1, False, 0.45)
        g.myCelText_ForVB(_patient.vPiboJumin, 17, 18, 22, 35, "L", 0, 0, Nothing, -1, False, 0.45)
        g.myCelText_ForVB("전화번호", 19, 20, 16, 22, "L", 0, 0, Nothing, -1, False, 0.45)
        ' The mobile number is drawn one row above the landline, so both numbers share the 전화번호
        ' value column.
        g.myCelText_ForVB(_patient.vHptel, 18, 19, 22, 35, "L", 0, 0, Nothing, -1, False, 0.45)
        g.myCelText_ForVB(_patient.vTel, 19, 20, 22, 35, "L", 0, 0, Nothing, -1, False, 0.45)
        g.myDrawBox(27, 12.5, 27, 14.5)
        ' The insurance type name is printed every time. The 보호 value beside it is added only when
        ' it is not blank after trimming.
        g.myCelText_ForVB(Trim(_patient.vYuhyungMyung), 13, 14, 27, 30, "L", 0, 0, Nothing, -1, False, 0.45)
        If Trim(_patient.vBoho) <> "" Then
            g.myCelText_ForVB(_patient.vBoho, 13, 14, 30, 37, "L", 0, 0, Nothing, -1, False, 0.45)
        End If
        g.myDrawBox(35, 12.5, 35, 22.5)
        g.myDrawBox(40, 12.5, 40, 22.5)
        g.myCelText_ForVB("주민번호", 13, 14, 35, 41, "L", 0, 0, Nothing, -1, False, 0.45)
        g.myCelText_ForVB(_patient.vJumin, 13, 14, 40, 52, "L", 0, 0, Nothing, -1, False, 0.45)
        g.myCelText_ForVB("증 번 호", 15, 16, 35, 41, "L", 0, 0, Nothing, -1, False, 0.45)
        g.myCelText_ForVB(_patient.vJungNo, 15, 16, 40, 52, "L", 0, 0, Nothing, -1, False, 0.45)
        ' Code "08" switches the three right-hand labels to a second wording. Every other code
        ' gets the 가해자명, 사고일자 and 차량번호 wording.
        If _chartRecord.Yuhyung = "08" Then
            g.myCelText_ForVB("성립기호", 17, 18, 35, 41, "L", 0, 0, Nothing, -1, False, 0.45)
        Else
            g.myCelText_ForVB("가해자명", 17, 18, 35, 41, "L", 0, 0, Nothing, -1, False, 0.45)
        End If
        ' This is a string comparison, not a numeric one. "07", "08" and "10" pass, but "05"
        ' fails, so for "05" the label is drawn and the value cell stays empty.
        If _chartRecord.Yuhyung >= "07" Then
            g.myCelText_ForVB(_patient.vGahaeName, 17, 18, 40, 52, "L", 0, 0, Nothing, -1, False, 0.45)
        End If
        If _chartRecord.Yuhyung = "08" Then
            g.myCelText_ForVB("발생일자", 19, 20, 35, 41, "L", 0, 0, Nothing, -1, False, 0.45)
        Else
            g.myCelText_ForVB("사고일자", 19, 20, 35, 41, "L", 0, 0, Nothing, -1, False, 0.45)
        End If
        If _chartRecord.Yuhyung >= "07" Then
            g.myCelText_ForVB(_patient.vSagoYmd, 19, 20, 40, 53, "L", 0, 0, Nothing, -1, False, 0.45)
        End If
        If _chartRecord.Yuhyung = "08" Then
            g.myCelText_ForVB("업체명칭", 21, 22, 35, 41, "L", 0, 0, Nothing, -1, False, 0.45)
        Else
            g.myCelText_ForVB("차량번호", 21, 22, 35, 41, "L", 0, 0, Nothing, -1, False, 0.45)
        End If
        If _chartRecord.Yuhyung >= "07" Then
            g.myCelText_ForVB(_patient.vCarNum, 21, 22, 40, 52, "L", 0, 0, Nothing, -1, False, 0.45)
        End If
        g.myCelText_ForVB("CT - NO", 23, 24, 2, 9, "L", 0, 0, Nothing, -1, False, 0.45)
        g.myDrawBox(7, 22.5, 7, 24.5)
        g.myDrawBox(16, 22.5, 16, 24.5)
        g.myDrawBox(22, 22.5, 22, 24.5)
        g.myDrawBox(35, 22.5, 35, 24.5)
        g.myDrawBox(40, 22.5, 40, 24.5)
        g.myCelText_ForVB("입 원 실", 23, 24, 16, 22, "L", 0, 0, Nothing, -1, False, 0.45)
        ' An empty or blank result skips the room number entirely rather than printing a
        ' zero-filled mask.
        Dim Byungsil As String = ByungsilQuery()
        If Trim(Byungsil) <> "" Then
            ' Val keeps only the leading numeric part, and the mask pads on the left. For example,
            ' "1234" becomes 1234 and then prints as "000-0012-34".
            g.myCelText_ForVB(Format(Val(Byungsil), "000-0000-00"), 23, 24, 22, 35, "L", 0, 0, Nothing, -1, False, 0.45)
        End If
        g.myCelText_ForVB("담당자명", 23, 24, 35, 41, "L", 0, 0, Nothing, -1, False, 0.45)
        ' Horizontal rules every 2 units from 14.5 to 24.5 close each field row. Text rows such as
        ' 15 to 16 fall between neighbouring rules.
        g.myDrawBox(2, 14.5, 52, 14.5)
        g.myDrawBox(2, 16.5, 52, 16.5)
        g.myDrawBox(2, 18.5, 52, 18.5)
        g.myDrawBox(2, 20.5, 52, 20.5)
        g.myDrawBox(2, 22.5, 52, 22.5)
        g.myDrawBox(2, 24.5, 52, 24.5)

        ' The vital-sign labels only print headings. No measured values are placed beside them.
        g.Font("바탕", 12, FontStyle.Regular, GraphicsUnit.Point, 1, False)
        g.myCelText_ForVB("T.    P.    R.", 25, 26, 2, 9, "L", 0, 0, Nothing, -1, False, 0.45)
        g.myCelText_ForVB("B.   P.", 25, 26, 14, 25, "L", 0, 0, Nothing, -1, False, 0.45)
        g.myCelText_ForVB("B.   W.", 25, 26, 23, 52, "L", 0, 0, Nothing, -1, False, 0.45)

        ' The treatment heading sits between the rules at 51.5 and 53.5. The rules continue every
        ' 2 units down to 65.5, and the frame bottom at 67.5 closes the last row.
        g.myCelText_ForVB("TREATMENT     &     PROGRESS", 52, 53, 1, 52, "C", 0, 0, Nothing, -1, False, 0.45)
        g.myDrawBox(2, 51.5, 52, 51.5)
        g.myDrawBox(2, 53.5, 52, 53.5)
        g.myDrawBox(2, 55.5, 52, 55.5)
        g.myDrawBox(2, 57.5, 52, 57.5)
        g.myDrawBox(2, 59.5, 52, 59.5)
        g.myDrawBox(2, 61.5, 52, 61.5)
        g.myDrawBox(2, 63.5, 52, 63.5)
        g.myDrawBox(2, 65.5, 52, 65.5)
        ' This vertical rule splits the treatment area into two columns from just under the
        ' heading down to the frame bottom.
        g.myDrawBox(27, 53.5, 27, 67.5)

        g.Font("바탕", 18, FontStyle.Regular, GraphicsUnit.Point, 1, False)
        ' The clinic name is looked up in WKSREC by the numeric value of vSaup. A blank or
        ' non-numeric vSaup gives Val 0 and therefore index 0. It prints on rows 68 to 70, below
        ' the outer frame, which ends at 67.5.
        g.myCelText_ForVB(WKSREC(CInt(Val(_patient.vSaup))).SangHo, 68, 70, 2, 52, "C", 0, 0, Nothing, -1, False, 0.45)
    End Sub
    ''' <summary>
    ''' Places the field values only, with no lines or labels, at positions chosen by the print
    ''' setting in WSREC.ChartPrt.
    ''' </summary>
    Public Sub CPrint14(Sender As Object, e As PrintPageEventArgs)
        Dim g As New pelnodexDrawPrint.clsDrawPrint
        g.Set_Position(e, 53, 74, 0, 0)
        g.Font("바탕", 13, FontStyle.Bold, GraphicsUnit.Point, 1, False)
        ' Under Option Strict Off the string "53" is converted to a number for the comparison. A
        ' ChartPrt whose third and fourth characters are "53" gives 53 = 53 and takes the first
        ' layout. In that layout the header, name and address rows each sit one row higher than in
        ' the Else branch.
        If Val(Mid(WSREC.ChartPrt, 3, 2)) = "53" Then
            ' The bold 13 pt font set above applies to the chart line and the name, and the font
            ' switches to 11 pt only after the name is drawn.
            g.myCelText_ForVB(_chartRecord.Chart & " - " & _chartRecord.Yuhyung & " (" & Trim(_patient.vYuhyungMyung) & ")", 7, 8, 6, 35, "L", 0, 0, Nothing, -1, False, 0.45)
            If Trim(_patient.vBoho) <> "" Then
                g.myCelText_ForVB(Trim(_patient.vBoho), 7, 8, 23, 30, "L", 0, 0, Nothing, -1, False, 0.45)
            End If
            g.myCelText_ForVB(_patient.vFirstYmd, 7, 8, 39, 50, "L", 0, 0, Nothing, -1, False, 0.45)
            g.myCelText_ForVB(_chartRecord.Suname, 9, 10, 7, 20, "L", 0, 0, Nothing, -1, False, 0.45)
            g.Font("바탕", 11, FontStyle.Regular, GraphicsUnit.Point, 1, False)
            g.myCelText_ForVB(_patient.vNai, 9, 10, 24, 30, "L", 0, 0, Nothing, -1, False, 0.45)
            g.myCelText_ForVB(" / " & _patient.vSex, 9, 10, 27, 36, "L", 0, 0, Nothing, -1, False, 0.45)
            g.myCelText_ForVB(_patient.vJumin, 9, 10, 38, 52, "L", 0, 0, Nothing, -1, False, 0.45)
            g.myCelText_ForVB(_patient.vJuso, 16, 17, 7, 35, "L", 0, 0, Nothing, -1, False, 0.45)
            g.myCelText_ForVB(_patient.vTel, 16, 17, 38, 52, "L", 0, 0, Nothing, -1, False, 0.45)
        Else
            g.myCelText_ForVB(_chartRecord.Chart & " - " & _chartRecord.Yuhyung & " (" & Trim(_patient.vYuhyungMyung) & ")", 8, 9, 6, 35, "L", 0, 0, Nothing, -1, False, 0.45)
            If Trim(_patient.vBoho) <> "" Then
                g.myCelText_ForVB(Trim(_patient.vBoho), 8, 9, 23, 30, "L", 0, 0, Nothing, -1, False, 0.45)
            End If
            g.myCelText_ForVB(_patient.vFirstYmd, 8, 9, 39, 50, "L", 0, 0, Nothing, -1, False, 0.45)
            g.myCelText_ForVB(_chartRecord.Suname, 10, 11, 7, 20, "L", 0, 0, Nothing, -1, False, 0.45)
            g.Font("바탕", 11, FontStyle.Regular, GraphicsUnit.Point, 1, False)
            g.myCelText_ForVB(_patient.vNai, 10, 11, 24, 30, "L", 0, 0, Nothing, -1, False, 0.45)
            g.myCelText_ForVB(" / " & _patient.vSex, 10, 11, 27, 36, "L", 0, 0, Nothing, -1, False, 0.45)
            g.myCelText_ForVB(_patient.vJumin, 10, 11, 38, 52, "L", 0, 0, Nothing, -1, False, 0.45)
            g.myCelText_ForVB(_patient.vJuso, 17, 18, 7, 35, "L", 0, 0, Nothing, -1, False, 0.45)
            g.myCelText_ForVB(_patient.vTel, 17, 18, 38, 52, "L", 0, 0, Nothing, -1, False, 0.45)
        End If
        ' Reset here because the fields below use the same rows in both layouts and must not
        ' depend on which branch ran last.
        g.Font("바탕", 11, FontStyle.Regular, GraphicsUnit.Point, 1, False)
        g.myCelText_ForVB(_patient.vSaupkiho, 12, 13, 7, 18, "L", 0, 0, Nothing, -1, False, 0.45)
        g.myCelText_ForVB(_patient.vPiboName, 14, 15, 7, 18, "L", 0, 0, Nothing, -1, False, 0.45)
        g.myCelText_ForVB(_patient.vGwangae, 14, 15, 22, 28, "L", 0, 0, Nothing, -1, False, 0.45)
        g.myCelText_ForVB(_patient.vSaupkihoMyung, 12, 13, 22, 36, "L", 0, 0, Nothing, -1, False, 0.45)
        g.myCelText_ForVB(_patient.vJungNo, 12, 13, 38, 52, "L", 0, 0, Nothing, -1, False, 0.45)
        g.myCelText_ForVB(_patient.vPiboJumin, 14, 15, 38, 52, "L", 0, 0, Nothing, -1, False, 0.45)
    End Sub

    ''' <summary>
    ''' Places chart values only, with the chart number at the top and the insurance and patient
    ''' block in rows 61 to 72 near the page foot.
    ''' </summary>
    Public Sub CPrint18(Sender As Object, e As PrintPageEventArgs)
        Dim g As New pelnodexDrawPrint.clsDrawPrint
        g.Set_Position(e, 53, 74, 0, 0)
        g.Font("바탕", 14, FontStyle.Bold, GraphicsUnit.Point, 1, False)
        ' For code "05" the 보호 value is added in parentheses. It is trimmed but not checked for
        ' blank, so an empty value prints as "()".
        If _chartRecord.Yuhyung = "05" Then
            g.myCelText_ForVB(_chartRecord.Chart & "-" & _chartRecord.Yuhyung & "(" & Trim(_patient.vBoho) & ")", 4, 6, 6, 20, "L", 0, 0, Nothing, -1, False, 0.45)
        Else
            g.myCelText_ForVB(_chartRecord.Chart & "-" & _chartRecord.Yuhyung, 4, 6, 6, 20, "L", 0, 0, Nothing, -1, False, 0.45)
        End If
        g.Font("바탕", 11, FontStyle.Regular, GraphicsUnit.Point, 1, False)
        ' The business code is trimmed here, while the name beside it is printed as stored.
        g.myCelText_ForVB(Trim(_patient.vSaupkiho), 61, 63, 18, 32, "L", 0, 0, Nothing, -1, False, 0.45)
        g.myCelText_ForVB(_patient.vSaupkihoMyung, 61, 63, 26, 42, "L", 0, 0, Nothing, -1, False, 0.45)
        g.myCelText_ForVB(_patient.vFirstYmd, 61, 63, 39, 50, "L", 0, 0, Nothing, -1, False, 0.45)
        g.myCelText_ForVB(_patient.vPiboName, 63, 65, 9, 22, "L", 0, 0, Nothing, -1, False, 0.45)
        g.myCelText_ForVB(_patient.vJungNo, 63, 65, 26, 42, "L", 0, 0, Nothing, -1, False, 0.45)
        g.myCelText_ForVB(_patient.vPiboJumin, 63, 65, 39, 50, "L", 0, 0, Nothing, -1, False, 0.45)
        g.Font("바탕", 13, FontStyle.Bold, GraphicsUnit.Point, 1, False)
        ' The name comes from _patient here, while CPrint12, CPrint14 and CPrint19 take it from
        ' _chartRecord.Suname.
        g.myCelText_ForVB(_patient.vSuname, 65, 67, 9, 22, "L", 0, 0, Nothing, -1, False, 0.45)
        g.Font("바탕", 11, FontStyle.Regular, GraphicsUnit.Point, 1, False)
        g.myCelText_ForVB(_patient.vSex, 65, 67, 26, 35, "L", 0, 0, Nothing, -1, False, 0.45)
        g.myCelText_ForVB(_patient.vNai, 65, 67, 31, 38, "L", 0, 0, Nothing, -1, False, 0.45)
        g.myCelText_ForVB(_patient.vJumin, 65, 67, 39, 50, "L", 0, 0, Nothing, -1, False, 0.45)
        ' The value is read as fixed positions of a yyyyMMdd string: characters 1 to 4 for the
        ' year, 5 to 6 for the month and 7 to 8 for the day. A shorter string does not raise an
        ' error, because Left and Mid return what exists, so missing parts print empty.
        g.myCelText_ForVB(Left(_chartRecord.Chymd, 4) & "년 " & Mid(_chartRecord.Chymd, 5, 2) & "월 " & Mid(_chartRecord.Chymd, 7, 2) & "일", 68, 69, 9, 22, "L", 0, 0, Nothing, -1, False, 0.45)
        g.myCelText_ForVB(_patient.vTel, 68, 69, 26, 40, "L", 0, 0, Nothing, -1, False, 0.45)
        g.myCelText_ForVB(_patient.vHptel, 68, 69, 39, 50, "L", 0, 0, Nothing, -1, False, 0.45)
        g.myCelText_ForVB(_patient.vJuso, 70, 72, 9, 50, "L", 0, 0, Nothing, -1, False, 0.45)
        g.myCelText_ForVB(_patient.vChart, 70, 72, 39, 50, "L", 0, 0, Nothing, -1, False, 0.45)
    End Sub
    ''' <summary>
    ''' Places the field values only, with the insurance type on its own line above the chart number
    ''' and three columns of values starting at columns 9, 23 and 39.
    ''' </summary>
    Public Sub CPrint19(Sender As Object, e As PrintPageEventArgs)

        Dim g As New pelnodexDrawPrint.clsDrawPrint
        g.Set_Position(e, 53, 74, 0, 0)
        g.Font("바탕", 13, FontStyle.Bold, GraphicsUnit.Point, 1, False)
        ' Unlike CPrint14, the Yuhyung code and its trimmed name are printed without the chart
        ' number, which gets its own cell on the next row.
        g.myCelText_ForVB(_chartRecord.Yuhyung & " (" & Trim(_patient.vYuhyungMyung) & ")", 8, 10, 33, 53, "L", 0, 0, Nothing, -1, False, 0.45)
        g.myCelText_ForVB(_chartRecord.Chart, 10, 12, 9, 30, "L", 0, 0, Nothing, -1, False, 0.45)
        g.myCelText_ForVB(_patient.vFirstYmd, 10, 12, 33, 50, "L", 0, 0, Nothing, -1, False, 0.45)
        g.myCelText_ForVB(_chartRecord.Suname, 12, 14, 9, 20, "L", 0, 0, Nothing, -1, False, 0.45)
        g.Font("바탕", 11, FontStyle.Regular, GraphicsUnit.Point, 1, False)
        g.myCelText_ForVB(_patient.vNai, 12, 14, 23, 30, "L", 0, 0, Nothing, -1, False, 0.45)
        ' The " / " prefix separates sex from the age printed just to the left, because the two
        ' cells overlap in columns 25 to 30.
        g.myCelText_ForVB(" / " & _patient.vSex, 12, 14, 25, 36, "L", 0, 0, Nothing, -1, False, 0.45)
        g.myCelText_ForVB(_patient.vJumin, 12, 14, 39, 53, "L", 0, 0, Nothing, -1, False, 0.45)
        g.myCelText_ForVB(_patient.vSaupkiho, 14, 16, 9, 20, "L", 0, 0, Nothing, -1, False, 0.45)
        g.myCelText_ForVB(_patient.vSaupkihoMyung, 14, 16, 23, 36, "L", 0, 0, Nothing, -1, False, 0.45)
        g.myCelText_ForVB(_patient.vJungNo, 14, 16, 39, 53, "L", 0, 0, Nothing, -1, False, 0.45)
        g.myCelText_ForVB(_patient.vPiboName, 17, 18, 9, 20, "L", 0, 0, Nothing, -1, False, 0.45)
        g.myCelText_ForVB(_patient.vGwangae, 17, 18, 23, 36, "L", 0, 0, Nothing, -1, False, 0.45)
        ' Blank 보호 values are skipped, so the third column of this row stays empty rather than
        ' showing spaces.
        If Trim(_patient.vBoho) <> "" Then
            g.myCelText_ForVB(Trim(_patient.vBoho), 17, 18, 39, 53, "L", 0, 0, Nothing, -1, False, 0.45)
        End If
        ' The address and telephone share rows 19 to 20. The address is limited to column 35 so it
        ' ends before the telephone starts at column 39.
        g.myCelText_ForVB(_patient.vJuso, 19, 20, 9, 35, "L", 0, 0, Nothing, -1, False, 0.45)
        g.myCelText_ForVB(_patient.vTel, 19, 20, 39, 53, "L", 0, 0, Nothing, -1, False, 0.45)
    End Sub

End Class
