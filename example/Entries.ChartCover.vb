Imports MySql.Data.MySqlClient
Imports pelnodexModCommon.modCommon
Imports pelnodexCalculateStructure.clsCalculateStructure

Partial Public Module Entries

    ''' <summary>
    ''' ChartCover chart [yyyyMMdd [ChartPrt]]: prints the chart cover of a patient as of a date (today when
    ''' omitted) in the layout of the ChartPrt setting, which a third argument replaces for this run.
    ''' </summary>
    Public Sub ChartCover(args As String())
        If args.Length > 2 Then WSREC.ChartPrt = args(2)
        Dim cover As New soldaRia.clsChartPrint
        cover.ChartPrint(ChartRecord(args(0), If(args.Length > 1, args(1), Format(Now, "yyyyMMdd"))))
    End Sub

    ''' <summary>
    ''' The record the host program hands to clsChartPrint: the patient (wj) with the newest insurance row (bh)
    ''' dated on or before pYmd and the name of its workplace (jh).
    ''' </summary>
    Public Function ChartRecord(pChart As String, pYmd As String) As wjtRecord
        Dim r As New wjtRecord With {.Chart = pChart, .Chymd = pYmd}
        Dim row = ChartRow("SELECT *, " & Decryptsql("wj_jumin", "wjjumin") & " FROM wj WHERE wj_chart = @p0", pChart)
        If row Is Nothing Then Throw New ArgumentException("no patient (wj) with chart " & pChart)
        r.Suname = row("wj_suname") & "" : r.Jumin = row("wjjumin") & "" : r.Tel = row("wj_tel") & ""
        r.HpTel = row("wj_hptel") & "" : r.Post = row("wj_post") & "" : r.Juso = row("wj_juso") & ""
        r.Jinchal = row("wj_jinchal") & "" : r.Kwamok = row("wj_kwamok") & "" : r.Xray = row("wj_xray") & ""
        r.Fymd = row("wj_fymd") & ""
        row = ChartRow("SELECT *, " & Decryptsql("bh_pibojumin", "bhpibojumin") & ", (SELECT jh_saupmyung FROM jh WHERE jh_saupkiho = bh_saupkiho) AS saupmyung " &
                       "FROM bh WHERE bh_chart = @p0 AND bh_chymd <= @p1 ORDER BY bh_chymd DESC LIMIT 1", pChart, pYmd)
        If row IsNot Nothing Then
            r.Chymd = row("bh_chymd") & "" : r.Yuhyung = Format(Val(row("bh_yuhyung") & ""), "00") : r.Jongbl = row("bh_jongbl") & ""
            r.Jungno = row("bh_jungno") & "" : r.Kwange = row("bh_kwange") & "" : r.Piboname = row("bh_piboname") & ""
            r.Pibojumin = row("bhpibojumin") & "" : r.SaupKiho = row("bh_saupkiho") & "" : r.Saupmyung = row("saupmyung") & ""
            r.Sungkiho = row("bh_sungkiho") & "" : r.Upchemyung = row("bh_upchemyung") & ""
            r.Sagoymd = row("bh_sagoymd") & "" : r.Okymd = row("bh_okymd") & ""
        End If
        Return r
    End Function

    Private Function ChartRow(sql As String, ParamArray values() As Object) As DataRow
        If myCon.Database <> WSREC.DBDir Then myCon.ChangeDatabase(WSREC.DBDir)
        Using cmd As New MySqlCommand(sql, myCon), da As New MySqlDataAdapter(cmd)
            For i = 0 To values.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, values(i))
            Next
            Dim dt As New DataTable
            da.Fill(dt)
            Return If(dt.Rows.Count > 0, dt.Rows(0), Nothing)
        End Using
    End Function
End Module
