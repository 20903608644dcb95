' Builds the remark lines and disease codes for a printout from the fields of CurrentRecord.
' ChamgoRead grows the caller's jojeR array one slot at a time. It adds labels chosen from record
' flags, then helper lookups, then remark rows stored in the database. sangRead fills the first
' two code slots of skR and collects special codes into vcodeR by reading a union of monthly
' tables. For Weibgu "1", ibwonSeek can move the start of that month range earlier. SqlEscape
' doubles backslashes and single quotes in every value spliced into this SQL.
Imports pelnodexModCommon.modCommon

Partial Public Class frmChPrint
    Inherits DevComponents.DotNetBar.OfficeForm

    ''' <summary>
    ''' Every label is added with ix += 1 and ReDim Preserve, so jojeR keeps its earlier entries.
    ''' The order of the blocks below is the order the lines appear in jojeR.
    ''' </summary>
    Private Sub ChamgoRead(ByRef jojeR() As String)
        Dim myRec As System.Data.DataTable
        Dim mySelect As String

        Dim strSpecialCode As String = ""
        Dim strJUSA As String = ""
        Dim ix As Long

        Dim strChamgo As String

        Dim strSuinGubun As String = ""

        ' 처방구분별 로직 변경 2007.07.01
        ' 진찰료 코드 적용
        If Trim(CurrentRecord.Yuhyung) = "05" And Trim(CurrentRecord.Ymd) >= "20070701" Then
            ' Dates are compared as yyyyMMdd text, which sorts like the dates only while every
            ' value has eight digits.
            If Trim(CurrentRecord.Weibgu) = "2" Then
                Call Message4Read(jojeR)
            Else

                Call Message2Read(jojeR)
            End If
        End If

        If Trim(CurrentRecord.Yuhyung) = "04" Or (Trim(CurrentRecord.Yuhyung) = "05" And Trim(CurrentRecord.Ymd) >= "20080401") Then
            Call DURReasonRead(jojeR)
        End If

        ' ix is read only after the message and DUR reads, because those calls can grow jojeR. For
        ' example, if UBound is 3, the next label goes to index 4.
        ix = UBound(jojeR)

        If GongsangSeek() Then
            ix = ix + 1
            ReDim Preserve jojeR(ix)
            jojeR(ix) = CurrentRecord.Gongsang
        End If

        ' strSuinGubun holds "5" only if SanghaeSeek("5") succeeds. It is tested again in the
        ' home-treatment checks and is passed to SpecialCodeSeek further down.
        If SanghaeSeek("5") Then
            strSuinGubun = "5"
        End If

        '2021-01-18 코로나 체크 (자택치료)
        If CurrentRecord.Ymd >= "20220711" And UCase(CurrentRecord.jrConsult) <> "C" Then
            ' In the newer path, jrGubun "C" yields exactly one label, picked by the pregnant
            ' flag, and skips the other checks in this branch.
            If Trim(CurrentRecord.Ymd) >= "20230101" And UCase(CurrentRecord.jrGubun) = "C" Then
                ix += 1
                ReDim Preserve jojeR(ix)
                jojeR(ix) = If(CurrentRecord.pregnant = "1", "코로나19 임신부", "코로나19 확진")
            Else
                ' And binds tighter than Or, so this reads as (a listed code And Not otherOrder)
                ' Or ("B" And otherOrder). For example, "B" with otherOrder True passes through
                ' the second half.
                If (Trim(CurrentRecord.jrGubun) = "5" Or Trim(CurrentRecord.jrGubun) = "6" Or Trim(CurrentRecord.jrGubun) = "7" Or Trim(CurrentRecord.jrGubun) = "8" Or Trim(CurrentRecord.jrGubun) = "9" Or UCase(CurrentRecord.jrGubun) = "A" Or UCase(CurrentRecord.jrGubun) = "B" Or UCase(CurrentRecord.jrGubun) = "C" Or UCase(CurrentRecord.jrGubun) = "D") And CurrentRecord.otherOrder = False _
                Or (UCase(CurrentRecord.jrGubun) = "B" And CurrentRecord.otherOrder = True) Then
                    ix += 1
                    ReDim Preserve jojeR(ix)
                    jojeR(ix) = "코로나19확진"
                End If

                ' This test is independent of the one above, so one record can receive two lines.
                If UCase(strSuinGubun) = "5" And CurrentRecord.otherOrder = True Then
                    ix += 1
                    ReDim Preserve jojeR(ix)
                    jojeR(ix) = "H/재택치료"
                End If
            End If
        Else
            ' Same precedence as above, with three alternatives: a listed code without otherOrder,
            ' "B" with otherOrder, or strSuinGubun "5" with otherOrder.
            If (Trim(CurrentRecord.jrGubun) = "5" Or Trim(CurrentRecord.jrGubun) = "7" Or Trim(CurrentRecord.jrGubun) = "8" Or Trim(CurrentRecord.jrGubun) = "9" Or UCase(CurrentRecord.jrGubun) = "A" Or UCase(CurrentRecord.jrGubun) = "C") And CurrentRecord.otherOrder = False _
                Or (UCase(CurrentRecord.jrGubun) = "B" And CurrentRecord.otherOrder = True) Or (UCase(strSuinGubun) = "5" And CurrentRecord.otherOrder = True) Then
                ix += 1
                ReDim Preserve jojeR(ix)
                jojeR(ix) = "H/재택치료"
            End If

            If Trim(CurrentRecord.jrGubun) = "6" And CurrentRecord.otherOrder = False Then
                ix += 1
                ReDim Preserve jojeR(ix)
                jojeR(ix) = "T/외래진료센터"
            End If

            If UCase$(CurrentRecord.jrGubun) = "D" And CurrentRecord.otherOrder = False Then         ' 노인요양시설
                ix += 1
                ReDim Preserve jojeR(ix)
                jojeR(ix) = "E/노인요양시설"
            End If
        End If

        ' The checks for "E", "F", "G" and "H" sit outside the If/Else above, so they apply
        ' whichever date branch ran. Each one needs otherOrder False.
        If UCase$(CurrentRecord.jrGubun) = "E" And CurrentRecord.otherOrder = False Then         ' 요양시설
            ix += 1
            ReDim Preserve jojeR(ix)
            jojeR(ix) = "G/요양시설"
        End If

        If UCase$(CurrentRecord.jrGubun) = "F" And CurrentRecord.otherOrder = False Then         ' 정신요양시설코로나
            ix += 1
            ReDim Preserve jojeR(ix)
            jojeR(ix) = "코로나19 확진"
        End If

        If UCase$(CurrentRecord.jrGubun) = "G" And CurrentRecord.otherOrder = False Then         ' 정신요양시설
            ix += 1
            ReDim Preserve jojeR(ix)
            jojeR(ix) = "E/정신요양재활시설"
        End If

        If UCase$(CurrentRecord.jrGubun) = "H" And CurrentRecord.otherOrder = False Then         ' 장애인거주시설
            ix += 1
            ReDim Preserve jojeR(ix)
            jojeR(ix) = "E/장애인거주시설"
        End If

        If UCase$(WSREC.Setup122) = "Y" And (Trim(CurrentRecord.Yuhyung) = "04" Or Trim(CurrentRecord.Yuhyung) = "05") Then
            ' Needs a non-blank bohunNO and skips the one case where Weibgu is "2" and jrConsult
            ' is "6".
            If Trim(CurrentRecord.bohunNO) <> "" And Not (Trim(CurrentRecord.Weibgu) = "2" And Trim(CurrentRecord.jrConsult) = "6") Then
                ix += 1
                ReDim Preserve jojeR(ix)
                jojeR(ix) = "보훈번호(" + Trim(CurrentRecord.bohunNO) + ")"
            End If
        End If

        ' 산정특례
        If SpecialCodeSeek(strSpecialCode, strSuinGubun) Then      ' 약품코드에 산정특례
            ' otherOrder picks the rule. With it, the label needs a non-blank strSuinGubun after
            ' the seek. Without it, strSuinGubun must be blank.
            If CurrentRecord.otherOrder Then
                If Trim(strSuinGubun) <> "" Then
                    ix += 1
                    ReDim Preserve jojeR(ix)
                    jojeR(ix) = strSpecialCode & " (산정특례)"
                End If
            Else
                If Trim(strSuinGubun) = "" Then       ' 조제코드에 산정특례
                    ix += 1
                    ReDim Preserve jojeR(ix)
                    jojeR(ix) = strSpecialCode & " (산정특례)"
                End If
            End If
        End If

        If SanghaeSeek("J") Then
            ix += 1
            ReDim Preserve jojeR(ix)
            jojeR(ix) = strJUSA & " (장기요양시설내 원외처방)"
        End If

        '2023년6월1일비대면진료 추가
        If (CurrentRecord.Ymd >= "20230601") And (UCase(CurrentRecord.jrGubun)) = "I" Then
            ix += 1
            ReDim Preserve jojeR(ix)
            jojeR(ix) = "비대면진료"
        End If

        ' Reads the stored remarks that share this record's keys and have jc_chgubun '2'. The
        ' table name comes from CurrentRecord.jcTable and is not escaped.
        mySelect = " SELECT jc_chamgo FROM " & CurrentRecord.jcTable & " "
        mySelect = mySelect & " WHERE jc_saup = '" & SqlEscape(CurrentRecord.Saup) & "' "
        mySelect = mySelect & " AND jc_weibgu = '" & SqlEscape(CurrentRecord.Weibgu) & "' "
        mySelect = mySelect & " AND jc_chart= '" & SqlEscape(CurrentRecord.Chart) & "' "
        mySelect = mySelect & " AND jc_yuhyung = '" & SqlEscape(CurrentRecord.Yuhyung) & "' "
        mySelect = mySelect & " AND jc_jinchal = '" & SqlEscape(CurrentRecord.Jinchal) & "' "
        mySelect = mySelect & " AND jc_ymd = '" & SqlEscape(CurrentRecord.Ymd) & "' "
        mySelect = mySelect & " AND jc_chgubun = '2' "

        mySelect = mySelect & " ORDER BY jc_dup ASC "

        myRec = My_SELECT(myCon, mySelect, WSREC.DBDir)

        If myRec.Rows.Count > 0 Then
            For Each dr As DataRow In myRec.Rows
                ' RTrim keeps leading spaces. Rows that are blank after trimming add nothing.
                strChamgo = RTrim(dr("jc_chamgo") & "")

                If Trim(strChamgo) <> "" Then
                    ix += 1
                    ReDim Preserve jojeR(ix)
                    jojeR(ix) = strChamgo
                End If
            Next
        End If

        myRec = Nothing

    End Sub

    ''' <summary>
    ''' Returns the ch_startymd of the latest-starting ich row whose span covers Ymd. If no row
    ''' matches, it returns Ymd itself, which makes the caller's range a single day.
    ''' </summary>
    Private Function ibwonSeek(ByVal Saup As String, ByVal Chart As String, ByVal Yuhyung As String, ByVal Ymd As String) As String
        Dim myRec As System.Data.DataTable
        Dim mySelect As String = " SELECT ch_startymd, ch_endymd FROM ich "

        mySelect = mySelect & " WHERE ch_chart = '" & SqlEscape(Chart) & "' "
        mySelect = mySelect & " AND ch_yuhyung = '" & SqlEscape(Yuhyung) & "' "
        mySelect = mySelect & " AND ch_startymd <= '" & SqlEscape(Ymd) & "' "
        ' An empty ch_endymd counts as a span that is still open.
        mySelect = mySelect & " AND ( ch_endymd = '' OR ( ch_endymd <> '' AND ch_endymd >= '" & SqlEscape(Ymd) & "' )) "
        mySelect = mySelect & " AND ch_saup = '" & SqlEscape(Saup) & "' "
        mySelect = mySelect & " ORDER BY ch_startymd DESC "

        myRec = My_SELECT(myCon, mySelect, WSREC.DBDir)

        If myRec.Rows.Count < 1 Then
            ibwonSeek = Ymd
        Else
            ibwonSeek = Trim(myRec.Rows(0)("ch_startymd") & "")
        End If

        myRec.Dispose()
        myRec = Nothing

    End Function

    ''' <summary>
    ''' skR slots 1 and 2 are filled only while they are blank, so codes already present survive.
    ''' vcodeR is rebuilt from index 1, and duplicate codes are kept.
    ''' </summary>
    Private Sub sangRead(ByRef skR() As skRecord, ByRef vcodeR() As String, Optional prSkPrinting As String = Nothing, Optional ByVal otherOrder As Boolean = False)
        Dim myRec As System.Data.DataTable

        Dim SQL As String = ""

        Dim strSKCODE As String
        Dim strYMD As String
        Dim strSpecialCode As String
        Dim strSANGCODE As String

        Dim vx As Integer = 0

        Dim startYMD As String = ""
        Dim endYMD As String = ""

        ' Only Weibgu "1" can get a range longer than one day. onlyDayDisease turns off the
        ' ibwonSeek lookup.
        If Trim(CurrentRecord.Weibgu) = "1" Then
            If CurrentRecord.onlyDayDisease Then
                startYMD = CurrentRecord.Ymd
            Else
                startYMD = ibwonSeek(CurrentRecord.Saup, CurrentRecord.Chart, CurrentRecord.Yuhyung, CurrentRecord.Ymd)
            End If
            endYMD = CurrentRecord.Ymd
        Else
            startYMD = CurrentRecord.Ymd
            endYMD = CurrentRecord.Ymd
        End If

        Dim newQuery As String = ""
        Dim jinryoDir As String = WSREC.JinryoDir & CurrentRecord.Saup

        ' 2023.12 월별 테이블 분리
        Dim firstDay As DateTime = getDate(startYMD, DateTime.MinValue)
        Dim monthTableName As String
        Dim currentDay As DateTime = firstDay
        Dim endDay As DateTime = getDate(endYMD, DateTime.MinValue)

        ' Visits each calendar month from firstDay to endDay inclusive, adding one SELECT per
        ' existing table. A range spanning three months joins up to three SELECTs with UNION ALL.
        ' Comparing yyyyMM text stops the loop correctly even when AddMonths clamps a day such as
        ' the 31st.
        While True
            monthTableName = $"js{currentDay:yyyyMM}"
            If TableExists(jinryoDir, monthTableName) Then
                If newQuery <> "" Then
                    newQuery &= " UNION ALL "
                End If

                SQL = $"
                    SELECT js_skcode, js_ymd, js_dup, js_specialcode, js_sanghae FROM {monthTableName} 
                    WHERE js_saup = '{SqlEscape(CurrentRecord.Saup)}' 
                    AND js_weibgu = '{SqlEscape(CurrentRecord.Weibgu)}'  
                    AND js_chart= '{SqlEscape(CurrentRecord.Chart)}' 
                    AND js_yuhyung = '{SqlEscape(CurrentRecord.Yuhyung)}' "

                ' Weibgu "1" is always bounded by date. Other records are bounded only if Setup176
                ' is "Y" or Ymd is past the cutoff. Otherwise every row for the chart in that
                ' month's table is read.
                If Trim(CurrentRecord.Weibgu) = "1" Then
                    SQL = SQL & $" 
                               AND js_ymd >= '{firstDay:yyyyMMdd}'
                               AND js_ymd <= '{endDay:yyyyMMdd}' "

                ElseIf UCase(WSREC.Setup176) = "Y" Or Trim(CurrentRecord.Ymd) >= "20130701" Then
                    SQL = SQL & $" 
                               AND js_ymd >= '{firstDay:yyyyMMdd}'
                               AND js_ymd <= '{endDay:yyyyMMdd}' "

                End If
                ' Adds the js_jinchal filter only when all three setup conditions hold.
                If (UCase(Trim(WKSREC(CurrentRecord.Saup).kSetup10)) = "M" Or UCase(Trim(WKSREC(CurrentRecord.Saup).kSetup28)) = "Y") And Trim(CurrentRecord.Weibgu) = "2" And Trim(WSREC.Setup250) = "Y" Then
                    SQL = SQL & $"
                    AND js_jinchal = '{SqlEscape(CurrentRecord.Jinchal)}' "
                End If
                newQuery &= SQL
            End If

            currentDay = currentDay.AddMonths(1)
            If currentDay.ToString("yyyyMM") > endDay.ToString("yyyyMM") Then
                Exit While
            End If
        End While

        ' Without any monthly table there are no diseases to read.
        If newQuery = "" Then Exit Sub
        ' The outer SELECT orders the combined rows by day and then js_dup. The slot filling below
        ' depends on that order, so it is kept across the monthly tables.
        SQL = $"SELECT * FROM ({newQuery}) tbl
                ORDER BY js_ymd ASC, js_dup ASC "

        myRec = My_SELECT(myCon, SQL, jinryoDir)

        If myRec.Rows.Count > 0 Then
            For Each dr As DataRow In myRec.Rows
                ' Dots are removed from the code before it is stored.
                strSKCODE = Replace(Trim(dr("js_skcode") & ""), ".", "")
                strYMD = Trim(dr("js_ymd") & "")
                strSpecialCode = Trim(dr("js_specialcode") & "")
                strSANGCODE = Trim(dr("js_sanghae") & "")

                ' Rows dated after the current record lose their special code, so they cannot fill
                ' slots or reach vcodeR.
                If Trim(strYMD) > Trim(CurrentRecord.Ymd) Then strSpecialCode = ""

                ' Slot 1 takes the first qualifying code and slot 2 the next. With "F" only slot 1
                ' is used. A row with a special code qualifies even when prSkPrinting is neither
                ' "Y" nor "F".
                If prSkPrinting = "Y" Or prSkPrinting = "F" Or Trim(strSpecialCode) <> "" Then     ' 산정특례 코드만 정규표시
                    If Trim(skR(1).skCode) = "" Then
                        skR(1).skCode = Trim(strSKCODE)
                    ElseIf Trim(skR(2).skCode) = "" AndAlso prSkPrinting <> "F" Then
                        skR(2).skCode = Trim(strSKCODE)
                    End If
                End If

                ' The special-code slots take codes only from rows dated exactly on the current
                ' day.
                If Trim(strYMD) = Trim(CurrentRecord.Ymd) And Trim(strSpecialCode) <> "" Then
                    If Trim(skR(1).SpecialCode) = "" Then
                        skR(1).SpecialCode = Trim(strSpecialCode)
                    ElseIf Trim(skR(2).SpecialCode) = "" Then
                        skR(2).SpecialCode = Trim(strSpecialCode)
                    End If
                End If

                ' With otherOrder, only rows that have a js_sanghae value keep their code. Without
                ' it, only rows that lack one do.
                If otherOrder Then      ' 별도처방 코드만
                    If Trim(strSANGCODE) = "" Then
                        strSpecialCode = ""
                    End If
                Else
                    If Trim(strSANGCODE) <> "" Then         ' 별도처방코드 제외 
                        strSpecialCode = ""
                    End If
                End If

                ' vx starts at 0, so the first code lands at index 1.
                If Trim(strSpecialCode) <> "" Then
                    vx += 1
                    ReDim Preserve vcodeR(vx)
                    vcodeR(vx) = strSpecialCode
                End If
            Next
        End If

        myRec = Nothing

    End Sub

    ''' <summary>
    ''' Doubles each backslash and single quote, so a value such as O'Neil becomes O''Neil inside
    ''' the quoted literal.
    ''' </summary>
    Private Shared Function SqlEscape(ByVal value As String) As String
        Return Replace(Replace(value, "\", "\\"), "'", "''")
    End Function

End Class
