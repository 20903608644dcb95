Imports pelnodexModels.Cs2002

''' <summary>투석 기초검사 항목 (dialysis base items), table tsbase.</summary>
Public NotInheritable Class TsbaseRepository
    Public Shared Function Find() As List(Of Tsbase)
        Return DpQuery(Of Tsbase)(myCon, "SELECT tb_auto, tb_name FROM tsbase ORDER BY tb_auto", Nothing, WSREC.DBDir).ToList()
    End Function
End Class

''' <summary>Time points of a patient's dialysis base measurements, table tshead.</summary>
Public NotInheritable Class TsheadRepository
    Public Shared Function FindByChartList(chart As String, fromYmd As String, toYmd As String) As List(Of Tshead)
        Return DpQuery(Of Tshead)(myCon, "SELECT th_auto, th_time FROM tshead WHERE th_chart = @chart AND th_ymd BETWEEN @fromYmd AND @toYmd ORDER BY th_ymd, th_time",
                                  New With {chart, fromYmd, toYmd}, WSREC.DBDir).ToList()
    End Function
End Class

''' <summary>The measured values, table tsvalue: one per base item and time point.</summary>
Public NotInheritable Class TsvalueRepository
    ''' <summary>The value of base item tbAuto at time point thAuto; Nothing when not measured.</summary>
    Public Shared Function GetValue(tbAuto As Integer, thAuto As Integer) As String
        Return DpQuery(Of String)(myCon, "SELECT tv_value FROM tsvalue WHERE tv_tbauto = @tbAuto AND tv_thauto = @thAuto", New With {tbAuto, thAuto}, WSREC.DBDir).FirstOrDefault()
    End Function
End Class
