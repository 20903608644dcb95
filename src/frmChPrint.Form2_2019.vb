' Draws the blank layout of a two-part prescription form (prescription above, dispensing record
' and item notes below) onto a print page through the shared _drawPrinter, then calls
' CherbangPrint_Form2Sub_2019 to draw the patient's data. Positions are grid units. myDrawBox
' takes left, top, right and bottom, so equal tops and bottoms give horizontal lines and equal
' lefts and rights give vertical ones. myText_ForVB takes the text, then top, bottom, left, right
' and an alignment letter. CurrentRecord's nPages, Pages and BoCnt counters decide the Boolean
' result, and the current _drawPrinter font carries over to every later text call until Font is
' called again.
Imports pelnodexCalculateStructure.clsCalculateStructure
Imports soldaRia.modCherbang
Imports pelnodexCommon.DateTimeFormat
Imports pelnodexCommon.ExtensionUtil
Imports pelnodexDrawPrint.clsDrawPrint
Imports pelnodexModCommon
Imports pelnodexModCommon.modActing
Imports pelnodexModCommon.modCommon
Imports pelnodexModCommon.modUtil
Imports pelnodexModCommon.StatHelper
Imports pelnodexModComSpread
Imports pelnodexModels.clsModels
Imports pelnodexVarSetup.modVariable
Imports DevComponents.DotNetBar2
Imports FarPoint.Win
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model
Imports GrapeCity.Win.PluginInputMan
Imports MySql.Data.MySqlClient
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing

