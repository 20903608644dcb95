' Prints a one-page chart cover for a patient. ChartPrint stores the record, and Datainsert turns
' it into display strings in _patient, using code-name lookups, NaiSeek's age and birth fields and
' two doctor queries. ChartPrint then finds a CPrint layout method by reflection and attaches it
' as the PrintPage handler. The layouts read only _chartRecord and _patient, so Datainsert must
' finish before Print is called. CPrint02 draws the whole form: frame, labels, rules, business
' name and an optional image. CPrint03 writes only the values, at fixed positions, with no frame
' or labels.
Imports pelnodexModCommon

Partial Public Class clsChartPrint
    ''' <summary>
    ''' Record of the patient being printed, set by ChartPrint. Datainsert may overwrite its Fymd
    ''' with Chymd before the layouts read it.
    ''' </summary>
    Private _chartRecord As pelnodexCalculateStructure.clsCalculateStructure.wjtRecord
    ''' <summary>
    ''' Display values filled by Datainsert and read by the layouts. vFirstYmd, vKwamok, vKwamyung,
    ''' vDocName, vSaup, and vBoho for an unlisted Jongbl code, are assigned only conditionally, so
    ''' otherwise they keep whatever value they held before the call.
    ''' </summary>
    Private _patient As vData

    ''' <summary>
    ''' Prints the chart cover of a patient on one page in the layout characters 3-4 of WSREC.ChartPrt name
    ''' (CPrint02 ... CPrint67; "33" is CPrint03's variant, "53" CPrint14's, "58" and "64" are CPrint64_58 and
    ''' CPrint64_64), on the printer named from character 6 on, else the default printer. A code no layout has
    ''' prints nothing.
    ''' </summary>
    Public Sub ChartPrint(tChartRecord As pelnodexCalculateStructure.clsCalculateStructure.wjtRecord)
        ' Stored first, because Datainsert and the layout handlers read the record from this field
        ' rather than from a parameter.
        _chartRecord = tChartRecord
        Datainsert()
        ' Characters 3-4 of ChartPrt select the layout, e.g. "xx14..." gives 14. Non-numeric
        ' characters make Val return 0, and since "CPrint00" is not found, nothing prints.
        Dim code As Integer = CInt(Val(Mid(WSREC.ChartPrt, 3, 2)))
        ' idx is the layout code (CPrint03 tells "33" from "03" by it). yPit, CPrint03's row shift, is 0: its rows
        ' are placed for the form as they are. Chk is "1" (한방) for a department code "80" and up, as CPrint02
        ' reads it, "2" (양방) for another, "" when no department was found.
        _patient.idx = code
        _patient.yPit = 0
        _patient.Chk = If(_patient.vKwamok = "", "", If(_patient.vKwamok >= "80", "1", "2"))
        ' Turns the code into a method suffix: 2 becomes "02" (CPrint02), 33 maps to "03", 53 to
        ' "14", and 58 becomes "64_58", all by the Select below.
        Dim name As String = Format(code, "00")
        Select Case code
            Case 33 : name = "03"
            Case 53 : name = "14"
            Case 58, 64 : name = "64_" & name
        End Select
        ' NonPublic is included because the layout methods are Private. GetMethod returns Nothing
        ' when no method has the built name, which ends the call below.
        Dim layout = GetType(clsChartPrint).GetMethod("CPrint" & name, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic)
        If layout Is Nothing Then Exit Sub
        Dim pDoc As New Printing.PrintDocument
        ' The printer name starts at character 6, so character 5 is not used. An empty remainder
        ' leaves the PrintDocument on the default printer.
        Dim tPrintName As String = Trim(Mid(WSREC.ChartPrt, 6))
        If tPrintName <> "" Then pDoc.PrinterSettings.PrinterName = GetPrintName(tPrintName)
        ' The delegate is bound to this instance, so the layout sees the _chartRecord and _patient
        ' just filled. CreateDelegate throws unless the method's signature matches
        ' PrintPageEventHandler (Object, PrintPageEventArgs).
        AddHandler pDoc.PrintPage, CType([Delegate].CreateDelegate(GetType(Printing.PrintPageEventHandler), Me, layout), Printing.PrintPageEventHandler)
        ' Print raises PrintPage for the chosen layout. None of the layouts sets HasMorePages, so
        ' exactly one page is produced.
        pDoc.Print()
    End Sub

    ''' <summary>
    ''' Fills _patient from _chartRecord: code names through CodeMyungSeek, age, sex and birth date
    ''' through NaiSeek, then department and doctor fields from two database queries. It needs
    ''' _chartRecord to be set first.
    ''' </summary>
    Friend Sub Datainsert()
        Dim vBohoName As String, vName As String = ""
        Dim vNai As String = "", vSex As String = "", vSex2 As String = "", vBorn As String = ""
        Dim vTime As String
        ' This current time goes into vTime, but vTime is assigned again from Xray further down,
        ' so the layouts print the Xray value in that field.
        vTime = Format(Now(), "HH:mm")
        vBohoName = CodeMyungSeek("유형", _chartRecord.Yuhyung, False, "", False)                    '유형명
        If _chartRecord.Kwange <> "" Then
            vName = CodeMyungSeek("관계", _chartRecord.Kwange, False, "", False)
        End If
        ' NaiSeek returns age text, Korean sex label, the raw sex code and formatted birth date
        ' through its ByRef arguments.
        NaiSeek(_chartRecord.Jumin, vNai, vSex, vSex2, vBorn)            ' 나이, 성별  
        With _patient
            'SELECT * FROM tbl_jong    ORDER BY jong_gwange 
            If Trim(_chartRecord.Jongbl) <> "" Then
                ' Only codes 1, 2, 4 and 7 get a label. Any other non-blank code leaves vBoho as
                ' it was.
                Select Case _chartRecord.Jongbl
                    Case "1"
                        .vBoho = "1 종"
                    Case "2"
                        .vBoho = "2 종"
                    Case "4"
                        .vBoho = "행려"
                    Case "7"
                        .vBoho = "2종장애"
                End Select
            Else
                .vBoho = ""
            End If
            .vCarNum = _chartRecord.Upchemyung
            .vChart = _chartRecord.Chart
            ' With Setup52 blank, the chart's Chymd replaces Fymd in the stored record itself, so
            ' the first-visit date shown is Chymd.
            If Trim(WSREC.Setup52) = "" Then
                _chartRecord.Fymd = _chartRecord.Chymd
            End If
            If Trim(_chartRecord.Fymd) <> "" Then
                ' Fymd is read as yyyyMMdd: characters 1-4, 5-6 and the last two become "YYYY년 MM월
                ' DD일". A blank Fymd leaves vFirstYmd unchanged.
                .vFirstYmd = Left(_chartRecord.Fymd, 4) & "년 " & Mid(_chartRecord.Fymd, 5, 2) & "월 " & Right(_chartRecord.Fymd, 2) & "일"
            End If
            .vGahaeName = _chartRecord.Sungkiho
            .vGwangae = vName
            ' Val drops any non-digits after the leading number, and the format pads to 13 digits,
            ' split 6-7 with " - " between. A shorter number gains leading zeros.
            .vJumin = Format(Val(_chartRecord.Jumin), "000000 - 0000000")
            .vJungNo = _chartRecord.Jungno
            .vJuso = _chartRecord.juso
            .vNai = vNai
            .vBorn = vBorn
            ' A non-numeric Pibojumin, including an empty one, prints as "". IIf evaluates both
            ' branches, but Format(Val(...)) does not fail on text.
            .vPiboJumin = IIf(IsNumeric(_chartRecord.Pibojumin), Format(Val(_chartRecord.Pibojumin), "000000 - 0000000"), "")
            .vPiboName = _chartRecord.Piboname
            .vSaupkiho = _chartRecord.SaupKiho
            .vSaupkihoMyung = _chartRecord.Saupmyung
            .vBohumName = _chartRecord.Saupmyung
            .vSex = vSex
            .vSex2 = vSex2
            .vSuname = _chartRecord.Suname
            .vTel = _chartRecord.Tel
            .vHptel = _chartRecord.hpTel
            .vTime = vTime
            .vYuhyung = _chartRecord.Yuhyung
            .vYuhyungMyung = vBohoName
            .vTime = _chartRecord.Xray
            ' Built without a blank check, so an empty Sagoymd produces "년 월 일". The layouts show
            ' it only for Yuhyung "07" and up.
            .vSagoYmd = Left(_chartRecord.Sagoymd, 4) & "년 " & Mid(_chartRecord.Sagoymd, 5, 2) & "월 " & Right(_chartRecord.Sagoymd, 2) & "일"
            .vSagoTime = _chartRecord.Okymd
            .vXrayno = _chartRecord.Xray
            Dim Wsql As String
            ' Joins the kt codes starting with "16" whose characters 3-4 equal the doctor's
            ' department, giving the department code and name for the attending doctor. Only the
            ' first row is used.
            Wsql = " SELECT kt_myung, doctor_kwamok  FROM kt, doctor "
            Wsql = Wsql & " WHERE left(kt_code,2) = '16' "
            Wsql = Wsql & " AND mid(kt_code,3,2) = doctor_kwamok "
            ' Single quotes in the doctor code are doubled so the value stays inside its SQL
            ' string literal.
            Wsql = Wsql & " AND doctor_code = '" & Replace(_chartRecord.Jinchal, "'", "''") & "' "
            Dim Dt As DataTable
            Dt = My_SELECT(myCon, Wsql, WSREC.DBDir)
            If Dt.Rows.Count > 0 Then
                Dim dr As DataRow = Dt.Rows(0)
                .vKwamok = Trim(dr("doctor_kwamok") & "")
                .vKwamyung = Trim(dr("kt_myung") & "")
            End If
            Dt = Nothing
            ' Today as yyyyMMdd is compared as text against doctor_ymd and doctor_jungji, which
            ' works because both use the same fixed-width format.
            Dim vymd As String = Format(Date.Now, "yyyyMMdd")
            Wsql = " SELECT doctor_myung, doctor_saup  FROM doctor "
            ' A doctor row counts as current if it has no stop date and started on or before
            ' today, or if today falls between its start and stop dates.
            Wsql = Wsql & " WHERE (( doctor_jungji = '' AND doctor_ymd <= '" & vymd & "' ) "
            Wsql = Wsql & " OR ( doctor_jungji <> '' AND doctor_ymd <= '" & vymd & "' AND doctor_jungji >= '" & vymd & "' )) "
            Wsql = Wsql & " AND  doctor_code = '" & Replace(_chartRecord.Jinchal, "'", "''") & "'    "
            ' Newest start date first, so Rows(0) is the most recent current entry for this doctor
            ' code.
            Wsql = Wsql & " ORDER BY doctor_code ASC, doctor_ymd DESC "
            Dt = My_SELECT(myCon, Wsql, WSREC.DBDir)
            If Dt.Rows.Count > 0 Then
                Dim dr As DataRow = Dt.Rows(0)
                '       0='_docname ,   1='_saup
                _patient.vDocName = Trim(dr(0))
                ' vSaup is later converted with Val and used by CPrint02 as the WKSREC index for
                ' the business name.
                _patient.vSaup = Trim(dr(1))
            End If
            Dt = Nothing
        End With  ' _patient
    End Sub

    ''' <summary>
    ''' Derives age text, sex and birth date from a resident number. NaiGaesan2 sets Sex2, and its
    ''' result is read here as years in characters 1-3 and months in characters 4-5.
    ''' </summary>
    Private Sub NaiSeek(Jumin As String, ByRef Nai As String, ByRef Sex As String, ByRef Sex2 As String, ByRef Born As String)
        Dim strDate As String
        strDate = Format(Date.Now, "yyyyMMdd")
        Nai = NaiGaesan2(strDate, Jumin, Sex2)
        ' 나이 계산 NOT NUMERIC
        If Sex2 = "M" Then Sex = "남" Else Sex = "여"
        ' Example: "00705" gives Val("007") = 7, which is under 8, so the result is "7세 05개월".
        ' "03500" gives "35세 " with no months.
        If Val(Mid(Nai, 1, 3)) >= 8 Then
            ' 8세 이상은 개월 빼고 Val(MID(  를 붙여주어야 끝자리 0빼고
            Nai = Val(Mid(Nai, 1, 3)) & "세 "
        Else
            Nai = Val(Mid(Nai, 1, 3)) & "세 " & Mid(Nai, 4, 2) & "개월"
        End If
        Dim boncha As String, Guhab As String
        boncha = Mid(Jumin, 7, 1) '본차
        Guhab = Left(Jumin, 2) '구합
        Born = Mid(Jumin, 3, 4) '생자리
        ' The 7th character picks the century: 1 or 2 means 19xx, and any other value, including
        ' none, means 20xx. So a number starting "05" with a 3 there gives a year of 2005.
        If boncha = "1" Or boncha = "2" Then
            Guhab = "19" & Guhab
        Else
            Guhab = "20" & Guhab
        End If
        Born = Guhab & Born
        ' Born now holds yyyyMMdd and is split into "YYYY년 MM월 DD일".
        Born = Left(Born, 4) & "년 " & Mid(Born, 5, 2) & "월 " & Mid(Born, 7, 2) & "일"
    End Sub

    ''' <summary>
    ''' Draws the complete form on one page: border, title, labelled patient grid, diagnosis lines,
    ''' vital-sign headings, business name and an optional chart image.
    ''' </summary>
    Private Sub CPrint02(Sender As Object, e As Printing.PrintPageEventArgs)   '건강보험
        Dim g As New pelnodexDrawPrint.clsDrawPrint
        Dim strTime As String
        strTime = Format(Now, "HH:mm")
        ' Sets a 53 by 74 grid on the page. Every position passed below is in these grid units,
        ' not in printer units.
        g.Set_Position(e, 53, 74, 0.0!, 0!)
        g.myDrawBox(2.0!, 5.0!, 52, 67.5)
        g.Font("바탕", 22, FontStyle.Underline + FontStyle.Bold, GraphicsUnit.Point, 1, False)
        g.myCelText_ForVB("진   료   기   록   부", 5.7!, 7.7!, 2.0!, 52, "C", 0.0!, 0.0!, Nothing, -1, False, 0.45!)
        g.Font("바탕", 22, FontStyle.Bold, GraphicsUnit.Point, 1, False)
        ' This is a string comparison: "81" counts as 80 or above, but "8" does not, since it
        ' sorts before "80". The (한 방) mark goes right-aligned on the title row.
        If _patient.vKwamok >= "80" Then '강장협
            g.myCelText_ForVB("(한 방)", 5.7!, 7.7!, 2.0!, 52, "R", 0.0!, 0.0!, Nothing, -1, False, 0.45!)
        End If
        g.Font("바탕", 11, FontStyle.Regular, GraphicsUnit.Point, 1, False)
        g.myCelText_ForVB("등록번호:", 11, 12.0!, 1.0!, 9.0!, "C", 0.0!, 0.0!, Nothing, -1, False, 0.45!)
        g.Font("바탕", 13, FontStyle.Bold, GraphicsUnit.Point, 1, False)

        ' The registration number is the chart number followed by the raw type code.
        g.myCelText_ForVB(_chartRecord.Chart + " - " + _chartRecord.Yuhyung, 11, 12.0!, 7.0!, 20.0!, "L", 0.0!, 0.0!, Nothing, -1, False, 0.45!)
        g.Font("바탕", 11, FontStyle.Regular, GraphicsUnit.Point, 1, False)

        g.myCelText_ForVB("X - NO :", 11, 12.0!, 17.0!, 24.0!, "C", 0.0!, 0.0!, Nothing, -1, False, 0.45!)
        g.myCelText_ForVB(_patient.vTime, 11, 12.0!, 22.0!, 30.0!, "L", 0.0!, 0.0!, Nothing, -1, False, 0.45!)
        g.myCelText_ForVB("초 진 일 :", 11, 12.0!, 28.0!, 34.0!, "C", 0.0!, 0.0!, Nothing, -1, False, 0.45!)
        g.myCelText_ForVB(_patient.vFirstYmd, 11, 12.0!, 34.0!, 44.0!, "L", 0.0!, 0.0!, Nothing, -1, False, 0.45!)
        g.myCelText_ForVB("시간(", 11, 12.0!, 43.0!, 48.0!, "L", 0.0!, 0.0!, Nothing, -1, False, 0.45!)
        g.myCelText_ForVB(strTime, 11, 12.0!, 46.0!, 49.0!, "C", 0.0!, 0.0!, Nothing, -1, False, 0.45!)
        g.myCelText_ForVB(")", 11, 12.0!, 49.0!, 51.0!, "L", 0.0!, 0.0!, Nothing, -1, False, 0.45!)
        g.myDrawBox(2, 12.5, 52, 12.5)
        g.myDrawBox(30, 12.5, 30, 14.5)
        g.myDrawBox(7, 12.5, 7, 22.5)
        g.myDrawBox(16, 12.5, 16, 20.5)
        g.myCelText_ForVB("수진자명", 13, 14.0!, 2.0!, 8.0!, "L", 0.0!, 0.0!, Nothing, -1, False, 0.45!)
        g.Font("바탕", 13, FontStyle.Bold, GraphicsUnit.Point, 1, False)
        g.myCelText_ForVB(_chartRecord.Suname, 13, 14.0!, 7.0!, 20.0!, "L", 0.0!, 0.0!, Nothing, -1, False, 0.45!)
        g.Font("바탕", 11, FontStyle.Regular, GraphicsUnit.Point, 1, False)
        g.myCelText_ForVB("사업기호", 15.0!, 16.0!, 2.0!, 8.0!, "L", 0.0!, 0.0!, Nothing, -1, False, 0.45!)
        g.myCelText_ForVB(_patient.vSaupkiho, 15.0!, 16.0!, 7.0!, 18.0!, "L", 0.0!, 0.0!, Nothing, -1, False, 0.45!)
        g.myCelText_ForVB("피보성명", 17.0!, 18.0!, 2.0!, 8.0!, "L", 0.0!, 0.0!, Nothing, -1, False, 0.45!)
        g.myCelText_ForVB(_patient.vPiboName, 17.0!, 18.0!, 7.0!, 18.0!, "L", 0.0!, 0.0!, Nothing, -1, False, 0.45!)
        g.myCelText_ForVB("관     계", 19.0!, 20.0!, 2.0!, 9.0!, "L", 0.0!, 0.0!, Nothing, -1, False, 0.45!)
        g.myCelText_ForVB(_patient.vGwangae, 19.0!, 20.0!, 7.0!, 18.0!, "L", 0.0!, 0.0!, Nothing, -1, False, 0.45!)
        g.myCelText_ForVB("주     소", 21.0!, 22.0!, 2.0!, 9.0!, "L", 0.0!, 0.0!, Nothing, -1, False, 0.45!)
        g.myCelText_ForVB(_patient.vJuso, 21.0!, 22.0!, 7.0!, 35.0!, "L", 0.0!, 0.0!, Nothing, -1, False, 0.45!)

        g.myDrawBox(22, 12.5, 22, 20.5)
        g.myCelText_ForVB("성별/연령", 13, 14.0!, 16.0!, 22.0!, "L", 0.0!, 0.0!, Nothing, -1, False, 0.45!)
        g.myCelText_ForVB(_patient.vNai + "/" + _patient.vSex, 13, 14.0!, 22.0!, 27.0!, "L", 0.0!, 0.0!, Nothing, -1, False, 0.45!)
        g.myCelText_ForVB("명      칭", 15.0!, 16.0!, 16.0!, 22.0!, "L", 0.0!, 0.0!, Nothing, -1, False, 0.45!)
        g.myCelText_ForVB(_patient.vSaupkihoMyung, 15.0!, 16.0!, 22.0!, 36.0!, "L", 0.0!, 0.0!, Nothing, -1, False, 0.45!)
        g.myCelText_ForVB("피보주민", 17.0!, 18.0!, 16.0!, 22.0!, "L", 0.0!, 0.0!, Nothing, -1, False, 0.45!)
        g.myCelText_ForVB(_patient.vPiboJumin, 17.0!, 18.0!, 22.0!, 35.0!, "L", 0.0!, 0.0!, Nothing, -1, False, 0.45!)
        g.myCelText_ForVB("전화번호", 19.0!, 20.0!, 16.0!, 22.0!, "L", 0.0!, 0.0!, Nothing, -1, False, 0.45!)
        ' Mobile and landline numbers share the phone cell, offset half a row above and below it.
        g.myCelText_ForVB(_patient.vHptel, 18.5!, 19.5!, 22.0!, 35.0!, "L", 0.0!, 0.0!, Nothing, -1, False, 0.45!)
        g.myCelText_ForVB(_patient.vTel, 19.5!, 20.5!, 22.0!, 35.0!, "L", 0.0!, 0.0!, Nothing, -1, False, 0.45!)
        ''카테코리 등록번호
        g.myDrawBox(27, 12.5, 27, 14.5)
        g.myCelText_ForVB(Trim(_patient.vYuhyungMyung), 13, 14.0!, 27.0!, 30.0!, "L", 0.0!, 0.0!, Nothing, -1, False, 0.45!)
        If Trim(_patient.vBoho) <> "" Then
            g.myCelText_ForVB(_patient.vBoho, 13, 14.0!, 30.0!, 37.0!, "L", 0.0!, 0.0!, Nothing, -1, False, 0.45!)
        End If
        g.myDrawBox(35, 12.5, 35, 14.5)
        g.myDrawBox(35, 12.5, 35, 22.5)
        g.myDrawBox(40, 12.5, 40, 22.5)
        g.myCelText_ForVB("주민번호", 13, 14.0!, 35.0!, 41.0!, "L", 0.0!, 0.0!, Nothing, -1, False, 0.45!)
        g.myCelText_ForVB(_patient.vJumin, 13, 14.0!, 40.0!, 52.0!, "L", 0.0!, 0.0!, Nothing, -1, False, 0.45!)
        g.myCelText_ForVB("증 번 호", 15.0!, 16.0!, 35.0!, 41.0!, "L", 0.0!, 0.0!, Nothing, -1, False, 0.45!)
        g.myCelText_ForVB(_patient.vJungNo, 15.0!, 16.0!, 40.0!, 52.0!, "L", 0.0!, 0.0!, Nothing, -1, False, 0.45!)
        ' Type "08" relabels the three lower right rows (성립기호, 발생일자, 업체명칭). Values are filled only
        ' for type codes "07" and up, compared as text.
        If _chartRecord.Yuhyung = "08" Then
            g.myCelText_ForVB("성립기호", 17.0!, 18.0!, 35.0!, 41.0!, "L", 0.0!, 0.0!, Nothing, -1, False, 0.45!)
        Else
            g.myCelText_ForVB("가해자명", 17.0!, 18.0!, 35.0!, 41.0!, "L", 0.0!, 0.0!, Nothing, -1, False, 0.45!)
        End If
        If _chartRecord.Yuhyung >= "07" Then
            g.myCelText_ForVB(_patient.vGahaeName, 17.0!, 18.0!, 40.0!, 52.0!, "L", 0.0!, 0.0!, Nothing, -1, False, 0.45!)
        End If
        If _chartRecord.Yuhyung = "08" Then
            g.myCelText_ForVB("발생일자", 19.0!, 20.0!, 35.0!, 41.0!, "L", 0.0!, 0.0!, Nothing, -1, False, 0.45!)
        Else
            g.myCelText_ForVB("사고일자", 19.0!, 20.0!, 35.0!, 41.0!, "L", 0.0!, 0.0!, Nothing, -1, False, 0.45!)
        End If
        If _chartRecord.Yuhyung >= "07" Then
            g.myCelText_ForVB(_patient.vSagoYmd, 19.0!, 20.0!, 40.0!, 53.0!, "L", 0.0!, 0.0!, Nothing, -1, False, 0.45!)
        End If
        If _chartRecord.Yuhyung = "08" Then
            g.myCelText_ForVB("업체명칭", 21.0!, 22.0!, 35.0!, 41.0!, "L", 0.0!, 0.0!, Nothing, -1, False, 0.45!)
        Else
            g.myCelText_ForVB("차량번호", 21.0!, 22.0!, 35.0!, 41.0!, "L", 0.0!, 0.0!, Nothing, -1, False, 0.45!)
        End If
        If _chartRecord.Yuhyung >= "07" Then
            g.myCelText_ForVB(_patient.vCarNum, 21.0!, 22.0!, 40.0!, 52.0!, "L", 0.0!, 0.0!, Nothing, -1, False, 0.45!)
        End If

        g.myDrawBox(2, 14.5, 52, 14.5)
        g.myDrawBox(2, 16.5, 52, 16.5)
        g.myDrawBox(2, 18.5, 52, 18.5)
        g.myDrawBox(2, 20.5, 52, 20.5)
        g.myDrawBox(2, 22.5, 52, 22.5)
        g.Font("바탕", 13, FontStyle.Bold, GraphicsUnit.Point, 1, False)
        g.myCelText_ForVB(" Diagnosis ", 23.0!, 24.0!, 2.0!, 9.0!, "L", 0.0!, 0.0!, Nothing, -1, False, 0.45!)
        g.Font("바탕", 11, FontStyle.Regular, GraphicsUnit.Point, 1, False)
        g.myCelText_ForVB("1.", 23.0!, 24.0!, 13.0!, 30.0!, "L", 0.0!, 0.0!, Nothing, -1, False, 0.45!)
        g.myCelText_ForVB("6.", 23.0!, 24.0!, 33.0!, 52.0!, "L", 0.0!, 0.0!, Nothing, -1, False, 0.45!)
        g.myCelText_ForVB("2.", 24.5!, 25.5!, 13.0!, 30.0!, "L", 0.0!, 0.0!, Nothing, -1, False, 0.45!)
        g.myCelText_ForVB("7.", 24.5!, 25.5!, 33.0!, 52.0!, "L", 0.0!, 0.0!, Nothing, -1, False, 0.45!)
        g.myCelText_ForVB("3.", 26.0!, 27.0!, 13.0!, 30.0!, "L", 0.0!, 0.0!, Nothing, -1, False, 0.45!)
        g.myCelText_ForVB("8.", 26.0!, 27.0!, 33.0!, 52.0!, "L", 0.0!, 0.0!, Nothing, -1, False, 0.45!)
        g.myCelText_ForVB("4.", 27.5!, 28.5!, 13.0!, 30.0!, "L", 0.0!, 0.0!, Nothing, -1, False, 0.45!)
        g.myCelText_ForVB("9.", 27.5!, 28.5!, 33.0!, 52.0!, "L", 0.0!, 0.0!, Nothing, -1, False, 0.45!)
        g.myCelText_ForVB("5.", 29.0!, 30.0!, 13.0!, 30.0!, "L", 0.0!, 0.0!, Nothing, -1, False, 0.45!)
        g.myCelText_ForVB("10.", 29.0!, 30.0!, 33.0!, 52.0!, "L", 0.0!, 0.0!, Nothing, -1, False, 0.45!)
        g.myDrawBox(2, 31, 52, 31)
        g.Font("바탕", 13, FontStyle.Bold, GraphicsUnit.Point, 1, False)
        g.myCelText_ForVB("C.C", 31.5!, 32.5!, 3.0!, 9.0!, "L", 0.0!, 0.0!, Nothing, -1, False, 0.45!)
        g.Font("바탕", 12, FontStyle.Bold, GraphicsUnit.Point, 1, False)
        g.myCelText_ForVB("BP", 31.5!, 32.5!, 15.0!, 18.0!, "L", 0.0!, 0.0!, Nothing, -1, False, 0.45!)
        g.myCelText_ForVB("BT", 31.5!, 32.5!, 25.0!, 28.0!, "L", 0.0!, 0.0!, Nothing, -1, False, 0.45!)
        g.myCelText_ForVB("PR", 31.5!, 32.5!, 35.0!, 38.0!, "L", 0.0!, 0.0!, Nothing, -1, False, 0.45!)
        g.myCelText_ForVB("RP", 31.5!, 32.5!, 45.0!, 48.0!, "L", 0.0!, 0.0!, Nothing, -1, False, 0.45!)
        '상호
        g.Font("바탕", 18, FontStyle.Bold, GraphicsUnit.Point, 1, False)

        ' An empty or non-numeric vSaup gives index 0, so the first WKSREC entry's SangHo is
        ' printed.
        g.myCelText_ForVB(WKSREC(CInt(Val(_patient.vSaup))).SangHo, 68!, 70!, 2, 52, "C", 0.0!, 0.0!, Nothing, -1, False, 0.45!)
        ' The image is looked for in the chartdata folder under the application's startup
        ' directory. If the file is absent, the drawing is skipped without error.
        Dim fn1 = System.Windows.Forms.Application.StartupPath & "\chartdata\기본차트.bmp"
        If System.IO.File.Exists(fn1) = True Then

            ' Using disposes the bitmap after drawing, which releases the file lock on the image.
            Using newImage As System.Drawing.Image = New Bitmap(fn1)
                g.myDrawPic(newImage, 32, 37, 52, 64, 0.0!, 0.0!, 0.0!, 0.0!)
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Prints only the data values at fixed positions, with no frame or labels, for a form that
    ''' already has them. Every row is offset by yPit, which ChartPrint sets to 0.
    ''' </summary>
    Private Sub CPrint03(Sender As Object, e As Printing.PrintPageEventArgs)   '건강보험
        Dim g As New pelnodexDrawPrint.clsDrawPrint
        g.Set_Position(e, 53, 74, 0.0!, 0.0!)
        g.Font("바탕", 13, FontStyle.Bold, GraphicsUnit.Point, 1, False)
        g.myCelText_ForVB(_chartRecord.Chart + " - " + _chartRecord.Yuhyung + " (" + Trim(_patient.vYuhyungMyung) + ")", _patient.yPit + 11, _patient.yPit + 12, 5.0!, 35.0!, "L", 0.0!, 0.0!, Nothing, -1, False, 0.45!)
        ' Layout code 33 shares this method with 03. Its only difference is placing the
        ' first-visit date two columns further right (39-52 instead of 37-50).
        If _patient.idx = "33" Then
            g.myCelText_ForVB(_patient.vFirstYmd, _patient.yPit + 11, _patient.yPit + 12, 39.0!, 52.0!, "L", 0.0!, 0.0!, Nothing, -1, False, 0.45!)
        Else
            g.myCelText_ForVB(_patient.vFirstYmd, _patient.yPit + 11, _patient.yPit + 12, 37.0!, 50.0!, "L", 0.0!, 0.0!, Nothing, -1, False, 0.45!)
        End If
        g.myCelText_ForVB(_chartRecord.Suname, _patient.yPit + 13, _patient.yPit + 14, 7.0!, 20.0!, "L", 0.0!, 0.0!, Nothing, -1, False, 0.45!)
        g.Font("바탕", 11, FontStyle.Bold, GraphicsUnit.Point, 1, False)
        g.myCelText_ForVB(_patient.vSaupkiho, _patient.yPit + 15, _patient.yPit + 16, 7.0!, 18.0!, "L", 0.0!, 0.0!, Nothing, -1, False, 0.45!)
        g.myCelText_ForVB(_patient.vPiboName, _patient.yPit + 17, _patient.yPit + 18, 7.0!, 18.0!, "L", 0.0!, 0.0!, Nothing, -1, False, 0.45!)
        g.myCelText_ForVB(_patient.vGwangae, _patient.yPit + 17, _patient.yPit + 18, 23.0!, 28.0!, "L", 0.0!, 0.0!, Nothing, -1, False, 0.45!)
        ' The medical-aid class label is printed only when Datainsert set one for a listed Jongbl
        ' code.
        If Trim(_patient.vBoho) <> "" Then
            g.myCelText_ForVB(Trim(_patient.vBoho), _patient.yPit + 17, _patient.yPit + 18, 31.0!, 35.0!, "L", 0.0!, 0.0!, Nothing, -1, False, 0.45!)
        End If
        g.myCelText_ForVB(_patient.vJuso, _patient.yPit + 19, _patient.yPit + 20, 7.0!, 35.0!, "L", 0.0!, 0.0!, Nothing, -1, False, 0.45!)
        g.myCelText_ForVB(_patient.vNai + "/" + _patient.vSex, _patient.yPit + 13, _patient.yPit + 14, 23.0!, 28.0!, "L", 0.0!, 0.0!, Nothing, -1, False, 0.45!)
        g.myCelText_ForVB(_patient.vSaupkihoMyung, _patient.yPit + 15, _patient.yPit + 16, 23.0!, 36.0!, "L", 0.0!, 0.0!, Nothing, -1, False, 0.45!)
        g.myCelText_ForVB(_patient.vJumin, _patient.yPit + 13, _patient.yPit + 14, 39.0!, 52.0!, "L", 0.0!, 0.0!, Nothing, -1, False, 0.45!)
        g.myCelText_ForVB(_patient.vJungNo, _patient.yPit + 15, _patient.yPit + 16, 39.0!, 52.0!, "L", 0.0!, 0.0!, Nothing, -1, False, 0.45!)
        g.myCelText_ForVB(_patient.vPiboJumin, _patient.yPit + 17, _patient.yPit + 18, 39.0!, 52.0!, "L", 0.0!, 0.0!, Nothing, -1, False, 0.45!)
        g.myCelText_ForVB(_patient.vTel, _patient.yPit + 19, _patient.yPit + 20, 39.0!, 52.0!, "L", 0.0!, 0.0!, Nothing, -1, False, 0.45!)

    End Sub

End Class
