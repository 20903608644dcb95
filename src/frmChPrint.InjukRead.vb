' Fills the caller's CherbangRecord with patient and insurance details from the wj and bh tables
' for one chart and Yuhyung code. Chart, Yuhyung and Ymd must already be set on cbR, since they
' drive the query. Only the newest bh row dated on or before Ymd, which the descending sort puts
' in row 0, is used. When no row matches, cbR is left unchanged.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports soldaRia.modChDeclare
Imports soldaRia.modCherbang
Imports pelnodexModCommon.modCommon
Imports pelnodexModCommon.modCommon.modCommonConst
Imports pelnodexModCommon.modCommon.modDbconDeclare
Imports pelnodexModels.modelChartPrt
Imports pelnodexModComSpread.modCommonSpd
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports pelnodexDrawPrint.CommonDraw
Imports System.Drawing.Printing
Imports MySql.Data.MySqlClient
Partial Public Class frmChPrint
    Inherits DevComponents.DotNetBar.OfficeForm
    Private Sub InjukRead(ByRef cbR As CherbangRecord)
        Dim myDT As DataTable = Nothing

        ' The jumin columns are decrypted in SQL under the aliases wjjumin and bhpibojumin, then
        ' passed through DecryptValue with each table's enctype below.
        Dim strSQL As String = " SELECT *, " & Decryptsql("wj_jumin", "wjjumin") & ", " & Decryptsql("bh_pibojumin", "bhpibojumin") & " FROM wj, bh "
        strSQL = strSQL & " WHERE wj_chart = bh_chart "
        strSQL = strSQL & " AND bh_chart = '" & MySqlHelper.EscapeString(cbR.Chart & "") & "' "
        strSQL = strSQL & " AND bh_yuhyung = '" & MySqlHelper.EscapeString(cbR.Yuhyung & "") & "' "
        strSQL = strSQL & " AND bh_chymd <= '" & MySqlHelper.EscapeString(cbR.Ymd & "") & "' "
        strSQL = strSQL & " ORDER BY bh_chymd DESC "

        myDT = My_SELECT(myCon, strSQL, WSREC.DBDir)
        If myDT.Rows.Count = 0 Then
            myDT = Nothing
            Exit Sub
        End If

        Dim myRows() As DataRow = myDT.Select()
        cbR.Suname = Trim(myRows(0)("wj_csuname") & "")
        If cbR.Suname = "" Then cbR.Suname = Trim(myRows(0)("wj_suname") & "")

        cbR.Jumin = DecryptValue(Trim(myRows(0)("wjjumin") & ""), Trim(myRows(0)("wj_enctype") & ""))
        ' Val drops the leading zero and the format pads back to 13 digits, so 0101013234567
        ' becomes 010101-3234567.
        cbR.pJumin = Format(Val(cbR.Jumin), "000000-0000000")
        ' wj_etc8 holds the index in its first character and the number after it, so A12345 gives
        ' A and 12345.
        cbR.bohunIndex = Mid(Trim(myRows(0)("wj_etc8") & ""), 1, 1)
        cbR.bohunNO = Mid(Trim(myRows(0)("wj_etc8") & ""), 2)
        cbR.Kwangye = Trim(myRows(0)("bh_kwange") & "")
        cbR.piboName = Trim(myRows(0)("bh_piboname") & "")
        cbR.piboJumin = DecryptValue(Trim(myRows(0)("bhpibojumin") & ""), Trim(myRows(0)("bh_enctype") & ""))
        cbR.Jungno = Trim(myRows(0)("bh_jungno") & "")
        cbR.Jongbl = Trim(myRows(0)("bh_jongbl") & "")
        cbR.Saupkiho = Trim(myRows(0)("bh_saupkiho") & "")
        cbR.saupMyung = SaupkihoNameSeek(myCon, cbR.Saupkiho, "")
        cbR.Sagoymd = Trim(myRows(0)("bh_sagoymd") & "")
        cbR.Sungkiho = Trim(myRows(0)("bh_sungkiho") & "")
        cbR.Upchemyung = Trim(myRows(0)("bh_upchemyung") & "")
        ' The accident date, code and company name are kept only for Yuhyung 08.
        If Trim(cbR.Yuhyung) <> "08" Then
            cbR.Sagoymd = ""
            cbR.Sungkiho = ""
            cbR.Upchemyung = ""
        End If
        cbR.hpTel = Trim(myRows(0)("wj_hptel") & "")
        cbR.Tel = Trim(myRows(0)("wj_tel") & "")
        cbR.Post = Trim(myRows(0)("wj_post") & "")
        cbR.Juso = Trim(myRows(0)("wj_juso") & "")


        ' cbR.Sex is read but not set in this method, so it has to be filled before the call; only
        ' the first three characters of the result are kept.
        cbR.Age = Mid(NaiGaesan2(cbR.Ymd, cbR.Jumin, cbR.Sex), 1, 3)

        myDT = Nothing
    End Sub
End Class
