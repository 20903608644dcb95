' Three page-print handlers for the PrintPage signature each draw one filled-in form from the
' patient and chart-record fields this partial class holds. Each handler builds a fresh drawing
' helper, shifts its origin with Set_Position, and then draws grid lines, labels and values at
' cell coordinates. CPrint59 prints values only, with no grid or labels of its own. The other two
' handlers draw their own grids and labels and may add bitmaps from the chartdata folder beside
' the executable. Nothing sets HasMorePages, so each handler yields a single page, and _patient
' must be loaded first, as must _chartRecord for CPrint61 and CPrint62.
Option Strict Off
Option Explicit On

Imports System.Drawing
Imports pelnodexDrawPrint.clsDrawPrint
Imports pelnodexModels.CommXml
Partial Public Class clsChartPrint

    Public Sub CPrint59(Sender As Object, e As System.Drawing.Printing.PrintPageEventArgs) '복지부보고서(장건강검진)

        ' A new helper per call means no font or position carries over from an earlier page or
        ' handler.
        Dim g As New pelnodexDrawPrint.clsDrawPrint()

        g.Set_Position(e, 75 - 22, 162 - 88, 0, 0) '세로 ,가로 로.,

        g.Font("바탕", 13, FontStyle.Bold)

        ' The heading joins chart number and type code with " - ", so chart 123 with type 04
        ' prints "NO.  123 - 04".
        g.myCelText_ForVB("NO.  " + _patient.vChart + " - " + _patient.vYuhyung, 9, 12, 2, 25)

        ' Trim lets space-padded codes still match; any code other than these three prints no
        ' check mark at all.
        If Trim(_patient.vYuhyung) = "04" Then
            g.myCelText_ForVB("√", 10, 12, 42, 46, Align:="L")
        ElseIf Trim(_patient.vYuhyung) = "06" Then
            g.myCelText_ForVB("√", 10, 12, 45, 48, Align:="C")
        ElseIf Trim(_patient.vYuhyung) = "05" Then
            g.myCelText_ForVB("√", 10, 12, 49, 52, Align:="L")
        End If

        g.Font("바탕", 11, FontStyle.Bold)

        ' Only the name uses the 11-point bold font set just above; every value after the next
        ' font call is 10-point regular.
        g.myCelText_ForVB(_patient.vSuname, 11, 14, 7, 15, Align:="L")

        g.Font("바탕", 10, FontStyle.Regular)

        g.myCelText_ForVB(_patient.vFirstYmd, 11, 14, 23, 36, Align:="L")

        ' These five rows (14–16 down to 20–22) stack directly below the name row 11–14, two units
        ' apart, with values in left and right column bands.
        g.myCelText_ForVB(_patient.vPiboName, 14, 16, 7, 15, Align:="L")
        g.myCelText_ForVB(_patient.vJumin, 14, 16, 23, 35, Align:="L")
        g.myCelText_ForVB(_patient.vSex, 14, 16, 41, 46, Align:="L")
        g.myCelText_ForVB(_patient.vNai, 14, 16, 47, 52, Align:="L")
        g.myCelText_ForVB(_patient.vGwangae, 16, 18, 7, 15, Align:="L")
        g.myCelText_ForVB(_patient.vJuso, 16, 18, 23, 50, Align:="L")
        g.myCelText_ForVB(_patient.vSaupkiho, 18, 20, 7, 15, Align:="L")
        g.myCelText_ForVB(_patient.vTel, 18, 20, 26, 38, Align:="L")
        g.myCelText_ForVB(_patient.vHptel, 18, 20, 40, 52, Align:="L")
        g.myCelText_ForVB(_patient.vJungNo, 20, 22, 7, 51, Align:="L")

    End Sub
    ''' <summary>
    ''' Builds a chart page with its own ruled header table, English section captions, note lines
    ''' and optional images.
    ''' </summary>
    Public Sub CPrint61(Sender As Object, e As System.Drawing.Printing.PrintPageEventArgs)
        Dim g As New pelnodexDrawPrint.clsDrawPrint()
        Dim vBuf As String

        ' Overwritten by the first image path below before it is ever read.
        vBuf = Format(Now, "HH:mm")

        g.Set_Position(e, 30, 95 - 46, 0, 0) '세로 ,가로 로.,

        ' The two rectangles cover rows 8–12 (patient table) and 14–46 (clinical section), both
        ' spanning columns 1–28.
        g.myDrawBox(1, 8, 28, 12)
        g.myDrawBox(1, 14, 28, 46)

        g.Font("돋움", 22, FontStyle.Bold)
        g.myCelText_ForVB("Clinical Chart", 4, 5, 1, 28, Align:="C")


        g.Font("돋움", 11, FontStyle.Bold)
        g.myCelText_ForVB("차트번호: ", 7, 8, 1, 5)
        ' The number comes from _chartRecord but the type name from _patient, so both must
        ' describe the same chart.
        g.myCelText_ForVB(_chartRecord.chart + "-" + _patient.vYuhyungMyung, 7, 8, 5, 12)

        ' The category value is shown only for type "05"; this tests _chartRecord.yuhyung, not the
        ' patient's own type field.
        If Trim(_chartRecord.yuhyung) = "05" Then
            g.myCelText_ForVB("종 별: ", 7, 8, 13, 15)
            g.myCelText_ForVB(Trim(_patient.vBoho), 7, 8, 15, 20)

        End If

        g.myCelText_ForVB("초진일자: ", 7, 8, 20, 23)
        g.myCelText_ForVB(Trim(_patient.vFirstYmd), 7, 8, 23, 29)

        ' Horizontal rules at rows 9, 10 and 11 split the 8–12 box into four rows; the vertical
        ' rules below then cut each row into the label/value cells used next.
        g.myDrawBox(1, 9, 28, 9)
        g.myDrawBox(1, 10, 28, 10)
        g.myDrawBox(1, 11, 28, 11)

        g.myDrawBox(5, 8, 5, 12)
        g.myDrawBox(11, 8, 11, 11)
        g.myDrawBox(14, 8, 14, 10)
        g.myDrawBox(15, 10, 15, 11)
        g.myDrawBox(20, 8, 20, 9)
        g.myDrawBox(20, 10, 20, 11)
        g.myDrawBox(22, 10, 22, 11)
        g.myDrawBox(23, 8, 23, 9)
        g.myDrawBox(24, 10, 24, 11)
        g.myDrawBox(26, 10, 26, 11)
        g.Font("돋움", 10, FontStyle.Bold)

        ' Each label's column span ends on a vertical rule drawn above, e.g. "피보험자" at columns 1–5
        ' meets the rule at column 5.
        g.myCelText_ForVB("피보험자", 8, 9, 1, 5, Align:="C")
        g.myCelText_ForVB("전화번호", 8, 9, 11, 14, Align:="C")
        g.myCelText_ForVB("증 번 호", 8, 9, 20, 23, Align:="C")

        g.myCelText_ForVB("조합기호", 9, 10, 1, 5, Align:="C")
        g.myCelText_ForVB("조합명칭", 9, 10, 11, 14, Align:="C")
        g.myCelText_ForVB("수 진 자", 10, 11, 1, 5, Align:="C")

        g.myCelText_ForVB("주민등록번호", 10, 11, 11, 15, Align:="C")
        g.myCelText_ForVB("나이", 10, 11, 20, 22, Align:="C")
        g.myCelText_ForVB("성별", 10, 11, 24, 26, Align:="C")

        g.myCelText_ForVB("주   소", 11, 12, 1, 5, Align:="C")
        g.Font("굴림", 10, FontStyle.Regular)

        ' Values start where their label's cell ends, e.g. phone label ends at 14 and the phone
        ' value runs 14–20 up to the next rule.
        g.myCelText_ForVB(_patient.vPiboName, 8, 9, 5, 11, Align:="L")
        g.myCelText_ForVB(_patient.vTel, 8, 9, 14, 20, Align:="L")
        g.myCelText_ForVB(_patient.vJungNo, 8, 9, 23, 28, Align:="L")

        g.myCelText_ForVB(_patient.vSaupkiho, 9, 10, 5, 11, Align:="L")
        g.myCelText_ForVB(_patient.vSaupkihoMyung, 9, 10, 14, 28, Align:="L")
        g.myCelText_ForVB(_patient.vSuname, 10, 11, 5, 11, Align:="L")
        g.myCelText_ForVB(_patient.vJumin, 10, 11, 15, 20, Align:="L")
        g.myCelText_ForVB(_patient.vNai, 10, 11, 22, 24, Align:="L")
        g.myCelText_ForVB(_patient.vSex, 10, 11, 26, 28, Align:="L")
        g.myCelText_ForVB(_patient.vJuso, 11, 12, 5, 28, Align:="L")

        g.Font("굴림", 11, FontStyle.Bold)
        g.myCelText_ForVB("Drug Allergy:", 14, 15, 16, 21, Align:="L")
        g.myCelText_ForVB("Chief", 14, 16, 2, 20, Align:="L")
        g.myCelText_ForVB("Complaints:", 15, 18, 2, 20, Align:="L")
        g.myCelText_ForVB("Past History:", 20, 22, 2, 20, Align:="L")
        g.myCelText_ForVB("Physical", 22, 24, 2, 20, Align:="L")
        g.myCelText_ForVB("Examination", 24, 26, 2, 20, Align:="L")
        g.myCelText_ForVB("내원동기:", 34, 36, 2, 20, Align:="L")
        g.myCelText_ForVB("Impression:", 38, 40, 2, 20, Align:="L")

        ' Fractional rows such as 21.5 are accepted, placing short rules from column 6 to 18
        ' between the text rows of the section captions.
        g.myDrawBox(6, 21.5, 18, 21.5)
        g.myDrawBox(6, 35.5, 18, 35.5)
        g.myDrawBox(6, 39.5, 18, 39.5)
        g.myDrawBox(6, 40.5, 18, 40.5)
        g.myDrawBox(6, 41.5, 18, 41.5)
        g.myDrawBox(6, 42.5, 18, 42.5)
        g.myDrawBox(6, 43.5, 18, 43.5)

        ' A missing image is skipped silently, so the page still prints without it.
        vBuf = System.Windows.Forms.Application.StartupPath + "\chartdata\기본60.bmp"

        If System.IO.File.Exists(vBuf) = True Then


            ' Using disposes the bitmap right after drawing; a Bitmap built from a path holds the
            ' file open until disposed.
            Using image As System.Drawing.Image = New Bitmap(vBuf)

                g.myDrawPic(image, 18, 28, 28, 45, 0, 0, 0, 0)


            End Using
        End If

        vBuf = System.Windows.Forms.Application.StartupPath + "\chartdata\병원로고.jpg"

        If System.IO.File.Exists(vBuf) = True Then


            Using image As System.Drawing.Image = New Bitmap(vBuf)

                g.myDrawPic(image, 10, 47, 20, 49, 0, 0, 0, 0)

            End Using
        End If

    End Sub

    ''' <summary>
    ''' Draws a ruled record sheet whose header cells differ for type "07" records, with vital-sign
    ''' columns and a footer title.
    ''' </summary>
    Public Sub CPrint62(Sender As Object, e As System.Drawing.Printing.PrintPageEventArgs)
        Dim g As New pelnodexDrawPrint.clsDrawPrint()
        Dim vBuf As String

        g.Set_Position(e, 30, 86 - 46, 0, 0) '세로 ,가로 로.,

        g.myDrawBox(1, 5, 29, 37) '진료기록부임

        g.Font("바탕체", 22, FontStyle.Bold)
        g.myCelText_ForVB("진 료 기 록 부", 1, 4, 1, 30, Align:="C")

        g.Font("돋움", 13, FontStyle.Bold)

        g.myCelText_ForVB("등록번호:", 4, 5, 1, 4, Align:="R")
        g.myCelText_ForVB(_chartRecord.chart + "-" + _patient.vYuhyungMyung, 4, 5, 4, 12)

        g.myCelText_ForVB("초진일시:", 4, 5, 17, 21, Align:="R")
        ' The date is the stored first-visit date but the time is the moment of printing; at 14:05
        ' this appends "14시 05분", as 시 and 분 are copied literally by the format.
        g.myCelText_ForVB(Trim(_patient.vFirstYmd) + " " + Format(Now, "HH시 mm분"), 4, 5, 21, 29)

        g.myDrawBox(1, 6, 29, 6)
        g.myDrawBox(1, 7, 29, 7)
        g.myDrawBox(1, 8, 29, 8)
        g.myDrawBox(1, 9, 29, 9)
        g.myDrawBox(1, 10, 29, 10)
        g.myDrawBox(1, 11, 29, 11)
        g.myDrawBox(1, 12, 29, 12)

        ' Vertical rules stop at different rows, e.g. columns 15 and 17 only span row 5–6, which
        ' frames the short category cell used by "종별".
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

        g.myCelText_ForVB("수진자명", 5, 6, 1, 4, Align:="C")
        g.myCelText_ForVB("성별/연령", 5, 6, 9, 12, Align:="C", PrintMode:=0)
        g.myCelText_ForVB("종별", 5, 6, 15, 17, Align:="C")
        g.myCelText_ForVB("주민번호", 5, 6, 19, 22, Align:="C", PrintMode:=0)
        g.myCelText_ForVB("사업장기호", 6, 7, 1, 4, Align:="C")
        g.myCelText_ForVB("명칭", 6, 7, 9, 12, Align:="C")
        g.myCelText_ForVB("증번호", 6, 7, 19, 22, Align:="C")
        g.myCelText_ForVB("피보성명", 7, 8, 1, 4, Align:="C")
        g.myCelText_ForVB("피보주민", 7, 8, 9, 12, Align:="C")
        g.myCelText_ForVB("가해자명", 7, 8, 19, 22, Align:="C")
        g.myCelText_ForVB("관계", 8, 9, 1, 4, Align:="C")
        g.myCelText_ForVB("전화번호", 8, 9, 9, 12, Align:="C")
        g.myCelText_ForVB("보험사명", 8, 9, 19, 22, Align:="C")
        g.myCelText_ForVB("주소", 9, 10, 1, 4, Align:="C")
        g.myCelText_ForVB("차량번호", 9, 10, 19, 22, Align:="C")
        g.myCelText_ForVB("휴대폰번호", 10, 11, 1, 4, Align:="C", PrintMode:=0)

        ' The five vital-sign headings sit in the row 11–12 cells bounded by the vertical rules at
        ' columns 6, 11, 16 and 21.
        g.myCelText_ForVB("B.P", 11, 12, 1, 6)
        g.myCelText_ForVB("Temp.", 11, 12, 6, 11)
        g.myCelText_ForVB("Pulse.", 11, 12, 11, 16)
        g.myCelText_ForVB("Resp.", 11, 12, 16, 21)
        g.myCelText_ForVB("Note.", 11, 12, 21, 29)

        ' Drawn before the font change below, so the patient name alone stays 13-point bold among
        ' the header values.
        g.myCelText_ForVB(Trim(_patient.vSuname), 5, 6, 4, 9)
        g.Font("돋움", 11, FontStyle.Regular)

        g.myCelText_ForVB(Trim(_patient.vSex) + "/" + Trim(_patient.vNai), 5, 6, 12, 15)       '성별과 나이
        g.myCelText_ForVB(Trim(_patient.vBoho), 5, 6, 17, 19)       '종별
        g.myCelText_ForVB(Trim(_patient.vJumin), 5, 6, 22, 29)
        g.myCelText_ForVB(Trim(_patient.vSaupkiho), 6, 7, 4, 9)

        If Trim(_chartRecord.yuhyung) <> "07" Then '자보이면 사업장명칭이 없다(0701 일때 계약처명을 출력안함
            g.myCelText_ForVB(Trim(_patient.vSaupkihoMyung), 6, 7, 12, 19)
        End If


        g.myCelText_ForVB(Trim(_patient.vJungNo), 6, 7, 22, 29)
        g.myCelText_ForVB(Trim(_patient.vPiboName), 7, 8, 4, 9)
        g.myCelText_ForVB(Trim(_patient.vPiboJumin), 7, 8, 12, 19)

        g.myCelText_ForVB(Trim(_patient.vGahaeName), 7, 8, 22, 29)
        g.myCelText_ForVB(Trim(_patient.vGwangae), 8, 9, 4, 9)
        g.myCelText_ForVB(Trim(_patient.vTel), 8, 9, 12, 19)
        ' Together with the check above, each page shows at most one of the company name and the
        ' insurer name, chosen by the same trimmed type code.
        If Trim(_chartRecord.yuhyung) = "07" Then
            g.myCelText_ForVB(Trim(_patient.vBohumName), 8, 9, 22, 29)
        End If


        g.myCelText_ForVB(Trim(_patient.vJuso), 9, 10, 4, 19)
        g.myCelText_ForVB(Trim(_patient.vCarNum), 9, 10, 22, 29)
        g.myCelText_ForVB(Trim(_patient.vHptel), 10, 11, 4, 19)

        g.Font("돋움", 12, FontStyle.Bold)
        g.myCelText_ForVB("C.C : ", 13, 14, 2, 19)
        g.myCelText_ForVB("P.I : ", 16, 17, 2, 19)
        g.myCelText_ForVB("P.H : ", 19, 20, 2, 19)
        g.myCelText_ForVB("F.H : ", 22, 23, 2, 19)
        g.myCelText_ForVB("P.E : ", 25, 26, 2, 19)

        g.Font("돋움", 15, FontStyle.Bold)
        ' Placed on rows 37–39, just under the outer box whose bottom edge is row 37.
        g.myCelText_ForVB("한 빛 병 원", 37, 39, 1, 29, Align:="C")

        vBuf = System.Windows.Forms.Application.StartupPath + "\chartdata\기본차트.bmp"

        If System.IO.File.Exists(vBuf) = True Then


            Using image As System.Drawing.Image = New Bitmap(vBuf)

                ' The image fills columns 20–28 over rows 13–24, to the right of the caption
                ' labels that occupy columns 2–19.
                g.myDrawPic(image, 20, 13, 28, 24, 0, 0, 0, 0)


            End Using
        End If


    End Sub

End Class
