''' <summary>A patient (table wj) as the label jobs read it.</summary>
Public Class WjModel
    Public Property chart As String = ""
    Public Property suname As String = ""
    Public Property sex As String = ""
    Public Property birthday As String = ""
End Class

Public Class WjData
    ''' <summary>
    ''' The named columns (pFields, e.g. "wj_suname, wj_sex" or "*") of a patient, with pWhere as a further
    ''' condition when given; an empty model when there is none (with a message when pMessage).
    ''' </summary>
    Public Shared Function GetModel(pChart As String, pFields As String, pWhere As String, pMessage As Boolean) As WjModel
        Dim dt = modCommon.SelectRows("SELECT " & pFields & " FROM wj WHERE wj_chart = @p0" & If(Trim(pWhere & "") = "", "", " AND " & pWhere), Trim(pChart & ""))
        Dim m As New WjModel
        If dt.Rows.Count = 0 Then
            If pMessage Then modCommon.Msg("환자(" & pChart & ")가 없습니다.", MessageBoxButtons.OK, 3, "")
            Return m
        End If
        For Each p In GetType(WjModel).GetProperties()
            If dt.Columns.Contains("wj_" & p.Name) Then p.SetValue(m, Trim(dt.Rows(0)("wj_" & p.Name) & ""))
        Next
        Return m
    End Function
End Class

''' <summary>A patient's insurance (table bh) as the label jobs read it.</summary>
Public Class BhModel
    Public Property yuhyung As String = ""
End Class

Public Class BhData
    ''' <summary>The insurance in force on pYmd: the latest row from then or before; empty when none.</summary>
    Public Shared Function GetModel_LastYmd(pChart As String, pYmd As String, pFields As String) As BhModel
        Dim dt = modCommon.SelectRows("SELECT " & pFields & " FROM bh WHERE bh_chart = @p0 AND bh_chymd <= @p1 ORDER BY bh_chymd DESC LIMIT 1", Trim(pChart & ""), pYmd)
        Dim m As New BhModel
        If dt.Rows.Count > 0 AndAlso dt.Columns.Contains("bh_yuhyung") Then m.yuhyung = Trim(dt.Rows(0)("bh_yuhyung") & "")
        Return m
    End Function
End Class

''' <summary>Admissions: the stays of table ich (ch_endymd blank while in), their rooms from table it.</summary>
Public Class clsIt
    Public Class Itch
        Public Property yuhyung As String = ""
        ''' <summary>Ward (3 digits) and room (4 digits).</summary>
        Public Property bsCode As String = ""
        Public Property ibYmd As String = ""
    End Class

    ''' <summary>The patient's stays that cover pYmd, latest first; pFields names further columns of ich (ch_yuhyung).</summary>
    Public Shared Function GetIbwonList(pYmd As String, pChart As String, pFields As String) As List(Of Itch)
        Dim dt = modCommon.SelectRows("SELECT ch_startymd, IFNULL(it_bscode, '') AS bscode" & If(Trim(pFields & "") = "", "", ", " & pFields) &
                                      " FROM ich LEFT JOIN it ON it_chart = ch_chart AND it_ibymd = ch_startymd AND it_gubun = '1'" &
                                      " WHERE ch_chart = @p0 AND ch_startymd <= @p1 AND (ch_endymd = '' OR ch_endymd >= @p1) ORDER BY ch_startymd DESC", Trim(pChart & ""), pYmd)
        Return dt.Rows.Cast(Of DataRow)().Select(Function(r) New Itch With {
            .ibYmd = Trim(r("ch_startymd") & ""), .bsCode = Trim(r("bscode") & ""),
            .yuhyung = If(dt.Columns.Contains("ch_yuhyung"), Trim(r("ch_yuhyung") & ""), "")}).ToList()
    End Function

    ''' <summary>A room code as ward and room: "1010305" gives "101병동 305호"; "" when blank.</summary>
    Public Shared Function GetBsCodeStr_DongSil(pBsCode As String) As String
        If Trim(pBsCode & "") = "" Then Return ""
        Return Val(Left(pBsCode, 3)) & "병동 " & Val(Mid(pBsCode, 4, 4)) & "호"
    End Function
End Class

''' <summary>A patient as one label shows them on a day.</summary>
Public Class clsWj
    Public Structure WjStruct
        Public suName As String
        Public sex As String
        Public birthday As String
        Public age As Integer
        ''' <summary>"1" while admitted on the day, else "2" (outpatient).</summary>
        Public weibgu As String
        Public yuhyung As String
        ''' <summary>The stay covering the day (empty for an outpatient).</summary>
        Public itch As clsIt.Itch
    End Structure

    ''' <summary>The patient on pYmd: insurance type of the stay, or of the latest insurance row for an outpatient.</summary>
    Public Shared Function GetChartInfoModel(pChart As String, pYmd As String) As WjStruct
        Dim w = WjData.GetModel(pChart, "wj_suname, wj_sex, wj_birthday", "", False)
        Dim stays = clsIt.GetIbwonList(pYmd, pChart, "ch_yuhyung")
        Dim r As New WjStruct With {.suName = w.suname, .sex = w.sex, .birthday = w.birthday, .age = modCommon.AgeCalculate2(pYmd, w.birthday),
                                    .weibgu = If(stays.Count > 0, "1", "2"), .itch = If(stays.Count > 0, stays(0), New clsIt.Itch)}
        r.yuhyung = If(stays.Count > 0, r.itch.yuhyung, BhData.GetModel_LastYmd(pChart, pYmd, "bh_yuhyung").yuhyung)
        Return r
    End Function
End Class
