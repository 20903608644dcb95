' Places patient and chart details onto preprinted hospital forms, with one PrintPage handler per
' form layout: injury, outpatient and inpatient records, test statement, outpatient receipt and
' inpatient name tag. Each handler builds its own clsDrawPrint and calls Set_Position with the
' page event and the same 53 and 74 arguments. It then alternates Font calls with myCelText_ForVB
' calls, giving each string a row range, a column range and an alignment specific to that form.
' The only shared state is the class fields _chartRecord and _patient, which are read but never
' written here, so they must hold the current patient before PrintPage is raised. Sender is never
' used.
Option Explicit On

Imports pelnodexDrawPrint
Imports pelnodexCalculateStructure.clsCalculateStructure

Partial Public Class clsChartPrint

#Region " 진료기록 출력"

    ' 상해
    Public Sub CPrint20(ByVal Sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        ' A new drawer is built on every PrintPage call, so no font or position carries over from
        ' an earlier page or form. Every handler calls Set_Position before placing any text.
        Dim g As New clsDrawPrint

        g.Set_Position(e, 53, 74, 0, 0)
        g.Font("바탕", 13, FontStyle.Bold, GraphicsUnit.Point, 1, False)

        ' The heading joins chart number, record type and the trimmed type name, e.g. chart "1234"
        ' and type "07" give "1234 - 07 (" plus the name and ")". Only the type name is trimmed;
        ' Chart and Yuhyung print as stored.
        g.myCelText_ForVB(_chartRecord.Chart & " - " & _chartRecord.Yuhyung & " (" & Trim(_patient.vYuhyungMyung) & ")", 10, 12, 7, 35, "L", 0, 0) '진료과(일련번호) 

        ' The insurance class is drawn only when it is non-blank after Trim, and the trimmed text
        ' is what is printed. Its column span 26–53 overlaps the heading's 7–35 on the same rows.
        If Trim(_patient.vBoho) <> "" Then g.myCelText_ForVB(Trim(_patient.vBoho), 10, 12, 26, 53, "L", 0, 0) '보험구분 

        ' Only one year character is taken: Mid(...,4,1) is the fourth character, so a value
        ' starting "2023" shows "3". Month and day come from fixed positions 7–8 and 11–12, so
        ' vFirstYmd must keep that layout; "2023년 04월 05일" yields "04" and "05".
        g.myCelText_ForVB(Mid(_patient.vFirstYmd, 4, 1), 10, 12, 39, 41, "L", 0, 0) '시작년월일 년
        g.myCelText_ForVB(Mid(_patient.vFirstYmd, 7, 2), 10, 12, 43, 45, "L", 0, 0) '시작년월일 월
        g.myCelText_ForVB(Mid(_patient.vFirstYmd, 11, 2), 10, 12, 46, 48, "L", 0, 0) '시작년월일 일

        g.myCelText_ForVB(_chartRecord.Suname, 13, 15, 7, 20, "L", 0, 0) '환자성명
        ' The remaining fields follow the 11-point regular call, while the heading, date parts and
        ' patient name above follow the 13-point bold call.
        g.Font("바탕", 11, FontStyle.Regular, GraphicsUnit.Point, 1, False)
        g.myCelText_ForVB(_patient.vSaupkiho, 16, 17, 7, 18, "L", 0, 0) '주민, 사업자번호 or 개인번호'2

        g.myCelText_ForVB(_patient.vPiboName, 18, 19, 7, 18, "L", 0, 0) '피보험자  '3
        g.myCelText_ForVB(_patient.vGwangae, 18, 19, 23, 28, "L", 0, 0) '피보험자  '4

        g.myCelText_ForVB(_patient.vJuso, 20, 21, 7, 35, "L", 0, 0) '환자주소  '5
        ' Age and sex are joined with a slash, so age 45 prints "45/" followed by the sex value.
        g.myCelText_ForVB(_patient.vNai & "/" & _patient.vSex, 13, 15, 23, 28, "L", 0, 0) '환자나이/성별  '6
        g.myCelText_ForVB(_patient.vSaupkihoMyung, 16, 17, 23, 36, "L", 0, 0) '주민, 사업자명칭'7

        g.myCelText_ForVB(_patient.vJumin, 13, 15, 39, 52, "L", 0, 0) '환자주민등록번호'8
        g.myCelText_ForVB(_patient.vJungNo, 16, 17, 39, 52, "L", 0, 0) '주민, 사업자 번호'9
        g.myCelText_ForVB(_patient.vPiboJumin, 18, 19, 39, 52, "L", 0, 0) '피보험자 주민등록번호'10
        g.myCelText_ForVB(_patient.vTel, 20, 21, 39, 52, "L", 0, 0) '환자전화 11

    End Sub


    ' 외래 진료기록
    Public Sub CPrint23(ByVal Sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        ' This form carries the same data as CPrint20 on a different grid. It prints the full year
        ' and puts the insurance class on the insured-person row.
        Dim g As New clsDrawPrint

        g.Set_Position(e, 53, 74, 0, 0)
        g.Font("바탕", 13, FontStyle.Bold, GraphicsUnit.Point, 1, False)

        g.myCelText_ForVB(_chartRecord.Chart & " - " & _chartRecord.Yuhyung & " (" & Trim(_patient.vYuhyungMyung) & ")", 11, 13, 5, 35, "L", 0, 0) '진료과(일련번호) 

        ' Left(...,4) takes characters 1–4, so "2023년 04월 05일" gives "2023". Month and day use the
        ' same positions 7–8 and 11–12 as the other forms.
        g.myCelText_ForVB(Microsoft.VisualBasic.Left(_patient.vFirstYmd, 4), 11, 13, 38, 50, "L", 0, 0) '시작년월일 년
        g.myCelText_ForVB(Mid(_patient.vFirstYmd, 7, 2), 11, 13, 44, 50, "L", 0, 0) '시작년월일 월
        g.myCelText_ForVB(Mid(_patient.vFirstYmd, 11, 2), 11, 13, 48, 53, "L", 0, 0) '시작년월일 일

        g.myCelText_ForVB(_chartRecord.Suname, 14, 15, 9, 20, "L", 0, 0) '환자성명

        g.Font("바탕", 11, FontStyle.Regular, GraphicsUnit.Point, 1, False)
        g.myCelText_ForVB(_patient.vSaupkiho, 16, 17, 9, 18, "L", 0, 0) '사업자번호 or 개인번호'2
        g.myCelText_ForVB(_patient.vPiboName, 18, 19, 9, 18, "L", 0, 0) '피보험자  '3
        g.myCelText_ForVB(_patient.vGwangae, 18, 19, 24, 30, "L", 0, 0) '피보험자  '4
        ' The insurance class is drawn only when non-blank after trimming, on rows 18–19 between
        ' the relationship cell and the insured person's ID.
        If Trim(_patient.vBoho) <> "" Then g.myCelText_ForVB(Trim(_patient.vBoho), 18, 19, 32, 37, "L", 0, 0) '보험구분 
        g.myCelText_ForVB(_patient.vJuso, 21, 22, 9, 35, "L", 0, 0) '환자주소  '6
        g.myCelText_ForVB(_patient.vNai & "/" & _patient.vSex, 14, 15, 24, 30, "L", 0, 0) '환자나이/성별  '
        g.myCelText_ForVB(_patient.vSaupkihoMyung, 16, 17, 24, 38, "L", 0, 0) '사업자명칭'8

        g.myCelText_ForVB(_patient.vJumin, 14, 15, 40, 53, "L", 0, 0) '환자주민등록번호'9
        g.myCelText_ForVB(_patient.vJungNo, 16, 17, 40, 53, "L", 0, 0) '사업자 번호'10
        g.myCelText_ForVB(_patient.vPiboJumin, 18, 19, 40, 53, "L", 0, 0) '피보험자 주민등록번호'10
        g.myCelText_ForVB(_patient.vTel, 21, 22, 40, 53, "L", 0, 0) '환자전화2_번호 '12

    End Sub

    Public Sub CPrint24(ByVal Sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim g As New clsDrawPrint
        ' mDate holds today's date as eight digits, so the start-date cells on this form show the
        ' print date, not vFirstYmd. vFirstYmd is printed whole on the first-visit row instead.
        Dim mDate As String

        g.Set_Position(e, 53, 74, 0, 0)
        g.Font("바탕", 13, FontStyle.Bold, GraphicsUnit.Point, 1, False)

        g.myCelText_ForVB(_chartRecord.Chart & " - " & _chartRecord.Yuhyung & " (" & Trim(_patient.vYuhyungMyung) & ")", 7, 8, 7, 35, "L", 0, 0) '진료과(일련번호) 

        If Trim(_patient.vBoho) <> "" Then g.myCelText_ForVB(Trim(_patient.vBoho), 7, 8, 26, 53, "L", 0, 0) '보험구분 

        mDate = Format(DateTime.Now, "yyyyMMdd")
        ' For "20230405", Mid(mDate,4,1) is "3", Mid(mDate,5,2) is "04" and Mid(mDate,7,2) is
        ' "05"; only the last year digit is printed.
        g.myCelText_ForVB(Mid(mDate, 4, 1), 7, 8, 36, 39, "L", 0, 0) '시작년월일 년
        g.myCelText_ForVB(Mid(mDate, 5, 2), 7, 8, 39, 41, "L", 0, 0) '시작년월일 월
        g.myCelText_ForVB(Mid(mDate, 7, 2), 7, 8, 42, 45, "L", 0, 0) '시작년월일 일


        g.myCelText_ForVB(_chartRecord.Suname, 9, 10, 11, 30, "L", 0, 0) '환자성명

        g.Font("바탕", 11, FontStyle.Regular, GraphicsUnit.Point, 1, False)
        g.myCelText_ForVB(_patient.vPiboName, 9, 10, 33, 53, "L", 0, 0) '피보험자

        g.myCelText_ForVB(_patient.vJumin, 10, 11, 11, 30, "L", 0, 0) '환자 주민번호
        g.myCelText_ForVB(_patient.vSaupkiho, 10, 11, 33, 53, "L", 0, 0) '직장명


        ' Sex, age and relationship are drawn as separate cells on one row rather than as the
        ' joined age/sex string. The age span 16–23 overlaps the relationship span 20–30.
        g.myCelText_ForVB(_patient.vSex, 12, 13, 11, 15, "L", 0, 0) '환자나이/성별  '
        g.myCelText_ForVB(_patient.vNai, 12, 13, 16, 23, "L", 0, 0)
        g.myCelText_ForVB(_patient.vGwangae, 12, 13, 20, 30, "L", 0, 0)
        g.myCelText_ForVB(_patient.vSaupkihoMyung, 12, 13, 33, 53, "L", 0, 0) '주민, 사업자명칭'8

        g.myCelText_ForVB(_patient.vFirstYmd, 14, 15, 11, 30, "L", 0, 0) '최초내원
        g.myCelText_ForVB(_patient.vJungNo, 14, 15, 33, 53, "L", 0, 0) '직장전화

        g.myCelText_ForVB(_patient.vTel, 15, 16, 12, 30, "L", 0, 0) '전화
        ' Val turns Chymd into a number and Format inserts dashes by digit position, so "20230405"
        ' prints "2023-04-05". A non-digit inside Chymd stops Val early, and the fewer digits then
        ' fill the mask from the right.
        g.myCelText_ForVB(Format(Val(_chartRecord.Chymd), "####-##-##"), 15, 16, 33, 53, "L", 0, 0)  '일자

        g.myCelText_ForVB(_patient.vJuso, 17, 18, 7, 53, "L", 0, 0) '환자주소  '5

    End Sub

    ' 입원진료기록지
    Public Sub CPrint26(ByVal Sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        ' This inpatient layout prints vFirstYmd whole in one cell instead of splitting it into
        ' year, month and day.
        Dim g As New clsDrawPrint

        g.Set_Position(e, 53, 74, 0, 0)
        g.Font("바탕", 13, FontStyle.Bold, GraphicsUnit.Point, 1, False)

        g.myCelText_ForVB(_chartRecord.Chart & " - " & _chartRecord.Yuhyung & " (" & Trim(_patient.vYuhyungMyung) & ")", 10, 12, 5, 35, "L", 0, 0) '진료과(일련번호) 

        If Trim(_patient.vBoho) <> "" Then g.myCelText_ForVB(Trim(_patient.vBoho), 10, 12, 24, 53, "L", 0, 0) '보험구분 

        g.myCelText_ForVB(_patient.vFirstYmd, 10, 12, 36, 52, "L", 0, 0) '시작년월일

        g.myCelText_ForVB(_chartRecord.Suname, 13, 14, 13, 35, "L", 0, 0) '환자성명

        g.Font("바탕", 11, FontStyle.Regular, GraphicsUnit.Point, 1, False)
        ' Sex comes before age here, the reverse order of CPrint20 and CPrint23.
        g.myCelText_ForVB(_patient.vSex & "/" & _patient.vNai, 13, 14, 27, 40, "L", 0, 0) '환자나이/성별  '
        g.myCelText_ForVB(_patient.vTel, 13, 14, 38, 52, "L", 0, 0) '환자전화2_번호 '12

        g.myCelText_ForVB(_patient.vJuso, 15, 16, 13, 52, "L", 0, 0) '환자주소  '5

        g.myCelText_ForVB(_patient.vJumin, 17, 18, 13, 35, "L", 0, 0) '환자주민등록번호'8
        g.myCelText_ForVB(_patient.vPiboName, 19, 21, 13, 35, "L", 0, 0) '피보험자  '
        g.myCelText_ForVB(_patient.vSaupkiho, 21, 23, 13, 35, "L", 0, 0) '사업자 번호'9


        g.myCelText_ForVB(_patient.vSaupkihoMyung, 24, 25, 13, 35, "L", 0, 0) '사업자명칭'8
        g.myCelText_ForVB(_patient.vJungNo, 26, 27, 13, 35, "L", 0, 0) '사업자 번호'9
        ' The admission date uses slash separators, so "20230405" prints "2023/04/05"; Chymd must
        ' be digits only for Val to keep all eight.
        g.myCelText_ForVB(Format(Val(_chartRecord.Chymd), "####/##/##"), 28, 29, 13, 35, "L", 0, 0) '입원일
        ' The right-hand column is filled only when the trimmed record type is exactly "07":
        ' accident date, vehicle number, a phone number and extra copies of the business name.
        ' Other types leave those cells blank, and for "07" vSaupkihoMyung is drawn three times.
        If Trim(_patient.vYuhyung) = "07" Then

            g.myCelText_ForVB(_patient.vSagoYmd, 17, 18, 37, 52, "L", 0, 0) '사고일
            g.myCelText_ForVB(_patient.vCarNum, 19, 21, 37, 52, "L", 0, 0) '사고차량번호'8

            g.myCelText_ForVB(_patient.vSaupkihoMyung, 21, 23, 37, 52, "L", 0, 0) '주민, 사업자 상호'9



            g.myCelText_ForVB(_patient.vTel, 26, 27, 37, 52, "L", 0, 0) '환자전화1_번호
            g.myCelText_ForVB(_patient.vSaupkihoMyung, 28, 29, 37, 52, "L", 0, 0)

        End If
    End Sub


    ' 검사 내역서 
    Public Sub CPrint30(ByVal Sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim g As New clsDrawPrint

        g.Set_Position(e, 53, 74, 0, 0)
        g.Font("바탕", 13, FontStyle.Bold, GraphicsUnit.Point, 1, False)

        ' The type name sits on its own line, and the chart-type pair goes on the line below
        ' without the parenthesised name.
        g.myCelText_ForVB(_patient.vYuhyungMyung, 4, 5, 7, 35, "L", 0, 0) '진료과(일련번호) 
        g.myCelText_ForVB(_chartRecord.Chart & " - " & _chartRecord.Yuhyung, 6, 7, 9, 35, "L", 0, 0) '진료과(일련번호) 

        g.Font("바탕", 11, FontStyle.Regular, GraphicsUnit.Point, 1, False)
        g.myCelText_ForVB(_patient.vXrayno, 6, 7, 24, 38, "L", 0, 0) '엑스레이 번호

        ' The date cell shows today's date as yyyy-MM-dd, not a stored record date.
        g.myCelText_ForVB(Format(DateTime.Now, "yyyy-MM-dd"), 6, 7, 39, 53, "L", 0, 0) '일자 - 교정

        ' The font is switched to 13-point bold only for the patient name, then back to 11-point
        ' regular for the rest of the form.
        g.Font("바탕", 13, FontStyle.Bold, GraphicsUnit.Point, 1, False)
        g.myCelText_ForVB(_chartRecord.Suname, 8, 9, 9, 25, "L", 0, 0) '환자명
        g.Font("바탕", 11, FontStyle.Regular, GraphicsUnit.Point, 1, False)
        g.myCelText_ForVB(_patient.vSex & "/" & _patient.vNai, 8, 9, 24, 30, "L", 0, 0) '환자나이/성별  '
        ' Unlike the other forms, vBoho is printed as stored, with no Trim and no blank check.
        g.myCelText_ForVB(_patient.vBoho, 8, 9, 30, 38, "L", 0, 0) '보험구분  '
        g.myCelText_ForVB(_patient.vJumin, 8, 9, 38, 53, "L", 0, 0) '환자주민등록번호'8

        g.myCelText_ForVB(_patient.vSaupkiho, 10, 11, 9, 25, "L", 0, 0) '사업자 번호'9
        g.myCelText_ForVB(_patient.vSaupkihoMyung, 10, 11, 24, 38, "L", 0, 0) '사업자명칭'8
        g.myCelText_ForVB(_patient.vJungNo, 10, 11, 38, 53, "L", 0, 0)    '직장전화


        g.myCelText_ForVB(_patient.vPiboName, 12, 13, 9, 25, "L", 0, 0) '피보험자  '
        g.myCelText_ForVB(_patient.vGwangae, 12, 13, 24, 38, "L", 0, 0) '피보험자  '
        g.myCelText_ForVB(_patient.vPiboJumin, 12, 13, 38, 53, "L", 0, 0) '피보험자 주민등록번호'10

        ' 차량번호
        g.myCelText_ForVB(_patient.vCarNum, 14, 15, 38, 53, "L", 0, 0)

        g.myCelText_ForVB(_patient.vJuso, 16, 17, 9, 38, "L", 0, 0) '환자주소  '5 - 교정

        g.myCelText_ForVB(_patient.vTel, 16, 17, 38, 53, "L", 0, 0) '환자전화1_번호
        g.myCelText_ForVB(_patient.vHptel, 18, 19, 38, 53, "L", 0, 0) '환자전화2_번호 '12

    End Sub

    ' 통원의료비 계산서.영수증,
    Public Sub CPrint32(ByVal Sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim g As New clsDrawPrint

        g.Set_Position(e, 53, 74, 0, 0)
        g.Font("바탕", 13, FontStyle.Bold, GraphicsUnit.Point, 1, False)

        g.myCelText_ForVB(_chartRecord.Chart & " - " & _chartRecord.Yuhyung & " (" & Trim(_patient.vYuhyungMyung) & ")", 9, 11, 4, 37, "L", 0, 0)  '진료과(일련번호)
        ' The doctor's name gets a fixed "담당의 : " prefix. Its span 23–42 overlaps the heading's
        ' 4–37 on the same rows.
        g.myCelText_ForVB("담당의 : " & _patient.vDocName, 9, 11, 23, 42, "L", 0, 0)  '담당의

        ' Year, month and day come from characters 1–4, 7–8 and 11–12 of vFirstYmd, as in
        ' CPrint23.
        g.myCelText_ForVB(Microsoft.VisualBasic.Left(_patient.vFirstYmd, 4), 9, 11, 42, 48, "L", 0, 0) '시작년월일 년
        g.myCelText_ForVB(Mid(_patient.vFirstYmd, 7, 2), 9, 11, 46, 48, "L", 0, 0) '시작년월일 월
        g.myCelText_ForVB(Mid(_patient.vFirstYmd, 11, 2), 9, 11, 49, 51, "L", 0, 0) '시작년월일 일

        g.myCelText_ForVB(_chartRecord.Suname, 12, 13, 7, 26, "L", 0, 0) '환자성명

        g.Font("바탕", 11, FontStyle.Regular, GraphicsUnit.Point, 1, False)

        ' 첫번째 라인
        g.myCelText_ForVB(_patient.vSaupkiho, 15, 16, 7, 26, "L", 0, 0) '주민, 사업자번호 or 개인번호'2
        g.myCelText_ForVB(_patient.vPiboName, 17, 19, 7, 26, "L", 0, 0) '피보험자   
        g.myCelText_ForVB(_patient.vGwangae, 17, 19, 24, 30, "L", 0, 0) '피보험자     

        If Trim(_patient.vBoho) <> "" Then g.myCelText_ForVB(Trim(_patient.vBoho), 17, 19, 30, 35, "L", 0, 0) '보험구분 

        g.myCelText_ForVB(_patient.vJuso, 20, 21, 7, 52, "L", 0, 0) '환자주소   

        ' 두번째 라인
        g.myCelText_ForVB(_patient.vNai, 12, 13, 24, 30, "L", 0, 0) '환자나이/성별        
        g.myCelText_ForVB(_patient.vSex, 12, 13, 30, 34, "L", 0, 0) ' 성별       
        g.myCelText_ForVB(_patient.vSaupkihoMyung, 15, 16, 24, 40, "L", 0, 0) '주민, 사업자 상호'9
        g.myCelText_ForVB(_patient.vJumin, 12, 13, 39, 52, "L", 0, 0) '환자주민등록번호

        ' 세번째 라인
        g.myCelText_ForVB(_patient.vJungNo, 15, 16, 39, 52, "L", 0, 0)
        ' The insured person's ID and the phone number fill the right column (39–52) of the
        ' insured and address rows.
        g.myCelText_ForVB(_patient.vPiboJumin, 17, 19, 39, 52, "L", 0, 0) '피보험자 주민등록번호'10
        g.myCelText_ForVB(_patient.vTel, 20, 21, 39, 52, "L", 0, 0) '환자전화1_번호
    End Sub


    '  입원 환자명찰(직인) 출력
    Public Sub CPrint35(ByVal Sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim g As New clsDrawPrint

        g.Set_Position(e, 53, 74, 0, 0)
        g.Font("바탕", 13, FontStyle.Bold, GraphicsUnit.Point, 1, False)


        g.myCelText_ForVB(_patient.vYuhyungMyung, 6, 7, 5, 25, "L", 0, 0) '진료과(일련번호) 
        ' No spaces surround the dash here, so chart "1234" and type "07" print "1234-07".
        g.myCelText_ForVB(_chartRecord.Chart & "-" & _chartRecord.Yuhyung, 9, 10, 9, 25, "L", 0, 0) '진료과(일련번호) 

        ' The start date is built as one string, with runs of spaces between year, month and day.
        ' Its spacing on paper therefore depends on those space counts, not on separate cells.
        g.myCelText_ForVB(Microsoft.VisualBasic.Left(_patient.vFirstYmd, 4) & "   " & Mid(_patient.vFirstYmd, 7, 2) & "    " & Mid(_patient.vFirstYmd, 11, 2), 9, 10, 29, 43, "L", 0, 0) '시작년월일
        g.Font("바탕", 10, FontStyle.Bold, GraphicsUnit.Point, 1, False)

        ' The hour uses 24-hour "HH", so 14:07 prints "14    07". It is drawn in the 10-point bold
        ' font set just above, and the font returns to 13-point for the name.
        g.myCelText_ForVB(Format(DateTime.Now, "HH") & "    " & Format(DateTime.Now, "mm"), 9, 10, 40, 53, "L", 0, 0) '시작시각

        g.Font("바탕", 13, FontStyle.Bold, GraphicsUnit.Point, 1, False)

        g.myCelText_ForVB(_chartRecord.Suname, 11, 12, 11, 22, "L", 0, 0) '환자성명

        g.Font("바탕", 10, FontStyle.Bold, GraphicsUnit.Point, 1, False)

        g.myCelText_ForVB(_patient.vJumin, 13, 14, 11, 22, "L", 0, 0) '환자주민등록번호'8
        ' Age and sex are centered ("C"), while every other cell on this tag is left-aligned.
        g.myCelText_ForVB(_patient.vNai, 15, 16, 11, 22, "C", 0, 0) '환자나이/성별  '        

        g.myCelText_ForVB(_patient.vSex, 17, 19, 11, 22, "C", 0, 0) '환자나이/성별  '

        g.myCelText_ForVB(_patient.vJuso, 19, 21, 11, 53, "L", 0, 0) '환자주소  '5

        ' 보호자 정보
        g.myCelText_ForVB(_patient.vSaupkiho, 11, 12, 32, 53, "L", 0, 0) '사업자 번호'9

        g.myCelText_ForVB(_patient.vJungNo, 13, 14, 32, 53, "L", 0, 0) '직장번호'9

        g.myCelText_ForVB(_patient.vPiboName, 15, 16, 32, 53, "L", 0, 0) '피보험자  '
        g.myCelText_ForVB(_patient.vGwangae, 17, 19, 32, 53, "L", 0, 0) '피보험자   

        ' The phone number gets a literal "Tel) " prefix and is the lowest cell on the tag, at
        ' rows 21–23.
        g.myCelText_ForVB("Tel) " & _patient.vTel, 21, 23, 32, 53, "L", 0, 0) '환자전화2_번호 '12
    End Sub

#End Region

End Class
