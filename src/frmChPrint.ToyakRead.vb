' Loads the drug lines of the current prescription for one category code and turns them into print
' records. One query reads the matching prescription rows ordered by jy_dup. For each row, a
' second query finds the latest jk entry dated on or before the prescription date, and rows
' without one are skipped. Each kept row fills the next yakR slot with names, doses and a usage
' text, and Gu "3" rows also append to jojeR. The ByRef flags are only raised or lowered, never
' reset, so callers set them first.
Imports FarPoint.Win

Imports pelnodexModCommon.modCommon
Imports pelnodexModCommon
Imports pelnodexModels.modelCherbang
Imports pelnodexCalculateStructure
Imports pelnodexCalculateStructure.calCherbang
Imports DevExpress.Utils.CommandLine

Imports DevExpress.Utils.Extension
Imports pelnodexModComSpread

Imports pelnodexDrawPrint.CreateGragpics

Partial Public Class frmChPrint
    Inherits DevComponents.DotNetBar.OfficeForm

    ''' <summary>
    ''' Results start at index 1 of yakR, so slot 0 is left as passed in. The injIn and injOut
    ''' parameters are never assigned; injection flags go to CurrentRecord instead.
    ''' </summary>
    Private Sub toyakRead(ByRef yakR() As jyRecord, ByRef jojeR() As String,
                          hCode As String,
                          Optional ByRef allPrinted As Boolean = False,
                          Optional ByRef injIn As Boolean = False,
                          Optional ByRef injOut As Boolean = False,
                          Optional ByRef DrugExist As Boolean = False,
                          Optional ByRef otherOrder As Boolean = False)
        Dim jyQuery As String = String.Format(" 
SELECT jy_yscode, jy_gu, jy_wecode, jy_haesu, jy_chongto, 
    jy_htoyak, jy_yongbup, jy_chamgo, jy_dup, jy_ilto, jy_giwang,
    jy_etc4, jy_etc25, ys_hmcode, jy_notpulv, ys_etc2,
    (SELECT jr_pulv FROM {0} WHERE jr_auto = jy_jrauto AND jr_dc <> '1') jr_pulv
FROM ys, {1} 
WHERE ys_code = jy_yscode 
AND jy_saup = '{2}' 
AND jy_weibgu = '{3}'
AND jy_chart = '{4}' 
AND jy_yuhyung = '{5}' 
AND jy_jinchal = '{6}' 
AND jy_ymd = '{7}'
AND jy_hcode= '{8}' 
AND ys_yakgu > '2' 
AND jy_dc <> '1' ", CurrentRecord.jrTable, CurrentRecord.jyTable, SqlLiteral(CurrentRecord.Saup), SqlLiteral(CurrentRecord.Weibgu), SqlLiteral(CurrentRecord.Chart),
                                                    SqlLiteral(CurrentRecord.Yuhyung), SqlLiteral(CurrentRecord.Jinchal), SqlLiteral(CurrentRecord.Ymd), SqlLiteral(hCode))

        ' VB gives And precedence over Or, so these filters apply to code "03" always and to "04"
        ' only when prInJusa is not "Y". They keep rows with empty jy_wecode and the current
        ' Gyobu, and for "04" also require jy_mcode to sort below "60".
        If Trim(hCode) = "03" Or Trim(hCode) = "04" And UCase(CurrentRecord.prInJusa) <> "Y" Then
            jyQuery += String.Format(ControlChars.NewLine & "AND jy_wecode = '' " & ControlChars.NewLine & "AND jy_gyobu = {0} ", CurrentRecord.Gyobu)
            If Trim(hCode) = "04" Then
                jyQuery += ControlChars.NewLine & "AND jy_mcode < '60' "
            End If
        End If
        jyQuery += " " & ControlChars.NewLine & "ORDER BY jy_dup ASC "

        Dim dt0 As DataTable = My_SELECT(myCon, jyQuery, WSREC.DBDir)
        ' With no matching rows the method returns without touching yakR, jojeR or any flag.
        If dt0.Rows.Count = 0 Then
            dt0 = Nothing
            Return
        End If

        Dim sql As String
        Dim cnt As Int64

        cnt = 0
        Dim ysCode As String, bCode As String
        ' New jojeR entries go after the caller's existing ones; UBound requires jojeR to be an
        ' allocated array.
        Dim jojeCnt As Int64 = UBound(jojeR)
        For Each dr0 As DataRow In dt0.Rows
            CurrentRecord.Pulv = Trim(dr0("jr_pulv") & "")
            ysCode = Trim(dr0("jy_yscode") & "")
            bCode = Mid(Trim(dr0("jy_etc4") & ""), 3, 1)

            Dim etc2 = Trim(Trim(dr0("ys_etc2") & ""))
            If etc2 = "1" OrElse etc2 = "2" Then DrugExist = True

            ' allPrinted is only lowered, so it stays True only if the caller set it and every row
            ' has "1" as the third character of jy_etc4. Rows that are skipped later for lacking a
            ' jk entry still count.
            If Trim(bCode) <> "1" Then allPrinted = False

            ' Sorting by date descending makes drs(0) the jk entry in force on the prescription
            ' date.
            sql = " SELECT jk_ycode, jk_engmyung, jk_daeche FROM jk "
            sql &= " WHERE jk_code = '" & SqlLiteral(ysCode) & "' "
            sql &= " AND jk_ymd <= '" & SqlLiteral(CurrentRecord.Ymd) & "' "
            sql &= " ORDER BY jk_ymd DESC "
            Dim dt As DataTable = My_SELECT(myCon, sql, WSREC.DBDir)

            If dt.Rows.Count = 0 Then
                dt = Nothing
                Continue For
            End If

            Dim drs As DataRow()
            drs = dt.Select()
            cnt += 1

            ' yakR grows by one per kept row; three kept rows leave indices 0 to 3.
            ReDim Preserve yakR(cnt)
            With yakR(cnt)
                .ysCode = ysCode
                .ysMyung = Trim(drs(0)("jk_engmyung") & "")
                .yCode = Trim(drs(0)("jk_ycode") & "")
                .Gu = Trim(dr0("jy_gu") & "")
                ' Text comparison maps empty or "0" codes to "0"; letters such as "A" sort above
                ' "1" and are kept.
                If Trim(.Gu) < "1" Then .Gu = "0"
                .Wecode = Trim(dr0("jy_wecode") & "")
                .Ilto = dr0("jy_ilto")
                .Haesu = dr0("jy_haesu")
                .Chongto = dr0("jy_chongto")
                .notPulv = Trim(dr0("jy_notpulv") & "")
                .hToyak = .Ilto
                ' Dose per time is the daily amount over doses per day, e.g. Ilto 3 and Haesu 3
                ' give 1. When Haesu is not positive, hToyak stays equal to Ilto.
                If .Haesu > 0 Then .hToyak = Round(CSng(.Ilto / .Haesu), 4, False, "")

                .Yongbup = Trim(dr0("jy_yongbup") & "")
                .hCode = Mid(Trim(dr0("ys_hmcode") & ""), 1, 2)
                .mCode = Mid(Trim(dr0("ys_hmcode") & ""), 3, 2)

                ' CurrentRecord.Pulv, refreshed for each row, adds the powder prefix unless
                ' jy_notpulv is "1".
                Dim isPulv As Boolean = If(CurrentRecord.Pulv = "1" And .notPulv <> "1", True, False)
                Dim yongbupName As String = YongbupNameSeek(myCon, .hCode, .Yongbup, .Wecode, False)
                If .Yongbup <> "" And yongbupName = "" Then
                    yongbupName = .Yongbup
                End If
                .yongbupName = If(isPulv = True, "[가루약]", "") & yongbupName

                ' The usage text grows in order: prefix and name, the note after a space, jy_etc25
                ' after a dash, then the 대체불가 marker. No separator is added while the text is
                ' still empty.
                .Chamgo = Trim(dr0("jy_chamgo") & "")
                If Trim(.Chamgo) <> "" Then
                    If Trim(.yongbupName) = "" Then
                        .yongbupName = .Chamgo
                    Else
                        .yongbupName &= Space(1) & .Chamgo
                    End If
                End If
                If Trim(dr0("jy_giwang") & "") >= "1" Then
                    otherOrder = True
                End If

                yakR(cnt).gubun = Trim(dr0("jy_etc25") & "")
                If yakR(cnt).gubun <> "" Then
                    .yongbupName &= If(.yongbupName = "", "", "-") & yakR(cnt).gubun
                End If

                ' pyCode defaults to the jk code. Gu "1" and "2" replace it with a label, while Gu
                ' "3" keeps it and records it with "(100/100)" in jojeR.
                .pyCode = .yCode

                Select Case Trim(.Gu)
                    Case "1" : .pyCode = "(보험100%)"
                    Case "2" : .pyCode = "(비보험)"

                    Case "3"
                        jojeCnt += 1
                        ReDim Preserve jojeR(jojeCnt)
                        jojeR(jojeCnt) = .pyCode & "(100/100)"
                End Select

                ' The Else binds to the inner If, so the marker replaces an empty usage text and
                ' is otherwise appended after a dash.
                If UCase(Trim(drs(0)("jk_daeche") & "")) = "Y" Then _
            If Trim(.yongbupName) = "" Then .yongbupName = "대체불가" Else .yongbupName &= "-대체불가"

                ' Toyeo tests the item's own hCode from ys_hmcode, while the injection branch
                ' tests the parameter. For "04", an empty Wecode marks an outside injection.
                If Trim(.hCode) = "03" Then
                    Select Case Trim(.mCode)
                        Case "10" : .Toyeo = "1"
                        Case "20" : .Toyeo = "2"
                    End Select
                ElseIf Trim(hCode) = "04" Then
                    If Trim(.Wecode) = "" Then
                        CurrentRecord.injOut = True
                    Else
                        CurrentRecord.injIn = True
                    End If
                End If

                ' Letters A, B, D and E pass through unchanged. Gu "3" becomes "V" for Gongsang
                ' "4" or "7" and "U" otherwise, and Gu "2" becomes "W" only for Gongsang "4" or
                ' "7".
                .BonGubun = ""
                Select Case Trim(.Gu)
                    Case "A", "B", "D", "E"
                        .BonGubun = .Gu
                    Case "3"
                        Select Case Trim(CurrentRecord.Gongsang)
                        Case "4", "7" : .BonGubun = "V"
                        Case Else : .BonGubun = "U"
                        End Select
                    Case "2"
                        Select Case Trim(CurrentRecord.Gongsang)
                            Case "4", "7" : .BonGubun = "W"
                        End Select
                End Select
            End With
            dt = Nothing
        Next

        dt0 = Nothing

    End Sub

    ''' <summary>
    ''' Escapes the value's text with MySqlHelper.EscapeString so it can sit inside a single-quoted
    ''' SQL literal; Nothing becomes an empty string.
    ''' </summary>
    Private Shared Function SqlLiteral(value As Object) As String
        Return Global.MySql.Data.MySqlClient.MySqlHelper.EscapeString(Convert.ToString(value))
    End Function

End Class