Partial Public Class frmChPrint
    Inherits DevComponents.DotNetBar.OfficeForm

    ''' <summary>
    ''' Draws one page and reports whether printing should continue. Example with Pages = 2: the
    ''' first call raises nPages to 1 and BoCnt by one, and since 2 &lt;= 1 fails it returns True.
    ''' The second call raises nPages to 2, resets it to 0 and returns BoCnt &lt; UBound(boMessage),
    ''' so the call after that again counts as a first page.
    ''' </summary>
    Private Function CherbangPrint_Form2_2019(graphic As Graphics) As Boolean
        ''''제 2탄 처방전 출력 Form
        '출력 페이지를 하나 증가시키고 첫 페이지이면 BoCnt(경계선 카운트) 하나 증가
        CurrentRecord.nPages = CurrentRecord.nPages + 1
        ' BoCnt advances once per run of pages, only on the call where nPages has just become 1;
        ' when Pages is 0 or 1, every call is such a call.
        If CurrentRecord.nPages = 1 Then
            CurrentRecord.BoCnt = CurrentRecord.BoCnt + 1
        End If
        '''처방전 출력
        ''처방전 양식 출력
        '처방전 제목
        _drawPrinter.Pen(Brushes.Black, 1)
        ' Outer frame of the prescription part, columns 2 to 52 and rows 5 to 63; the item-notes
        ' box is drawn separately beneath it.
        _drawPrinter.myDrawBox(2, 5, 52, 63)
        ' FontStyle.Regular is zero, so Bold Or Regular is simply Bold; this 16-point title font
        ' holds only until the next Font call restores 10-point regular.
        _drawPrinter.Font("바탕체", 16, FontStyle.Bold Or FontStyle.Regular)
        _drawPrinter.myText_ForVB("처        방        전", 5.7, 7.7, 2, 52, "C")
        _drawPrinter.Font("바탕체", 10, FontStyle.Regular Or FontStyle.Regular)
        '서명이미지
        If Mid(WSREC.Setup29, 1, 1) = "Y" Then
            ' The signature image is drawn only when Setup29 starts with "Y" and the record
            ' carries an image; it lands in columns 29 to 34, rows 19 to 22, over the
            ' prescriber-name cell.
            If CurrentRecord.signImage IsNot Nothing Then
                _drawPrinter.myDrawPic(CurrentRecord.signImage, 29, 19, 34, 22)
            End If
        End If

        '네모 박스
        _drawPrinter.myDrawBox(3, 9, 4, 10)
        ' Five coverage-type check boxes, each one unit square with its number centred inside and
        ' its label to the right: health insurance, medical aid, industrial accident, auto
        ' insurance and other, the last followed by the care-institution code field.
        _drawPrinter.myText_ForVB("1", 9, 10, 3, 4, "C")
        _drawPrinter.myText_ForVB("건강보험", 9, 10, 4, 8, "C")
        _drawPrinter.myDrawBox(8, 9, 9, 10)
        _drawPrinter.myText_ForVB("2", 9, 10, 8, 9, "C")
        _drawPrinter.myText_ForVB("의료급여", 9, 10, 9, 13, "C")
        _drawPrinter.myDrawBox(13, 9, 14, 10)
        _drawPrinter.myText_ForVB("3", 9, 10, 13, 14, "C")
        _drawPrinter.myText_ForVB("산재보험", 9, 10, 14, 18, "C")
        _drawPrinter.myDrawBox(18, 9, 19, 10)
        _drawPrinter.myText_ForVB("4", 9, 10, 18, 19, "C")
        _drawPrinter.myText_ForVB("자동차보험", 9, 10, 19, 24, "C")
        _drawPrinter.myDrawBox(24, 9, 25, 10)
        _drawPrinter.myText_ForVB("5", 9, 10, 24, 25, "C")
        _drawPrinter.myText_ForVB("기타(           )요양기관기호:                    ", 9, 10, 25, 52, "L")

        '가로줄
        _drawPrinter.myDrawBox(2, 11, 52, 11)
        '세로줄
        _drawPrinter.myText_ForVB("발급년월일 및", 11, 12, 2, 9, "L")
        ' This divider sits at 9.5 rather than a whole unit, just right of the issue-date label
        ' spanning columns 2 to 9.
        _drawPrinter.myDrawBox(9.5, 11, 9.5, 17)
        _drawPrinter.myText_ForVB("번         호", 12, 13, 2, 9, "L")
        '가로줄
        _drawPrinter.myDrawBox(2, 13, 28, 13)
        '년월일
        _drawPrinter.myText_ForVB("년", 11.5, 12.5, 11, 15, "R")
        _drawPrinter.myText_ForVB("월", 11.5, 12.5, 16, 19, "R")
        _drawPrinter.myText_ForVB("일", 11.5, 12.5, 19, 22, "R")
        _drawPrinter.myText_ForVB("제", 11.5, 12.5, 22, 24, "R")
        _drawPrinter.myText_ForVB("호", 11.5, 12.5, 25, 28, "R")

        '세로줄
        _drawPrinter.myDrawBox(28, 11, 28, 17)
        ' The four characters of the medical-institution label are stacked in overlapping row
        ' bands inside the narrow column between 28 and 30; the patient label below uses the same
        ' stacking.
        _drawPrinter.myText_ForVB("의", 11, 13, 28, 30, "C")
        _drawPrinter.myText_ForVB("료", 12, 14, 28, 30, "C")
        _drawPrinter.myText_ForVB("기", 13, 15, 28, 30, "C")
        _drawPrinter.myText_ForVB("관", 14, 17, 28, 30, "C")
        _drawPrinter.myDrawBox(30, 11, 30, 17)
        _drawPrinter.myText_ForVB("명    칭", 11.5, 12.5, 30, 35, "C")
        '가로줄
        _drawPrinter.myDrawBox(30, 13, 52, 13)
        '세로줄
        _drawPrinter.myDrawBox(35, 11, 35, 17)

        _drawPrinter.myText_ForVB("환", 13, 15, 2, 5, "C")
        _drawPrinter.myText_ForVB("자", 15, 17, 2, 5, "C")
        '세로줄
        _drawPrinter.myDrawBox(5, 13, 5, 17)
        _drawPrinter.myText_ForVB("성   명", 13, 15, 5, 10, "C")
        '가로줄
        _drawPrinter.myDrawBox(5, 15, 28, 15)
        _drawPrinter.myText_ForVB("전화 번호", 13.5, 14.5, 30, 35, "C")
        '가로줄
        _drawPrinter.myDrawBox(30, 15, 52, 15)
        _drawPrinter.myText_ForVB("팩스 번호", 15, 17, 30, 35, "C")
        _drawPrinter.myText_ForVB("주민등록", 15, 16, 5, 10, "C")
        _drawPrinter.myText_ForVB("번    호", 16, 17, 5, 10, "C")
        _drawPrinter.myDrawBox(2, 17, 52, 17)
        ' Disease classification code cell; the note drawn after it says the code is omitted if
        ' the patient asks.
        _drawPrinter.myText_ForVB("질병", 17, 19, 2, 5, "C")
        _drawPrinter.myText_ForVB("분류", 18, 20, 2, 5, "C")
        _drawPrinter.myText_ForVB("기호", 19, 21, 2, 5, "C")
        _drawPrinter.myDrawBox(5, 17, 5, 21)
        _drawPrinter.myDrawBox(19, 17, 19, 21)
        _drawPrinter.myText_ForVB("처    방", 17, 19, 19, 23, "C")
        _drawPrinter.myText_ForVB("의료인의", 18, 20, 19, 23, "C")
        _drawPrinter.myText_ForVB("성    명", 19, 21, 19, 23, "C")
        _drawPrinter.myDrawBox(23, 17, 23, 21)
        '처방의 성명
        _drawPrinter.Font("바탕체", 9, FontStyle.Regular Or FontStyle.Regular)
        ' The signature hint needs the smaller 9-point font, so the font is set just before it and
        ' restored right after, otherwise the licence labels would inherit it.
        _drawPrinter.myText_ForVB("(서명또는날인)", 19, 21, 27, 36, "C")
        _drawPrinter.Font("바탕체", 10, FontStyle.Regular Or FontStyle.Regular)

        _drawPrinter.myDrawBox(35, 17, 35, 21)
        _drawPrinter.myText_ForVB("면허종류", 17, 19, 35, 39, "C")
        '가로줄
        _drawPrinter.myDrawBox(35, 19, 52, 19)
        _drawPrinter.myText_ForVB("면허번호", 19, 21, 35, 39, "C")
        _drawPrinter.myDrawBox(39, 17, 39, 21)

        _drawPrinter.myDrawBox(2, 21, 52, 21)
        _drawPrinter.myText_ForVB("※환자가 요구하면 질병분류기호를 적지 않습니다.", 21, 23, 3, 52, "L")

        '가로선
        _drawPrinter.myDrawBox(2, 23, 52, 23)
        ' Drug table header. Vertical lines from rows 23 to 39 split it into name and code, dose
        ' per administration, times per day, total days, co-payment rate code, and directions. The
        ' rows between 25 and 39 stay empty here.
        _drawPrinter.myText_ForVB("처 방 의 약 품 의  명 칭  및  코 드 ", 23, 25, 5, 23, "C")
        _drawPrinter.myDrawBox(23, 23, 23, 39)
        _drawPrinter.myText_ForVB("1회투약량", 23, 25, 23, 28, "C")
        _drawPrinter.myDrawBox(28, 23, 28, 39)
        _drawPrinter.myText_ForVB("1일투", 23, 24, 28, 30, "C")
        _drawPrinter.myText_ForVB("여횟수", 24, 25, 28, 30, "C")
        _drawPrinter.myDrawBox(30, 23, 30, 39)
        _drawPrinter.myText_ForVB("총투약", 23, 24, 30, 32, "C")
        _drawPrinter.myText_ForVB("일 수", 24, 25, 30, 32, "C")
        _drawPrinter.myDrawBox(32, 23, 32, 39)
        _drawPrinter.myText_ForVB("본인부담율", 23, 24, 32, 35, "C")
        _drawPrinter.myText_ForVB("구분코드", 24, 25, 32, 35, "C")
        _drawPrinter.myDrawBox(35, 23, 35, 39)
        _drawPrinter.myText_ForVB("용              법", 23, 24, 35, 52, "C")
        _drawPrinter.myDrawBox(35, 24, 52, 24)
        _drawPrinter.myText_ForVB("매식(전,간,후)  시  분 복용", 24, 25, 35, 52, "C")

        '가로선
        _drawPrinter.myDrawBox(2, 25, 52, 25)

        '가로선
        _drawPrinter.myDrawBox(2, 39, 52, 39)
        _drawPrinter.myText_ForVB("주사제 처방내역 ( 원내조제  □ , 원외처방  □ )", 39, 41, 2, 35, "C")
        '가로선
        _drawPrinter.myDrawBox(2, 41, 52, 41)
        ' The injection section reuses the drug table's column positions 23, 28, 30 and 32, which
        ' stop at row 49. Column 23 runs on to 51 to split the usage-period row.
        _drawPrinter.myDrawBox(23, 41, 23, 51)
        _drawPrinter.myDrawBox(28, 41, 28, 49)
        _drawPrinter.myDrawBox(30, 41, 30, 49)
        _drawPrinter.myDrawBox(32, 41, 32, 49)
        ' Column 35 starts at row 39 so it also divides the injection header row from the
        ' pharmacy-notes and co-payment-symbol cells.
        _drawPrinter.myDrawBox(35, 39, 35, 49)
        _drawPrinter.myText_ForVB("조 제 시  참 고 사 항", 39, 41, 35, 48, "C")


        _drawPrinter.myDrawBox(48, 39, 48, 49)
        _drawPrinter.myText_ForVB("본인부담", 39, 40, 48, 52, "C")
        _drawPrinter.myText_ForVB("구분기호", 40, 41, 48, 52, "C")

        '가로줄
        _drawPrinter.myDrawBox(2, 49, 52, 49)
        ' Usage-period row: the day count between the brackets is left blank.
        _drawPrinter.myText_ForVB("사용기간", 49, 51, 2, 6.5, "C")
        '세로선
        _drawPrinter.myDrawBox(7, 49, 7, 51)
        _drawPrinter.myText_ForVB("발급일부터 (          ) 일간", 49, 51, 7, 23, "C")
        _drawPrinter.myText_ForVB("사용기간내에 약국에 제출하여야 합니다.", 49, 51, 25, 52, "L")
        '가로줄
        _drawPrinter.myDrawBox(2, 51, 52, 51)

        ' Bold only for the dispensing-record heading, then back to regular for its cells.
        _drawPrinter.Font("바탕체", 10, FontStyle.Bold Or FontStyle.Regular)
        _drawPrinter.myText_ForVB("의    약    품    조    제    내    역", 51, 53, 2, 52, "C")
        _drawPrinter.Font("바탕체", 10, FontStyle.Regular Or FontStyle.Regular)
        '가로선
        _drawPrinter.myDrawBox(2, 53, 52, 53)
        _drawPrinter.myText_ForVB("조", 54, 56, 2, 5, "C")
        _drawPrinter.myText_ForVB("제", 56, 58, 2, 5, "C")
        _drawPrinter.myText_ForVB("내", 58, 60, 2, 5, "C")
        _drawPrinter.myText_ForVB("역", 60, 62, 2, 5, "C")
        ' Dispensing grid: columns 5, 11 and 28 run to row 63. The lines at rows 57 and 60 stop at
        ' column 28, so the change-notes area on the right stays one tall cell below row 55.
        _drawPrinter.myDrawBox(5, 53, 5, 63)
        _drawPrinter.myDrawBox(11, 53, 11, 63)
        _drawPrinter.myDrawBox(28, 53, 28, 63)
        _drawPrinter.myDrawBox(5, 55, 52, 55)
        _drawPrinter.myDrawBox(5, 57, 28, 57)
        _drawPrinter.myDrawBox(5, 60, 28, 60)

        _drawPrinter.myText_ForVB("조제기관의", 53, 54, 5, 11, "C")
        _drawPrinter.myText_ForVB("명     칭", 54, 55, 5, 11, "C")
        _drawPrinter.myText_ForVB("처방의 변경,수정,확인,대체시 그 내용 등", 53, 55, 28, 52, "C")
        _drawPrinter.myText_ForVB("조제약사", 55, 57, 5, 11, "C")
        _drawPrinter.myText_ForVB("성명", 55, 57, 11, 15, "L")
        _drawPrinter.myDrawBox(15, 55, 15, 57)
        _drawPrinter.Font("바탕체", 9, FontStyle.Regular Or FontStyle.Regular)
        _drawPrinter.myText_ForVB("(서명 또는 인)", 55, 57, 20, 28, "C")

        _drawPrinter.Font("바탕체", 10, FontStyle.Regular Or FontStyle.Regular)

        _drawPrinter.myText_ForVB("조 제 량", 57, 59, 5, 11, "C")
        _drawPrinter.myText_ForVB("(조제일수)", 59, 60, 5, 11, "C")
        _drawPrinter.myText_ForVB("조제년월일", 60, 63, 5, 11, "C")


        ' Item-notes box below the main frame, rows 64 to 70, with a label column ending at 5.
        _drawPrinter.myDrawBox(2, 64, 52, 70)
        _drawPrinter.myDrawBox(5, 64, 5, 70)
        _drawPrinter.Font("바탕체", 10, FontStyle.Regular Or FontStyle.Regular)
        _drawPrinter.myText_ForVB("항", 64, 66, 2, 5, "C")
        _drawPrinter.myText_ForVB("목", 65, 67, 2, 5, "C")
        _drawPrinter.myText_ForVB("설", 67, 69, 2, 5, "C")
        _drawPrinter.myText_ForVB("명", 68, 70, 2, 5, "C")

        ' The 8-point font set here is still current when CherbangPrint_Form2Sub_2019 is called.
        _drawPrinter.Font("바탕체", 8, FontStyle.Regular Or FontStyle.Regular)
        ' Note 1 wraps by hand: its continuation starts at column 14 and the code list is indented
        ' to column 8.
        _drawPrinter.myText_ForVB("1. 본인부담률 구분코드:「국민건강보험범 시행령」별표2 제4호 및 제6호에 따른 약제를 처방한 경우 본인이 부담할 비용의 부담률에", 64, 65, 5, 53, "L")
        _drawPrinter.myText_ForVB("부여된 해당 구분코드를 적습니다.", 65, 66, 14, 52, "L")
        _drawPrinter.myText_ForVB("(구분코드).", 66, 67, 8, 52, "L")
        _drawPrinter.myText_ForVB("·A : 100분의50 본인부담, B : 100분의80 본인부담, D : 100분의30 본인부담", 67, 68, 8, 52, "L")
        _drawPrinter.myText_ForVB("·U : 건강보험(의료급여) 100분의100 본인부담, V : 보훈 100분의100 본인부담, W : 비급여(보훈만 해당)", 68, 69, 8, 52, "L")


        _drawPrinter.myText_ForVB("2. 본인부담구분기호:「본인일부부담금 산정특례에 관한기준」등 보건복지부장관이 정하여 고시하는 본인부담 산정특례대상 특정기호를 적습니다.", 69, 70, 5, 53, "L")

        '환자 인적자료
        CherbangPrint_Form2Sub_2019(graphic)
        '''''처방 치료 ''''------------------------------------------------------------

        If CurrentRecord.Pages <= CurrentRecord.nPages Then
            ' Last page of this record reached; resetting nPages makes the next call count as a
            ' first page and advance BoCnt.
            CurrentRecord.nPages = 0
            ' For example, with UBound 3 the result is True when BoCnt is 1 or 2 and False once
            ' BoCnt reaches 3.
            CherbangPrint_Form2_2019 = CurrentRecord.BoCnt < UBound(CurrentRecord.boMessage)
        Else
            ' Pages remain for the current record, so the result is True without looking at BoCnt.
            CherbangPrint_Form2_2019 = True
        End If

    End Function
End Class
