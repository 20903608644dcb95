' Four PrintPage handlers each draw one chart page from the _chartRecord and _patient fields of
' the partial class, so those fields must be filled before printing starts. Each handler makes its
' own clsDrawPrint and calls Set_Position with the page event and the same 53 and 74 arguments. It
' then places values with myCelText_ForVB at row and column spans of that grid, switching fonts
' between groups. CPrint47, CPrint48 and CPrint52 only place values and draw no lines or labels,
' while CPrint54 also draws the rules, captions and two optional images of a full chart sheet.
' None sets HasMorePages, so each prints a single page.
Imports pelnodexDrawPrint
Imports pelnodexModels
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win.Spread.Model
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.IO

Partial Public Class clsChartPrint

    ''' <summary>
    ''' Places the registration line, doctor, first-visit value and patient and insurance fields at
    ''' fixed grid spans; the text calls give the top row, bottom row, left column, right column and
    ''' alignment in that order.
    ''' </summary>
    Public Sub CPrint47(Sender As Object, e As System.Drawing.Printing.PrintPageEventArgs)
        ' A new drawer is created on every page event, so no font or position state carries over
        ' from an earlier page or handler.
        Dim myDraw As New pelnodexDrawPrint.clsDrawPrint

        ' 용지 방향을 결정
        myDraw.Set_Position(e, 53, 74, 0, 0)
        ' The font stays in effect for all later text calls until it is set again, which is why
        ' the size is dropped to 11 before the smaller fields.
        myDraw.Font("바탕", 13, FontStyle.Bold)
        myDraw.myCelText_ForVB(
                    _chartRecord.Chart & " - " & _chartRecord.Yuhyung & " (" & Trim(_patient.vYuhyungMyung) & ")", 7, 9, 6, 37, "L")
        myDraw.myCelText_ForVB("담당의 : " & _patient.vDocName, 4, 5, 42, 52, "L")
        myDraw.myCelText_ForVB(_patient.vFirstYmd, 7, 9, 42, 52, "L")
        myDraw.myCelText_ForVB(_chartRecord.Suname, 10, 11, 7, 26, "L")

        myDraw.Font("바탕", 11, FontStyle.Regular)
        myDraw.myCelText_ForVB(_patient.vSaupkiho, 12, 14, 7, 26, "L")
        myDraw.myCelText_ForVB(_patient.vPiboName, 14, 16, 7, 26, "L")
        myDraw.myCelText_ForVB(_patient.vGwangae, 14, 16, 24, 30, "L")
        ' Boho is printed only when it is non-blank after trimming, so an empty value leaves its
        ' span untouched.
        If Trim(_patient.vBoho) <> "" Then
            myDraw.myCelText_ForVB(Trim(_patient.vBoho), 14, 16, 32, 37, "L")
        End If

        myDraw.myCelText_ForVB(_patient.vJuso, 17, 18, 7, 52, "L")
        myDraw.myCelText_ForVB(_patient.vNai, 10, 11, 24, 30, "L")
        myDraw.myCelText_ForVB(_patient.vSex, 10, 11, 32, 36, "L")
        myDraw.myCelText_ForVB(_patient.vSaupkihoMyung, 12, 14, 24, 40, "L")
        myDraw.myCelText_ForVB(_patient.vJumin, 10, 11, 40, 52, "L")
        myDraw.myCelText_ForVB(_patient.vJungNo, 12, 14, 40, 52, "L")
        myDraw.myCelText_ForVB(_patient.vPiboJumin, 14, 16, 40, 52, "L")

        myDraw.myCelText_ForVB(_patient.vTel, 17, 18, 40, 52, "L")

    End Sub

    ''' <summary>
    ''' Same grid as CPrint47, but the fields sit at different spans and the sex is shown as a tick
    ''' mark rather than as text.
    ''' </summary>
    Public Sub CPrint48(Sender As Object, e As System.Drawing.Printing.PrintPageEventArgs)

        Dim myDraw As New pelnodexDrawPrint.clsDrawPrint

        '용지 방향을 결정
        myDraw.Set_Position(e, 53, 74, 0, 0)
        myDraw.Font("바탕", 13, FontStyle.Bold)
        myDraw.myCelText_ForVB(_patient.vBoho, 5, 7, 38, 53, "L")
        myDraw.myCelText_ForVB(_chartRecord.Chart & " - " & _chartRecord.Yuhyung & " (" & Trim(_patient.vYuhyungMyung) & ")", 7, 9, 6, 37, "L")
        myDraw.myCelText_ForVB(_patient.vFirstYmd, 7, 9, 38, 53, "L")
        myDraw.myCelText_ForVB(_chartRecord.Suname, 10, 11, 9, 26, "L")

        myDraw.Font("바탕", 11, FontStyle.Regular)
        myDraw.myCelText_ForVB(_patient.vPiboName, 12, 13, 9, 26, "L")
        myDraw.myCelText_ForVB(_patient.vGwangae, 14, 16, 9, 30, "L")
        myDraw.myCelText_ForVB(_patient.vJuso, 17, 18, 9, 51, "L")

        myDraw.myCelText_ForVB(_patient.vJumin, 10, 11, 21, 40, "L")
        myDraw.myCelText_ForVB(_patient.vSaupkiho, 12, 13, 21, 40, "L")
        myDraw.myCelText_ForVB(_patient.vJungNo, 14, 16, 21, 40, "L")

        ' Only an exact "남" after trimming puts the tick in columns 38 to 40; any other value,
        ' including blank, puts it in columns 40 to 42.
        If Trim(_patient.vSex) = "남" Then
            myDraw.myCelText_ForVB("V", 10, 11, 38, 40, "L")
        Else
            myDraw.myCelText_ForVB("V", 10, 11, 40, 42, "L")
        End If

        myDraw.myCelText_ForVB(_patient.vNai, 10, 11, 45, 53, "L")
        myDraw.myCelText_ForVB(_patient.vSaupkihoMyung, 12, 13, 38, 53, "L")
        ' Val keeps the leading numeric part of Chymd and the mask inserts slashes, so "12345678"
        ' prints as "1234/56/78"; characters after the first non-digit are dropped.
        myDraw.myCelText_ForVB(Format(Val(_chartRecord.Chymd), "####/##/##"), 14, 16, 38, 53, "L")
        ' With no mobile number the phone uses the bottom band 17 to 18; otherwise the phone moves
        ' up to 16 to 17 so the "HP)" line can take 17 to 18 without overlap.
        If Trim(_patient.vHptel) = "" Then
            myDraw.myCelText_ForVB(_patient.vTel, 17, 18, 38, 53, "L")
        Else
            myDraw.myCelText_ForVB(_patient.vTel, 16, 17, 38, 53, "L")
            myDraw.myCelText_ForVB("HP)" & _patient.vHptel, 17, 18, 38, 53, "L")
        End If

    End Sub

    ''' <summary>
    ''' Prints the registration number near the top and the patient block lower down, in rows 55 to
    ''' 65.
    ''' </summary>
    Public Sub CPrint52(Sender As Object, e As System.Drawing.Printing.PrintPageEventArgs)

        Dim myDraw As New pelnodexDrawPrint.clsDrawPrint

        ' 용지 방향을 결정
        myDraw.Set_Position(e, 53, 74, 0, 0)

        myDraw.Font("바탕", 14, FontStyle.Bold)
        ' Only for type "05" is the trimmed Boho appended in parentheses; every other type prints
        ' just chart and type joined by a dash.
        If _chartRecord.Yuhyung = "05" Then
            myDraw.myCelText_ForVB(_chartRecord.Chart & "-" & _chartRecord.Yuhyung & "(" & Trim(_patient.vBoho) & ")", 3, 5, 6, 20, "L")
        Else
            myDraw.myCelText_ForVB(_chartRecord.Chart & "-" & _chartRecord.Yuhyung, 3, 5, 6, 20, "L")
        End If

        myDraw.Font("바탕", 11, FontStyle.Regular)
        myDraw.myCelText_ForVB(Trim(_patient.vSaupkiho), 55, 57, 18, 32, "L")
        myDraw.myCelText_ForVB(_patient.vSaupkihoMyung, 55, 57, 26, 42, "L")
        myDraw.myCelText_ForVB(_patient.vFirstYmd, 55, 57, 40, 50, "L")

        myDraw.myCelText_ForVB(_patient.vPiboName, 57, 59, 9, 22, "L")
        myDraw.myCelText_ForVB(_patient.vJungNo, 57, 59, 26, 42, "L")
        myDraw.myCelText_ForVB(_patient.vJumin, 57, 59, 40, 50, "L")

        myDraw.Font("바탕", 13, FontStyle.Bold)
        myDraw.myCelText_ForVB(_patient.vSuname, 59, 61, 9, 22, "L")

        myDraw.Font("바탕", 11, FontStyle.Regular)
        myDraw.myCelText_ForVB(_patient.vSex, 59, 61, 26, 35, "L")
        myDraw.myCelText_ForVB(_patient.vNai, 59, 61, 33, 40, "L")

        myDraw.myCelText_ForVB(_patient.vPiboJumin, 59, 61, 40, 50, "L")
        ' Slices Chymd by position as four year digits, then two month and two day digits, each
        ' followed by its Korean unit; a shorter string leaves the missing pieces empty.
        myDraw.myCelText_ForVB(Left(_chartRecord.Chymd, 4) & "년 " & Mid(_chartRecord.Chymd, 5, 2) & "월 " & Mid(_chartRecord.Chymd, 7, 2) & "일", 62, 63, 9, 22, "L")
        myDraw.myCelText_ForVB(_patient.vTel, 62, 63, 26, 40, "L")

        myDraw.myCelText_ForVB(_patient.vJuso, 64, 65, 9, 50, "L")
        myDraw.myCelText_ForVB(_patient.vChart, 64, 65, 40, 50, "L")

    End Sub

    ''' <summary>
    ''' Draws a complete chart sheet: outer frame, title, labelled header table, vital-sign
    ''' captions, a diagnosis area, a date and contents table, and two images loaded from disk when
    ''' present.
    ''' </summary>
    Public Sub CPrint54(Sender As Object, e As System.Drawing.Printing.PrintPageEventArgs)

        Dim myDraw As New pelnodexDrawPrint.clsDrawPrint
        Dim TimeNow As String = Format(Date.Now, "HH:mm")

        ' 용지 방향을 결정
        myDraw.Set_Position(e, 53, 74, 0, 0)

        ' In the myDrawBox calls the second and fourth arguments are rows and the first and third
        ' columns; equal rows give the horizontal rules, such as (2,10,52,10), and equal columns
        ' give the vertical ones.
        myDraw.myDrawBox(2, 5, 52, 68)

        myDraw.Font("바탕", 22, FontStyle.Bold Or FontStyle.Underline)
        ' Rows may be fractional, so the title is fitted into rows 5.7 to 7.7 and centered across
        ' the full width from column 2 to 52.
        myDraw.myCelText_ForVB("진   료   기   록   부", 5.7, 7.7, 2, 52, "C")

        myDraw.Font("바탕", 11, FontStyle.Bold)

        myDraw.myDrawBox(2, 10, 52, 10)
        myDraw.myDrawBox(2, 12, 52, 12)
        myDraw.myCelText_ForVB("등록번호", 10, 12, 2, 8, "L")
        myDraw.Font("바탕", 13, FontStyle.Bold)
        myDraw.myCelText_ForVB(_chartRecord.Chart & " - " & _chartRecord.Yuhyung & "  (" & Trim(_patient.vYuhyungMyung) & ")", 10, 12, 7, 32, "L")
        myDraw.Font("바탕", 11, FontStyle.Bold)
        myDraw.myCelText_ForVB("진료과목", 10, 12, 32, 37, "L")
        myDraw.myCelText_ForVB(_patient.vKwamyung, 10, 12, 37, 52, "L")

        ' Vertical separators of the header table: column 7 divides captions from values through
        ' row 22, and columns 18 and 22 only span the row bands that carry the sex, age, phone and
        ' first-visit fields.
        myDraw.myDrawBox(7, 10, 7, 22)
        myDraw.myDrawBox(18, 12, 18, 16)
        myDraw.myDrawBox(22, 12, 22, 16)

        myDraw.myDrawBox(18, 18, 18, 22)
        myDraw.myDrawBox(22, 18, 22, 32)

        myDraw.myCelText_ForVB("수진자명", 12, 14, 2, 8, "L")
        myDraw.Font("바탕", 13, FontStyle.Bold)
        myDraw.myCelText_ForVB(_chartRecord.Suname, 12, 14, 7, 20, "L")
        myDraw.Font("바탕", 11, FontStyle.Bold)
        myDraw.myCelText_ForVB("주민번호", 14, 16, 2, 8, "L")
        myDraw.myCelText_ForVB(_patient.vJumin, 14, 16, 7, 18, "L")
        myDraw.myCelText_ForVB("주      소", 16, 18, 2, 8, "L")
        myDraw.myCelText_ForVB(_patient.vJuso, 16, 18, 7, 35, "L")

        myDraw.myCelText_ForVB("Xray번호", 18, 20, 2, 9, "L")
        myDraw.myCelText_ForVB(_patient.vXrayno, 18, 20, 7, 18, "L")
        myDraw.myCelText_ForVB("종      별", 20, 22, 2, 9, "L")
        myDraw.myCelText_ForVB(_patient.vBoho, 20, 22, 7, 35, "L")

        myDraw.myCelText_ForVB("성   별", 12, 14, 18, 22, "L")
        myDraw.myCelText_ForVB(_patient.vSex, 12, 14, 22, 27, "L")
        myDraw.myCelText_ForVB("연   령", 14, 16, 18, 22, "L")
        myDraw.myCelText_ForVB(_patient.vNai, 14, 16, 22, 36, "L")
        myDraw.myCelText_ForVB("전   화", 18, 20, 18, 22, "L")
        ' Mobile and regular phone split the single 18 to 20 band into two one-row halves.
        myDraw.myCelText_ForVB(_patient.vHptel, 18, 19, 22, 35, "L")
        myDraw.myCelText_ForVB(_patient.vTel, 19, 20, 22, 35, "L")
        myDraw.myCelText_ForVB("초진일", 20, 22, 18, 22, "L")
        myDraw.myCelText_ForVB(_patient.vFirstYmd, 20, 22, 22, 35, "L")

        myDraw.myDrawBox(32, 12, 32, 14)
        myDraw.myDrawBox(32, 10, 32, 22)
        myDraw.myDrawBox(37, 10, 37, 32)

        myDraw.myCelText_ForVB("사업기호", 12, 14, 32, 37, "L")
        myDraw.myCelText_ForVB(_patient.vSaupkiho, 12, 14, 37, 52, "L")
        myDraw.myCelText_ForVB("증  번  호", 14, 16, 32, 37, "L")
        myDraw.myCelText_ForVB(_patient.vJungNo, 14, 16, 37, 52, "L")
        myDraw.myCelText_ForVB("명      칭", 16, 18, 32, 37, "L")
        myDraw.myCelText_ForVB(_patient.vSaupkihoMyung, 16, 18, 37, 52, "L")
        myDraw.myCelText_ForVB("피보험자", 18, 20, 32, 37, "L")
        myDraw.myCelText_ForVB(_patient.vPiboName, 18, 20, 37, 52, "L")
        myDraw.myCelText_ForVB("관      계", 20, 22, 32, 37, "L")
        myDraw.myCelText_ForVB(_patient.vGwangae, 20, 22, 37, 52, "L")

        ' Horizontal rules every two rows from 14 to 34 form the header rows, the four numbered
        ' diagnosis lines and the heading of the visit table.
        myDraw.myDrawBox(2, 14, 52, 14)
        myDraw.myDrawBox(2, 16, 52, 16)
        myDraw.myDrawBox(2, 18, 52, 18)
        myDraw.myDrawBox(2, 20, 52, 20)
        myDraw.myDrawBox(2, 22, 52, 22)
        myDraw.myDrawBox(2, 24, 52, 24)
        myDraw.myDrawBox(2, 26, 52, 26)
        myDraw.myDrawBox(2, 28, 52, 28)
        myDraw.myDrawBox(2, 30, 52, 30)
        myDraw.myDrawBox(2, 32, 52, 32)
        myDraw.myDrawBox(2, 34, 52, 34)

        myDraw.myCelText_ForVB("상    병    명", 22, 24, 2, 22, "C")
        myDraw.myCelText_ForVB("상 병 분 류 기 호", 22, 24, 22, 37, "C")

        ' Only the captions and units are printed here; the space between column 37 and 48 is left
        ' for values to be written by hand.
        myDraw.myCelText_ForVB("BT:", 22, 24, 37, 52, "L")
        myDraw.myCelText_ForVB("℃", 22, 24, 48, 52, "L")
        myDraw.myCelText_ForVB("BP:", 24, 26, 37, 52, "L")
        myDraw.myCelText_ForVB("/mmHg", 24, 26, 48, 52, "L")
        myDraw.myCelText_ForVB("Pulse:", 26, 28, 37, 52, "L")
        myDraw.myCelText_ForVB("/min", 26, 28, 48, 52, "L")
        myDraw.myCelText_ForVB("BW:", 28, 30, 37, 52, "L")
        myDraw.myCelText_ForVB("Kg", 28, 30, 48, 52, "L")

        myDraw.myCelText_ForVB("1.", 24, 26, 2, 4, "L")
        myDraw.myCelText_ForVB("2.", 26, 28, 2, 4, "L")
        myDraw.myCelText_ForVB("3.", 28, 30, 2, 4, "L")
        myDraw.myCelText_ForVB("4.", 30, 32, 2, 4, "L")

        myDraw.myCelText_ForVB("진료일자", 32, 34, 2, 8, "C")
        myDraw.myCelText_ForVB("진      료      내      역", 32, 34, 8, 50, "C")
        ' This vertical rule runs from the table heading at row 32 down to row 68, the bottom of
        ' the outer frame, separating the date column from the contents column.
        myDraw.myDrawBox(8, 32, 8, 68)

        myDraw.myCelText_ForVB("전노원무 2-1", 68, 70, 2, 15, "L")

        ' The image is looked up in the chartdata folder under the application start-up path; if
        ' the file is missing nothing is drawn and printing continues.
        Dim strImageFile As String = Application.StartupPath + "\chartdata\기본차트.bmp"

        If File.Exists(strImageFile) Then
            ' Using disposes the bitmap right after drawing, which also releases the file lock
            ' that loading a Bitmap from a file holds.
            Using LinePic As System.Drawing.Image = New Bitmap(strImageFile)
                ' By the values used, the picture arguments follow the left, top, right, bottom
                ' order of myDrawBox, placing this image in the right part of the contents area.
                myDraw.myDrawPic(LinePic, 37, 34, 52, 52)
            End Using
        End If

        strImageFile = Application.StartupPath + "\chartdata\병원로고.jpg"

        If File.Exists(strImageFile) Then
            Using LinePic As System.Drawing.Image = New Bitmap(strImageFile)

                ' Rows 70 to 73 lie below the outer frame, which ends at row 68, so the logo sits
                ' under the form next to the footer text.
                myDraw.myDrawPic(LinePic, 17, 70, 37, 73)

            End Using
        End If

    End Sub


End Class
