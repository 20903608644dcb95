' Lays out patient registration forms on printed pages: each public Sub takes the Sender and
' PrintPageEventArgs of a print-page event and fills one form. Every method creates its own
' clsDrawPrint drawer, passes it the page arguments with 53 and 74 through Set_Position, then
' alternates Font calls with myCelText_ForVB calls. Each text call places one value with four
' numbers and an alignment letter, and the numbers differ from form to form. The methods read the
' shared _chartRecord and _patient data, and one of them also writes back to _patient. None of
' them sets e.HasMorePages, so each event ends after a single page.
Option Strict Off
Option Explicit On

Imports FarPoint.Win.Spread
Imports FarPoint.Win

#Region "인쇄 - Line=4300"

Partial Public Class clsChartPrint

    '-- 통합 - 변수셋팅 클래스(필드)

    '----------------------------------------------------------------------------------------------------------
    '-- 차트 (36)
    Public Sub CPrint36(ByVal Sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        ' A new drawer is built for each page event, so no font or position setting carries over
        ' from an earlier page or another form.
        Dim CllD As New pelnodexDrawPrint.clsDrawPrint

        ' This must run before any text call, because it hands the drawer the page event it draws
        ' on; every form in this class passes the same 53 and 74.
        Call CllD.Set_Position(e, 53, 74)

        ' Font works as a current setting: it applies to every text call after it until the next
        ' Font call, so moving a text line above or below a Font call changes how it prints.
        Call CllD.Font("바탕", 13, FontStyle.Bold)
        ' The title joins the chart number, a hyphen, the Yuhyung value and the trimmed type name
        ' in parentheses into one string.
        Call CllD.myCelText_ForVB(_chartRecord.Chart & " - " & _chartRecord.Yuhyung & " (" & Trim(_patient.vYuhyungMyung) & ")", 5, 6, 8, 36, "L")

        ' Trim makes a value of only spaces count as empty, so no text is drawn in this spot at
        ' all.
        If Trim(_patient.vBoho) <> "" Then Call CllD.myCelText_ForVB(Trim(_patient.vBoho), 5, 6, 26, 53, "L")

        '-- 접수일자
        Dim aChymd As String = Format(Date.Now, "yyyyMMdd")
        ' aChymd always has the eight-character yyyyMMdd form, so position 4 is the last digit of
        ' the year, positions 5–6 are the month and 7–8 are the day; the three parts print in
        ' separate spots.
        Call CllD.myCelText_ForVB(Mid(aChymd, 4, 1), 5, 6, 38, 41, "L")
        Call CllD.myCelText_ForVB(Mid(aChymd, 5, 2), 5, 6, 41, 43, "L")
        Call CllD.myCelText_ForVB(Mid(aChymd, 7, 2), 5, 6, 44, 46, "L")

        '-- 환자 이름 (환자정보 YES)
        Call CllD.myCelText_ForVB(_chartRecord.Suname, 7, 8, 13, 32, "L")                  '환자 이름

        '-- 환자정보 자료2
        Call CllD.Font("바탕", 11, FontStyle.Regular)

        ' From here on these fields print at size 11 regular, because of the Font call just above.
        Call CllD.myCelText_ForVB(_patient.vPiboName, 7, 8, 35, 53, "L")
        Call CllD.myCelText_ForVB(_patient.vJumin, 9, 10, 13, 32, "L")
        Call CllD.myCelText_ForVB(_patient.vSaupkiho, 9, 10, 35, 53, "L")


        Call CllD.myCelText_ForVB(_patient.vSex, 11, 12, 13, 17, "L")
        Call CllD.myCelText_ForVB(_patient.vNai, 11, 12, 18, 25, "L")
        Call CllD.myCelText_ForVB(_patient.vGwangae, 11, 12, 23, 32, "L")
        Call CllD.myCelText_ForVB(_patient.vSaupkihoMyung, 11, 12, 35, 53, "L")


        '-- 초진일자
        Call CllD.myCelText_ForVB(_patient.vFirstYmd, 13, 14, 13, 32, "L")
        Call CllD.myCelText_ForVB(_patient.vJungNo, 13, 14, 35, 53, "L")

        '-- 전화번호
        Call CllD.myCelText_ForVB(_patient.vTel, 15, 16, 13, 30, "L")
        ' Val reads the leading digits of Chymd as a number, and the #### -## -## pattern adds the
        ' hyphens, so 12345678 prints as 1234-56-78; any text that is not a number becomes 0.
        Call CllD.myCelText_ForVB(Format(Val(_chartRecord.Chymd), "####-##-##"), 15, 16, 35, 53, "L")

        '-- 주소 (환자정보 YES)
        Call CllD.myCelText_ForVB(_patient.vJuso, 17, 18, 8, 53, "L")
    End Sub

    '----------------------------------------------------------------------------------------------------------
    '-- 첫 내원 접수증
    Public Sub CPrint39(ByVal Sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        ' Same page setup as CPrint36, but with its own row and column numbers for this form's
        ' layout.
        Dim CllD As New pelnodexDrawPrint.clsDrawPrint

        Call CllD.Set_Position(e, 53, 74)

        Call CllD.Font("바탕", 13, FontStyle.Bold)

        Call CllD.myCelText_ForVB(Trim(_patient.vYuhyungMyung), 2, 4, 3, 53, "L")

        ' This starts in column 36, inside the 3–53 span of the type name above, and it prints
        ' only when the trimmed value is not empty.
        If Trim(_patient.vBoho) <> "" Then Call CllD.myCelText_ForVB(Trim(_patient.vBoho), 2, 4, 36, 53, "L")

        Call CllD.myCelText_ForVB(_chartRecord.Chart & " - " & _chartRecord.Yuhyung, 4, 5, 8, 36, "L")            '등록번호 : 환자번호-방문일련
        Call CllD.myCelText_ForVB(Trim(_patient.vFirstYmd), 4, 5, 34, 53, "L")

        '-- 환자 이름 (환자정보 YES)

        Call CllD.myCelText_ForVB(_chartRecord.Suname, 7, 8, 12, 32, "L")                  '환자 이름

        '-- 환자정보 자료(1)
        Call CllD.Font("바탕", 11, FontStyle.Regular)

        Call CllD.myCelText_ForVB(_patient.vPiboName, 7, 8, 36, 53, "L")


        Call CllD.myCelText_ForVB(_patient.vJumin, 9, 10, 12, 32, "L")
        Call CllD.myCelText_ForVB(_patient.vSaupkiho, 9, 10, 36, 53, "L")

        '-- 남녀
        If Trim(_patient.vSex) = "남" Then
            ' Sex prints as a check mark: "남" puts it in columns 10–13 and "여" in 14–16. Any other
            ' value, including an empty one, puts no mark on the form.
            Call CllD.myCelText_ForVB("√", 11, 12, 10, 13, "L")
        ElseIf Trim(_patient.vSex) = "여" Then
            Call CllD.myCelText_ForVB("√", 11, 12, 14, 16, "L")
        End If

        Call CllD.myCelText_ForVB(_patient.vNai, 11, 12, 22, 30, "L")

        Call CllD.myCelText_ForVB(_patient.vSaupkihoMyung, 11, 12, 34, 53, "L")

        '-- 관계
        Call CllD.myCelText_ForVB(_patient.vGwangae, 13, 14, 9, 32, "L")
        Call CllD.myCelText_ForVB(_patient.vJungNo, 13, 14, 34, 53, "L")

        '-- 전화
        Call CllD.myCelText_ForVB(_patient.vTel, 15, 16, 9, 30, "L")
        ' The mobile number always gets the fixed label before it, so the label still prints when
        ' vHptel is empty.
        Call CllD.myCelText_ForVB("* 핸드폰: " & _patient.vHptel, 15, 16, 34, 53, "L")

        '-- 주소 (환자정보 YES)
        Call CllD.myCelText_ForVB(_patient.vJuso, 17, 18, 7, 53, "L")

    End Sub

    '----------------------------------------------------------------------------------------------------------
    '-- 파일접수증 B
    Public Sub CPrint41(ByVal Sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim CllD As New pelnodexDrawPrint.clsDrawPrint

        Call CllD.Set_Position(e, 53, 74)

        Call CllD.Font("바탕", 13, FontStyle.Bold)
        ' This form's rows start lower on the page than CPrint36 and CPrint39, and its layout is
        ' its own.
        Call CllD.myCelText_ForVB(Trim(_patient.vYuhyungMyung), 9, 10, 5, 20, "L")                                           '유형분류

        Call CllD.myCelText_ForVB(_chartRecord.Chart & "-" & _chartRecord.Yuhyung, 12, 13, 10, 20, "L")            '등록번호 : 환자번호-방문일련

        Call CllD.Font("바탕", 11, FontStyle.Regular)
        Call CllD.myCelText_ForVB(_patient.vBoho, 12, 13, 27, 35, "L")                                                            '보호자
        ' These three lines assume vFirstYmd holds the year in characters 1–4, the month in 7–8
        ' and the day in 11–12. Mid returns an empty string when the start is past the end, so a
        ' shorter value leaves the month or day blank and does not raise an error.
        Call CllD.myCelText_ForVB(Left(_patient.vFirstYmd, 4), 12, 13, 37, 43, "L")                               '초진년
        Call CllD.myCelText_ForVB(Mid(_patient.vFirstYmd, 7, 2), 12, 13, 42, 47, "L")                        '초진월
        Call CllD.myCelText_ForVB(Mid(_patient.vFirstYmd, 11, 2), 12, 13, 46, 50, "L")                       '초진일

        Call CllD.Font("바탕", 13, FontStyle.Bold)
        Call CllD.myCelText_ForVB(_chartRecord.Suname, 15, 17, 10, 20, "L")                 '환자 이름
        ' The resident number comes from _chartRecord here, not from _patient. It is split as six
        ' characters plus " -" on one row and the next seven characters on the row below.
        Call CllD.myCelText_ForVB(Left(_chartRecord.Jumin, 6) & " -", 15, 16, 19, 25, "L")   '-- 주민번호(앞)
        Call CllD.myCelText_ForVB(Mid(_chartRecord.Jumin, 7, 7), 16, 17, 21, 30, "L")       '-- 주민번호(뒤)

        Call CllD.Font("바탕", 11, FontStyle.Regular)
        Call CllD.myCelText_ForVB(_patient.vSex, 15, 17, 29, 32, "L")                  '성별
        ' Removing "세" writes the result back into _patient.vNai, so any later read of vNai on
        ' this object, by another form or a reprint, gets the number without it.
        _patient.vNai = Replace(_patient.vNai, "세", "")
        Call CllD.myCelText_ForVB(_patient.vNai, 15, 17, 35, 39, "L")                  '나이

        Call CllD.myCelText_ForVB(_patient.vTel, 15, 16, 43, 53, "L")                  '전화번호
        Call CllD.myCelText_ForVB(_patient.vHptel, 16, 17, 43, 53, "L")                  '핸드폰

        ' The code from here on draws at the regular size 11 set above. The rows now take two or
        ' three units each, compared with one unit in the earlier blocks.
        Call CllD.myCelText_ForVB(_patient.vSaupkiho, 18, 20, 10, 20, "L")                     '사업장기호
        Call CllD.myCelText_ForVB(_patient.vSaupkihoMyung, 18, 20, 32, 53, "L")                     '사업장명

        Call CllD.myCelText_ForVB(_patient.vJungNo, 21, 23, 10, 20, "L")                     '증번호
        Call CllD.myCelText_ForVB(_patient.vJuso, 21, 23, 32, 53, "L")                     '주소

        Call CllD.myCelText_ForVB(_patient.vPiboName, 24, 26, 10, 20, "L")
        Call CllD.myCelText_ForVB(_patient.vPiboJumin, 24, 26, 32, 53, "L")

    End Sub

    '----------------------------------------------------------------------------------------------------------
    '-- 상담전표
    Public Sub CPrint42(ByVal Sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim CllD As New pelnodexDrawPrint.clsDrawPrint

        Call CllD.Set_Position(e, 53, 74)

        '-- 타이틀
        Call CllD.Font("바탕", 15, FontStyle.Bold)
        ' The title uses size 15 bold, and it is placed at row 0, the top of this form.
        Call CllD.myCelText_ForVB(_chartRecord.Chart & " - " & _chartRecord.Yuhyung & " (" & Trim(_patient.vYuhyungMyung) & ")", 0, 1, 1, 35, "L")
        Call CllD.Font("바탕", 13, FontStyle.Bold)
        Call CllD.myCelText_ForVB(_patient.vFirstYmd, 0, 1, 32, 52, "L")            '초진일자

        '-- 수퍼
        Call CllD.Font("바탕", 15, FontStyle.Bold)
        Call CllD.myCelText_ForVB(_chartRecord.Suname, 2, 3, 1, 20, "L")                  '환자 이름
        Call CllD.Font("바탕", 11, FontStyle.Regular)
        Call CllD.myCelText_ForVB(_patient.vSaupkiho, 4, 5, 1, 18, "L")

        '-- 보호자정보
        Call CllD.myCelText_ForVB(_patient.vPiboName, 6, 7, 1, 18, "L")                                                             '보호자  
        Call CllD.myCelText_ForVB(_patient.vGwangae, 6, 7, 15, 28, "L")
        ' Only a guardian value that is not blank is printed, in columns 25–35, next to the
        ' relationship.
        If Trim(_patient.vBoho) <> "" Then Call CllD.myCelText_ForVB(Trim(_patient.vBoho), 6, 7, 25, 35, "L")

        Call CllD.myCelText_ForVB(_patient.vJuso, 8, 9, 1, 35, "L")                  '환자 주소

        '-- 나이 그리고 성별
        Call CllD.myCelText_ForVB(_patient.vNai & "/" & _patient.vSex, 2, 3, 17, 28, "L")

        '-- 소속
        Call CllD.myCelText_ForVB(_patient.vSaupkihoMyung, 4, 5, 17, 36, "L")


        '-- 주민번호
        Call CllD.myCelText_ForVB(_patient.vJumin, 2, 3, 33, 52, "L")
        '-- 증번호
        Call CllD.myCelText_ForVB(_patient.vJungNo, 4, 5, 33, 52, "L")
        '-- 피보험자 주민번호
        Call CllD.myCelText_ForVB(_patient.vPiboJumin, 6, 7, 33, 52, "L")

        ' The phone number goes last in the right-hand column, under the resident, card and
        ' insured resident numbers.
        Call CllD.myCelText_ForVB(_patient.vTel, 8, 9, 33, 52, "L")                  '전화번호

    End Sub

    ''' <summary>
    ''' Prints the resident number one character per box, so each Mid call picks one fixed character
    ''' position.
    ''' </summary>
    Public Sub CPrint45(ByVal Sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim CllD As New pelnodexDrawPrint.clsDrawPrint
        Call CllD.Set_Position(e, 53, 74)

        Call CllD.Font("바탕", 13, FontStyle.Bold)
        Call CllD.myCelText_ForVB(Trim(_patient.vYuhyungMyung), 6, 8, 35, 53, "L")                                           '유형분류
        ' The guardian value gets parentheses only when it is present, so an empty value prints no
        ' empty "()".
        If Trim(_patient.vBoho) <> "" Then Call CllD.myCelText_ForVB("(" & Trim(_patient.vBoho) & ")", 6, 8, 40, 53, "L")
        Call CllD.myCelText_ForVB(_chartRecord.Chart & "-" & _chartRecord.Yuhyung, 6, 8, 6, 36, "L")            '등록번호 : 환자번호-방문일련

        Call CllD.myCelText_ForVB(_chartRecord.Suname, 9, 11, 8, 32, "L")                 '환자 이름
        Call CllD.Font("바탕", 10, FontStyle.Bold)
        '-- 주민번호(앞)
        Call CllD.myCelText_ForVB(Left(_patient.vJumin, 1), 9, 11, 19, 20, "C")
        ' The front six characters are at positions 1–6, and each one is centered with "C" in its
        ' own narrow column range.
        Call CllD.myCelText_ForVB(Mid(_patient.vJumin, 2, 1), 9, 11, 20, 22, "C")
        Call CllD.myCelText_ForVB(Mid(_patient.vJumin, 3, 1), 9, 11, 22, 23, "C")
        Call CllD.myCelText_ForVB(Mid(_patient.vJumin, 4, 1), 9, 11, 23, 25, "C")
        Call CllD.myCelText_ForVB(Mid(_patient.vJumin, 5, 1), 9, 11, 24, 26, "C")
        Call CllD.myCelText_ForVB(Mid(_patient.vJumin, 6, 1), 9, 11, 26, 27, "C")

        '-- 주민번호(뒤)
        Call CllD.myCelText_ForVB(Mid(_patient.vJumin, 10, 1), 9, 11, 28, 30, "C")
        ' The back digits are read from positions 10 to 16, so positions 7–9 of vJumin never
        ' print. A shorter vJumin leaves the last boxes empty.
        Call CllD.myCelText_ForVB(Mid(_patient.vJumin, 11, 1), 9, 11, 30, 31, "C")
        Call CllD.myCelText_ForVB(Mid(_patient.vJumin, 12, 1), 9, 11, 31, 33, "C")
        Call CllD.myCelText_ForVB(Mid(_patient.vJumin, 13, 1), 9, 11, 33, 34, "C")
        Call CllD.myCelText_ForVB(Mid(_patient.vJumin, 14, 1), 9, 11, 34, 36, "C")
        Call CllD.myCelText_ForVB(Mid(_patient.vJumin, 15, 1), 9, 11, 35, 37, "C")
        Call CllD.myCelText_ForVB(Mid(_patient.vJumin, 16, 1), 9, 11, 37, 38, "C")

        ' Size 10 regular is set again here for the text fields, after the size 10 bold used for
        ' the digit boxes.
        Call CllD.Font("바탕", 10, FontStyle.Regular)
        Call CllD.myCelText_ForVB(_patient.vSaupkihoMyung, 9, 11, 42, 53, "L")           '사업장명

        '--환자주소
        Call CllD.myCelText_ForVB(_patient.vPiboName, 11, 13, 8, 22, "L")                     '보호자
        ' The address is drawn in columns 19–50, and the workplace name on the same rows starts at
        ' column 42.
        Call CllD.myCelText_ForVB(_patient.vJuso, 11, 13, 19, 50, "L")                      '환자주소
        Call CllD.myCelText_ForVB(_patient.vSaupkihoMyung, 11, 13, 42, 53, "L")       '사업장명

        Call CllD.myCelText_ForVB(_patient.vGwangae, 13, 15, 8, 22, "L")                     '관계
        Call CllD.myCelText_ForVB(Trim(_patient.vFirstYmd), 13, 15, 20, 35, "L")                    '초진일자
        Call CllD.myCelText_ForVB(_patient.vTel, 13, 15, 31, 50, "L")                      '전화
        Call CllD.myCelText_ForVB(_patient.vJungNo, 13, 15, 42, 53, "L")                      '증번호

    End Sub

    '----------------------------------------------------------------------------------------------------------
    '-- 초진진단
    Public Sub CPrint46(ByVal Sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim CllD As New pelnodexDrawPrint.clsDrawPrint

        Call CllD.Set_Position(e, 53, 74)

        '-- 타이틀
        Call CllD.Font("바탕", 13, FontStyle.Bold)
        Call CllD.myCelText_ForVB(Trim(_patient.vYuhyungMyung), 7, 9, 5, 35, "L")                                               '유형분류
        ' Unlike the other forms, this one prints the trimmed guardian value with no blank check;
        ' an empty value simply draws nothing.
        Call CllD.myCelText_ForVB(Trim(_patient.vBoho), 7, 9, 42, 53, "L")
        Call CllD.myCelText_ForVB(_chartRecord.Chart & " - " & _chartRecord.Yuhyung, 10, 11, 5, 35, "L")               '등록번호 : 환자번호-방문일련

        Call CllD.Font("바탕", 11, FontStyle.Regular)
        Call CllD.myCelText_ForVB(_patient.vDocName, 10, 11, 22, 40, "L")                                                          '의사명
        Call CllD.myCelText_ForVB(_patient.vFirstYmd, 10, 11, 39, 50, "L")

        '-- 환자정보 
        Call CllD.Font("바탕", 13, FontStyle.Bold)
        Call CllD.myCelText_ForVB(_chartRecord.Suname, 12, 13, 5, 22, "L")                 '환자 이름

        Call CllD.Font("바탕", 11, FontStyle.Regular)
        Call CllD.myCelText_ForVB(_patient.vJumin, 12, 13, 22, 40, "L")                 '주민번호
        ' Sex comes before age here, the opposite order of CPrint42, which prints age, then a
        ' slash, then sex.
        Call CllD.myCelText_ForVB(_patient.vSex & "/" & _patient.vNai, 12, 13, 39, 50, "L")                 '성별/나이

        '-- 보호자정보
        Call CllD.myCelText_ForVB(_patient.vPiboName, 15, 16, 5, 22, "L")                                                             '보호자  
        Call CllD.myCelText_ForVB(_patient.vPiboJumin, 15, 16, 22, 40, "L")
        Call CllD.myCelText_ForVB(_patient.vGwangae, 15, 16, 39, 50, "L")

        Call CllD.myCelText_ForVB(_patient.vSaupkiho, 17, 18, 6, 22, "L")
        Call CllD.myCelText_ForVB(_patient.vSaupkihoMyung, 17, 18, 22, 40, "L")
        Call CllD.myCelText_ForVB(_patient.vJungNo, 17, 18, 39, 50, "L")

        ' The postcode printed next goes through Val first, so it must be stored as digits only.
        ' Val stops at the first non-digit, so "123-456" would print as "123", while 123456 prints
        ' as 123-456.
        Call CllD.myCelText_ForVB(_patient.vJuso, 20, 21, 5, 50, "L")

        '-- 우편번호 (환자정보 YES)
        Call CllD.myCelText_ForVB(Format(Val(_chartRecord.Post), "###-###"), 22, 23, 5, 20, "L")
        Call CllD.myCelText_ForVB(_patient.vTel, 22, 23, 22, 40, "L")                   '전화번호
        ' The "HP)" label is joined to vHptel as is, so the label prints even when there is no
        ' mobile number.
        Call CllD.myCelText_ForVB("HP)" & _patient.vHptel, 22, 23, 39, 50, "L")
    End Sub

End Class
#End Region
