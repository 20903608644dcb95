' Prints one patient's chart sheet, and can also open the chart form. SelfChartPrint builds a
' wjRecord_Self in a fixed order: WjQuery reads the patient row, YuhyungQuery reads the latest
' insurance row and JdQuery reads the diagnosis for the requested day. SelfChart then reads the
' print layout from cprt and fills the display fields through Datainsert. It keeps the layout and
' the record in the class fields ListCR and PrintData, then prints. The PrintPage handler reads
' those fields and draws each layout item's text at its row and column. The call order matters
' because WjQuery zero-pads the chart number that the later queries search with, and YuhyungQuery
' may overwrite the first-visit date WjQuery read.
Imports VB = Microsoft.VisualBasic
Imports System.Linq
Imports pelnodexModCommon.modCommon
Imports MySql.Data.MySqlClient
Imports System.Windows.Forms
Imports pelnodexVarSetup.clsVarSetup
Imports pelnodexModels

Public Class clsSelfChart
#Region "Self 용"

    ''' <summary>
    ''' Holds raw column values from the queries plus the v-prefixed text that is printed. Because
    ''' it is a Structure, the query methods take it ByRef so their changes reach the caller's copy.
    ''' </summary>
    Public Structure wjRecord_Self
        Public Chart As String
        Public Yuhyung As String
        Public Suname As String
        Public Jumin As String
        Public Jinchal As String
        Public Kwamok As String
        Public Chymd As String
        Public EMail As String
        Public Marry As String
        Public Tel As String
        Public HpTel As String
        Public Post As String
        Public Bunji As String
        Public Fymd As String
        Public Lymd As String
        Public Xray As String
        Public Chamgo As String
        Public KwamokMyung As String
        Public PiboName As String
        Public Kwange As String
        Public Pibojumin As String
        Public Jongbl As String
        Public SaupKiho As String
        Public Upchemyung As String
        Public Sungkiho As String
        Public Sagoymd As String
        Public Okymd As String
        Public Jungno As String
        Public Saupmyung As String

        ''' <summary>
        ''' These fields are mostly set by Datainsert. YuhyungQuery sets vChymd1, JdQuery sets
        ''' vJdSayu and vJdtime, and WjQuery sets vBirthDay.
        ''' </summary>
        Public vChart As String
        Public vYuhyung As String
        Public vYuhyungMyung As String
        Public vTime As String
        Public vFirstYmd As String
        Public vSex As String
        Public vNai As String
        Public vBoho As String
        Public vJumin As String
        Public vSuname As String
        Public vSaupkiho As String
        Public vSaupkihoMyung As String
        Public vJungNo As String
        Public vPiboName As String
        Public vPiboJumin As String
        Public vGahaeName As String
        Public vGwangae As String
        Public vTel As String
        Public vBohumName As String
        Public vJuso As String
        Public vCarNum As String
        Public vSagoYmd As String
        Public vSagoTime As String
        Public vKwamyung As String
        Public vXrayno As String
        Public vDocName As String
        Public vChymd As String
        Public vChamgo As String           '차트관련 참고사항
        Public vBirthDay As String
        Public vChymd1 As String
        Public vCTime As String
        Public vBsCode As String
        Public vJdSayu As String
        Public vJdtime As String

    End Structure

    ''' <summary>
    ''' Layout items built by SelfChart. The PrintPage handler uses its Count as the loop bound over
    ''' PrintData.Item1, which is this same list.
    ''' </summary>
    Private ListCR As List(Of frmSelfChart.CprtRecord)
    ''' <summary>
    ''' Lets the PrintPage handler, whose signature is fixed by the event, reach the layout and the
    ''' filled record.
    ''' </summary>
    Private PrintData As Tuple(Of List(Of frmSelfChart.CprtRecord), wjRecord_Self)

    ''' <summary>
    ''' Has the same display fields as wjRecord_Self's v-prefixed block, without vBsCode, vJdSayu
    ''' and vJdtime.
    ''' </summary>
    Public Structure vData

        Public vChart As String
        Public vYuhyung As String
        Public vYuhyungMyung As String
        Public vTime As String
        Public vFirstYmd As String
        Public vSex As String
        Public vNai As String
        Public vBoho As String
        Public vJumin As String
        Public vSuname As String
        Public vSaupkiho As String
        Public vSaupkihoMyung As String
        Public vJungNo As String
        Public vPiboName As String
        Public vPiboJumin As String
        Public vGahaeName As String
        Public vGwangae As String
        Public vTel As String
        Public vBohumName As String
        Public vJuso As String
        Public vCarNum As String
        Public vSagoYmd As String
        Public vSagoTime As String
        Public vKwamyung As String
        Public vXrayno As String
        Public vDocName As String
        Public vChymd As String
        Public vChamgo As String           '차트관련 참고사항
        Public vBirthDay As String
        Public vChymd1 As String
        Public vCTime As String
    End Structure

#End Region

#Region "User Defined Function"

    'Self Chart Form Call
    '2022-11-21 Tuple 사용.
    Public Sub SelfChartLoad(tUsrR As userRecord)
        ' Any open frmSelfChart is closed first, so only the new instance built with tUsrR stays
        ' open.
        Dim tForm = System.Windows.Forms.Application.OpenForms("frmSelfChart")
        If tForm IsNot Nothing Then tForm.Close()

        Dim myForm As Form = New frmSelfChart(tUsrR)
        myForm.Show()
    End Sub
    Public Sub SelfChartPrint(Chart As String, Yuhyung As String, JYmd As String,
                              Optional tUsrR As userRecord = Nothing, Optional tappPath As String = "")


        ' A fresh record. The three arguments seed the chart, insurance type and date that the
        ' queries filter on.
        Dim wjR As wjRecord_Self
        wjR = New wjRecord_Self

        wjR.Chart = Chart
        wjR.Yuhyung = Yuhyung
        wjR.Chymd = JYmd

        ' Must run first: it pads wjR.Chart, and YuhyungQuery, JdQuery and BsCodeSeek all match on
        ' that padded value.
        WjQuery(wjR)
        YuhyungQuery(wjR)
        ' Gets the raw JYmd argument, not wjR.Chymd, because YuhyungQuery replaces Chymd with the
        ' date of the insurance row it found.
        JdQuery(wjR, JYmd)      '진단
        Dim pDoc As New System.Drawing.Printing.PrintDocument

        ' The printer name is the text from the sixth character of WSREC.ChartPrt onward. When
        ' that part is blank, the document keeps its default printer.
        Dim tPrintName As String = Trim(Mid(WSREC.ChartPrt, 6))
        If tPrintName <> "" Then pDoc.DefaultPageSettings.PrinterSettings.PrinterName = GetPrintName(tPrintName)

        ' The Boolean result is not checked here. When cprt has no layout rows, nothing is
        ' printed.
        SelfChart(wjR, pDoc)

    End Sub

    Private Sub WjQuery(ByRef wjR As wjRecord_Self)

        ' Pads the chart to eight digits, for example "123" becomes "00000123". Non-numeric input
        ' becomes "00000000".
        wjR.Chart = Format(Val(wjR.Chart), "00000000")

        Dim SQL As String
        Dim inDt As DataTable
        SQL = ""
        ' Decryptsql adds a decrypted copy of wj_jumin under the alias wjjumin. Only the first
        ' matching row is used.
        SQL = " SELECT *, " & Decryptsql("wj_jumin", "wjjumin") & " FROM wj WHERE wj_chart = '" & wjR.Chart & "' "
        inDt = My_SELECT(myCon, SQL, WSREC.DBDir)
        ' When no patient row matches, these fields stay Nothing, and later formatting treats them
        ' as empty.
        If inDt.Rows.Count > 0 Then
            With inDt.Rows(0)
                wjR.EMail = Trim(.Item("wj_email") & "")
                wjR.Marry = Trim(.Item("wj_etc2") & "")
                wjR.Suname = Trim(.Item("wj_suname") & "")
                wjR.Jumin = DecryptValue(Trim(.Item("wjjumin") & ""), Trim(.Item("wj_enctype") & ""))
                wjR.Tel = Trim(.Item("wj_tel") & "")
                ' Drops dashes and dots so the number can be regrouped. For example
                ' "010.1234.5678" becomes "01012345678".
                wjR.HpTel = Trim(Replace(Replace(Trim(.Item("wj_hptel") & ""), "-", ""), ".", "") & "")
                ' Regroups a numeric number as 3-4-4, for example "01012345678" becomes
                ' "010-1234-5678". A 10-digit value becomes 3-4-3. Non-numeric text is kept as it
                ' was stripped.
                If IsNumeric(wjR.HpTel) Then wjR.HpTel = Microsoft.VisualBasic.Left(wjR.HpTel, 3) & "-" & Mid(wjR.HpTel, 4, 4) & "-" & Mid(wjR.HpTel, 8, 4)
                wjR.Post = Trim(.Item("wj_post") & "")
                wjR.Bunji = Trim(.Item("wj_juso") & "")
                wjR.Fymd = Trim(.Item("wj_fymd") & "")
                wjR.Lymd = Trim(.Item("wj_lymd") & "")
                wjR.Jinchal = Trim(.Item("wj_jinchal") & "")
                wjR.Kwamok = Trim(.Item("wj_kwamok") & "")
                ' A blank or "00" subject is kept. Any other value is replaced by the subject
                ' doctorKwamokSeek returns for the doctor in Jinchal as of today.
                If wjR.Kwamok <> "" And wjR.Kwamok <> "00" Then wjR.Kwamok = doctorKwamokSeek(wjR.Jinchal, Format(Date.Now, "yyyyMMdd"))
                wjR.KwamokMyung = KwamokNameSeek(myCon, wjR.Kwamok)
                wjR.Xray = Trim(.Item("wj_xray") & "")
                ' The memo is passed through HLeft with a limit of 30.
                wjR.Chamgo = HLeft(Trim(.Item("wj_chamgo") & ""), 30)           'Memo
                ' Kept as stored. The birthday print codes (46–49) read it by position as
                ' yyyyMMdd.
                wjR.vBirthDay = Trim(.Item("wj_birthday") & "")

            End With
        End If
        inDt = Nothing
    End Sub

    Private Sub YuhyungQuery(ByRef wjR As wjRecord_Self)

        Dim SQL As String
        Dim inDt As DataTable
        Dim inRow As DataRow

        ' Picks the newest insurance row dated on or before Chymd (any date at receipt, when Chymd
        ' is blank), optionally for one insurance type.
        SQL = " SELECT *, " & Decryptsql("bh_pibojumin", "bhpibojumin") & " FROM bh WHERE bh_chart = '" & wjR.Chart & "'  "
        ' Filters by insurance type only when the caller gave one. The value is escaped before it
        ' goes into the SQL.
        If wjR.Yuhyung <> "" Then SQL = SQL & " AND bh_yuhyung = '" & MySqlHelper.EscapeString(wjR.Yuhyung & "") & "' "

        ' String comparison on yyyyMMdd text, so "20230105" <= "20230110" matches date order.
        If wjR.Chymd <> "" Then SQL = SQL & " AND bh_chymd <=  '" & MySqlHelper.EscapeString(wjR.Chymd & "") & "'  "
        ' Newest date first. Only row 0 is used below.
        SQL = SQL & " ORDER BY bh_chymd desc "
        inDt = My_SELECT(myCon, SQL, WSREC.DBDir)
        ' When no row is found, Yuhyung and Chymd keep the caller's values and the insurance
        ' fields stay empty.
        If inDt.Rows.Count = 0 Then
        Else
            inRow = inDt.Rows(0)

            ' Normalizes to two digits, for example "4" becomes "04". Datainsert matches the
            ' two-digit codes.
            wjR.Yuhyung = Format(Val(inRow.Item("bh_yuhyung") & ""), "00")
            '2016-04-26 Start 접수시는 저장된 첫날을 Select 함.
            If wjR.Chymd = "" Then      '접수시..
                If Trim(WSREC.Setup52) = "" Then        'Setup에 첫내원일 설정 사용안할 경우.
                    wjR.Fymd = Trim(inRow.Item("bh_chymd") & "")
                End If
            Else
                wjR.Fymd = wjR.Chymd
            End If
            '2016-04-26 End
            wjR.Chymd = Trim(inRow.Item("bh_chymd") & "")
            ' For example "20230105" becomes "2023년 01월 05일". The print handler does not read
            ' vChymd1.
            wjR.vChymd1 = Microsoft.VisualBasic.Left(wjR.Chymd, 4) & "년 " & Mid(wjR.Chymd, 5, 2) & "월 " & Microsoft.VisualBasic.Right(wjR.Chymd, 2) & "일"
            wjR.PiboName = Trim(inRow.Item("bh_piboname") & "")
            wjR.Kwange = Trim(inRow.Item("bh_kwange") & "")
            ' Decrypted from the alias column that Decryptsql added, using the row's own
            ' bh_enctype.
            wjR.Pibojumin = DecryptValue(Trim(inRow.Item("bhpibojumin") & ""), Trim(inRow.Item("bh_enctype") & ""))
            wjR.Jongbl = Trim(inRow.Item("bh_jongbl") & "")
            wjR.SaupKiho = Trim(inRow.Item("bh_saupkiho") & "")
            ' Runs a separate query for the name that belongs to the business code.
            wjR.Saupmyung = JhMyungSeek(wjR.SaupKiho)
            wjR.Upchemyung = Trim(inRow.Item("bh_upchemyung") & "")
            wjR.Sungkiho = Trim(inRow.Item("bh_sungkiho") & "")
            wjR.Sagoymd = Trim(inRow.Item("bh_sagoymd") & "")
            wjR.Okymd = Trim(inRow.Item("bh_okymd") & "")
            wjR.Jungno = Trim(inRow.Item("bh_jungno") & "")
            inDt = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Takes the latest diagnosis entry for the chart on the given day. jd_time is sorted
    ''' descending, so row 0 is the latest.
    ''' </summary>
    Private Sub JdQuery(ByRef wjR As wjRecord_Self, Ymd As String)

        Dim strSql As String = " SELECT jd_sayu, jd_time FROM jd "
        strSql = strSql & String.Format(" WHERE jd_chart = '{0}' ", wjR.Chart)
        strSql = strSql & String.Format(" AND jd_ymd = '{0}' ", MySqlHelper.EscapeString(Ymd & ""))
        strSql = strSql & "  ORDER BY jd_time DESC "

        Dim DT = My_SELECT(myCon, strSql, WSREC.DBDir)
        ' With no entry, vJdSayu and vJdtime stay Nothing. Print code 55 compares vJdtime to "",
        ' which is True for Nothing in VB, so nothing prints.
        If DT.Rows.Count > 0 Then
            wjR.vJdSayu = Trim(DT.Rows(0).Item("jd_sayu") & "")
            wjR.vJdtime = CStr(DT.Rows(0).Item("jd_time") & "")
        End If
        DT.Dispose()
    End Sub


    ''' <summary>
    ''' Returns "" when the code has no jh row. The column is trimmed in SQL so padded stored codes
    ''' still match.
    ''' </summary>
    Private Function JhMyungSeek(SaupKiho As String) As String

        JhMyungSeek = ""

        Dim SQL As String
        Dim inDt As DataTable

        SQL = " SELECT jh_saupmyung FROM jh WHERE trim(jh_saupkiho)  = '" & MySqlHelper.EscapeString(SaupKiho & "") & "' "
        inDt = My_SELECT(myCon, SQL, WSREC.DBDir)
        If inDt.Rows.Count > 0 Then
            JhMyungSeek = Trim(inDt.Rows(0).Item("jh_saupmyung") & "")
        End If
        inDt = Nothing
    End Function

    Private Function SelfChart(wjR As wjRecord_Self, pDoc As System.Drawing.Printing.PrintDocument) As Boolean
        ' Turns DBNull or non-numeric column values into 0 instead of throwing, so missing
        ' coordinates or sizes become zero.
        Dim ToNumber = Function(Value As Object) As Decimal
                           Dim result As Decimal
                           If IsNumeric(Value) Then
                               result = CDec(Value)
                           Else
                               result = 0
                           End If
                           Return result
                       End Function

        ' Called for cprt before its layout rows are read.
        TableCreate(myCon, "", WSREC.DBDir, "cprt")

        Dim SQL As String
        Dim dt As DataTable
        ' Only layout rows with prtgubun '1' are used, ordered by their top row.
        SQL = " SELECT * FROM cprt WHERE cprt_prtgubun = '1' ORDER BY cprt_top "
        dt = My_SELECT(myCon, SQL, WSREC.DBDir)
        ' With no layout, the function returns False before Datainsert runs, and nothing is
        ' printed.
        If dt.Rows.Count = 0 Then
            dt = Nothing
            SelfChart = False
            Exit Function
        End If

        ' wjR is ByVal in this function, so the derived fields land in this local copy. That copy
        ' is what goes into PrintData.
        Datainsert(wjR)

        ListCR = New List(Of frmSelfChart.CprtRecord)

        For Each ROW As DataRow In dt.Rows
            With ROW
                Dim T As New frmSelfChart.CprtRecord
                T.Left = CInt(ToNumber(.Item("cprt_left")))
                T.Top = CInt(ToNumber(.Item("cprt_top")))
                ' The size is kept as text, for example 9.5 becomes "9.5". A missing or zero value
                ' falls back to "10".
                T.Font = CStr(ToNumber(.Item("cprt_font")))
                If Val(T.Font) <= 0 Then T.Font = "10"
                T.Bold = Trim(.Item("cprt_bold") & "")
                ' Non-numeric bold flags become "0". Only "1" draws bold in the handler.
                If Not IsNumeric(T.Bold) Then T.Bold = "0"
                T.Code = Trim(.Item("cprt_code") & "")
                ' A value of "1" masks the phone numbers (codes 18 and 19) when printed.
                T.protect = Trim(.Item("cprt_etc") & "")
                ListCR.Add(T)
            End With
        Next

        ' The list is only empty when every row failed to load, because rows were found above.
        If ListCR.Count > 0 Then
            PrintData = Tuple.Create(ListCR, wjR)
            ' The handler is attached to this new PrintDocument. It never sets HasMorePages, so
            ' one page is printed.
            AddHandler pDoc.PrintPage, AddressOf cPrt_Printpage
            pDoc.Print()
        End If

        SelfChart = True
    End Function

    ''' <summary>
    ''' Draws every layout item onto one page. The date codes 38–40 use today's date.
    ''' </summary>
    Private Sub cPrt_Printpage(ByVal Sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim DrawPrC As New pelnodexDrawPrint.clsDrawPrint
        Dim vYear As String = ""
        Dim vMonth As String = ""
        Dim vDay As String = ""

        vYear = Format(Date.Now, "yyyy")
        vMonth = Format(Date.Now, "MM")
        vDay = Format(Date.Now, "dd")

        ' Masks a phone number. With three parts the middle part is starred: "02-123-4567" becomes
        ' "02-***-4567". With two parts the first is starred: "123-4567" becomes "***-4567".
        ' Otherwise only the first part is kept. If it is longer than four characters, digits
        ' before the last four are starred: "01012345678" becomes "010****5678" and "12345678"
        ' becomes "1***5678". "1234567" stays as it is. Nothing or blank gives "".
        Dim Securitylistprot As New Func(Of String, String)(Function(value As String) As String
                                                                Dim result As String = ""
                                                                If value?.Trim = "" Then
                                                                    result = ""
                                                                Else
                                                                    Dim dtmp As String = ""
                                                                    Dim wK As String() = Split(value, "-")

                                                                    Dim protect As New Func(Of String, String)(Function(tValue As String) As String
                                                                                                                   Dim kDtmp As String = ""
                                                                                                                   For Each TK As Char In tValue
                                                                                                                       kDtmp = kDtmp + "*"
                                                                                                                   Next
                                                                                                                   Return kDtmp
                                                                                                               End Function)
                                                                    Select Case wK.Length
                                                                        Case 2
                                                                            dtmp = String.Format("{0}-{1}", protect(wK(0)), wK(1))
                                                                        Case 3
                                                                            dtmp = String.Format("{0}-{1}-{2}", wK(0), protect(wK(1)), wK(2))
                                                                        Case Else
                                                                            dtmp = wK(0)
                                                                            If wK(0).Length > 4 Then
                                                                                Dim w1 As String = Mid(dtmp, 1, dtmp.Length - 4)
                                                                                Dim w2 As String = Microsoft.VisualBasic.Right(dtmp, 4)
                                                                                If w1.Length >= 7 Then
                                                                                    dtmp = Mid(w1, 1, w1.Length - 4) + "****" + w2
                                                                                ElseIf w1.Length > 3 Then
                                                                                    dtmp = Mid(w1, 1, w1.Length - 3) + "***" + w2
                                                                                End If
                                                                            End If
                                                                    End Select
                                                                    result = dtmp
                                                                End If
                                                                Return result
                                                            End Function)

        DrawPrC.Set_Position(e, 53, 74)

        ' The bound comes from ListCR, the same list stored in PrintData.Item1, so the indexes
        ' match.
        Dim Maxsum As Integer = ListCR.Count - 1

        For Hj As Integer = 0 To Maxsum
            Dim Prtrecord = PrintData.Item1(Hj)
            Dim wjR = PrintData.Item2
            ' Zero-based row and column. A stored top of 1 gives row 0.
            Dim row As Integer = (Prtrecord.Top - 1)
            Dim col As Integer = (Prtrecord.Left - 1)

            ' Items whose top is beyond 73 are skipped.
            If row <= 72 Then
                ' Always uses the Gulim face. Only size and bold come from the layout row.
                DrawPrC.Font("굴림", CSng(Val(Prtrecord.Font)), IIf(Prtrecord.Bold = "1", FontStyle.Bold, FontStyle.Regular))
                Dim printText As String = ""
                ' Codes not listed here (for example 25, 31, 33, 42) leave the text empty, so
                ' nothing is drawn for them.
                Select Case Prtrecord.Code
                    Case "01"
                        printText = Trim(wjR.Chart & " - " & wjR.Yuhyung)
                    Case "02"
                        printText = Trim(wjR.vYuhyungMyung)
                    Case "03"
                        printText = Trim(wjR.vBoho)
                    Case "04"
                        printText = Trim(wjR.vFirstYmd)
                    Case "05"
                        printText = Trim(wjR.vKwamyung)
                    Case "06"
                        printText = Trim(wjR.vDocName)
                    Case "07"
                        printText = Trim(wjR.vXrayno)
                    Case "08"
                        printText = Trim(wjR.vSuname)
                    Case "09"
                        ' For example "남/35세 ".
                        printText = Trim(wjR.vSex & "/" & wjR.vNai)
                    Case "10"
                        printText = Trim(wjR.vSex)
                    Case "11"
                        printText = Trim(wjR.vNai)
                    Case "12"
                        printText = Trim(wjR.vJumin)
                    Case "13"
                        printText = Trim(wjR.vSaupkiho)
                    Case "14"
                        printText = Trim(wjR.vSaupkihoMyung)
                    Case "15"
                        printText = Trim(wjR.vPiboName)
                    Case "16"
                        printText = Trim(wjR.vPiboJumin)
                    Case "17"
                        printText = Trim(wjR.vJungNo)
                    Case "18"
                        If Prtrecord.protect = "1" Then
                            printText = Securitylistprot(wjR.vTel)
                        Else

                            printText = wjR.vTel
                        End If
                    Case "19"
                        If Prtrecord.protect = "1" Then
                            printText = Securitylistprot(wjR.HpTel)
                        Else
                            printText = wjR.HpTel
                        End If
                    Case "20"
                        printText = Trim(wjR.vJuso)
                    Case "21"
                        printText = Trim(wjR.EMail)
                    Case "22"
                        printText = Trim(wjR.vCarNum)
                    Case "23"
                        printText = Trim(wjR.vGahaeName)
                    Case "24"
                        ' Raw yyyyMMdd text, not reformatted.
                        printText = Trim(wjR.Lymd)              '마지막 통합
                    Case "26"
                        printText = Trim(wjR.Chymd)
                    Case "27"
                        printText = Trim(wjR.vBsCode)           'BS코드
                    Case "28"
                        printText = Trim(wjR.vGwangae)          '관계
                    Case "29"
                        printText = Trim(wjR.vSagoYmd)          '사고일자
                    Case "30"
                        printText = Trim(wjR.vSagoTime)         '사고시간
                    Case "32"
                        printText = Trim(wjR.Post)              '우편번호
                    Case "34"
                        ' These three read by position from "yyyy년 MM월 dd일". For "2023년 01월 05일",
                        ' Left 4 is "2023", Mid 7,2 is "01" and Mid 11,2 is "05". All three are
                        ' empty when Fymd was blank.
                        printText = Trim(Microsoft.VisualBasic.Left(wjR.vFirstYmd, 4))
                    Case "35"
                        printText = Trim(Mid(wjR.vFirstYmd, 7, 2))
                    Case "36"
                        printText = Trim(Mid(wjR.vFirstYmd, 11, 2))
                    Case "37"
                        ' Either the time Datainsert ran or, when set, the Xray value, which
                        ' Datainsert puts in its place.
                        printText = Trim(wjR.vTime)
                    Case "38"
                        printText = Trim(vYear)
                    Case "39"
                        printText = Trim(vMonth)
                    Case "40"
                        printText = Trim(vDay)
                    Case "41"
                        printText = "√"
                    Case "43"
                        printText = Trim(Microsoft.VisualBasic.Left(wjR.Chymd, 4) & "년 " & Mid(wjR.Chymd, 5, 2) & "월 " & Microsoft.VisualBasic.Right(wjR.Chymd, 2) & "일")
                    Case "44"
                        printText = Trim(wjR.vSaupkihoMyung)
                    Case "45"
                        printText = Trim(wjR.vCTime)
                    Case "46"
                        ' Val("19850312") formatted gives "1985년 03월 12일". A blank birthday gives
                        ' "0000년 00월 00일".
                        printText = Format(Val(wjR.vBirthDay), "0000년 00월 00일")
                    Case "47"
                        printText = Microsoft.VisualBasic.Left(wjR.vBirthDay, 4)
                    Case "48"
                        printText = Mid(wjR.vBirthDay, 5, 2)
                    Case "49"
                        printText = Mid(wjR.vBirthDay, 7, 2)
                    Case "55"
                        ' Reads the time as HHmm, for example "0930" becomes "09:30".
                        printText = If(wjR.vJdtime = "", "", Microsoft.VisualBasic.Left(wjR.vJdtime, 2) & ":" & Mid(wjR.vJdtime, 3, 2))          '진단시간(옵션에서만..) '2021-02-18
                    Case "56"
                        printText = wjR.vJdSayu
                End Select


                ' Empty text is not drawn, so blank fields leave the form area untouched.
                If printText <> "" Then
                    Dim mSnP As Integer = 0
                    ' The check mark moves two columns right when Marry (wj_etc2) is neither "0"
                    ' nor blank.
                    If Prtrecord.Code = "41" Then
                        If Not (wjR.Marry = "0" Or wjR.Marry = "") Then mSnP = 2
                    End If

                    ' Passing row + 1 restores the original 1-based top row for drawing.
                    DrawPrC.myText_ForVB(printText, row + 1, row + 2, col + mSnP, 74 - 21, "L")
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Fills the v-prefixed display fields from the raw fields. It expects Yuhyung and Kwange as
    ''' two-digit codes, as YuhyungQuery leaves them.
    ''' </summary>
    Public Sub Datainsert(ByRef wjR As wjRecord_Self)

        Dim vYuhyungMyung As String = ""
        Dim vGwangae As String = ""
        Dim vNai As String = ""
        Dim SEX As String = ""
        Dim vTime As String = Format(Date.Now, "HH:mm")

        ' Codes not listed leave the insurance type name empty.
        Select Case wjR.Yuhyung
            Case "04", "01"
                vYuhyungMyung = "보 험"
            Case "05"
                vYuhyungMyung = "의료급여"
            Case "06"
                vYuhyungMyung = "일 반"
            Case "07"
                vYuhyungMyung = "자 보"
            Case "08"
                vYuhyungMyung = "산 재"
        End Select

        ' The codes matched are two-digit, "01" to "05". Any other value leaves the relation name
        ' empty.
        If wjR.Kwange <> "" Then
            Select Case wjR.Kwange                           '관계 0: 1:본인, 2:배우자, 3:자녀, 4:부모, 5:기타
                Case "01"
                    vGwangae = "본 인"
                Case "02"
                    vGwangae = "배우자"
                Case "03"
                    vGwangae = "자 녀"
                Case "04"
                    vGwangae = "부 모"
                Case "05"
                    vGwangae = "기 타"
            End Select
        End If

        ' The result is read as years in its first three characters and months in characters 4–5.
        ' SEX is passed in for NaiGaesan2 to fill and is read later.
        vNai = NaiGaesan2(Format(Date.Now, "yyyyMMdd"), wjR.Jumin, SEX)

        ' Eight or older shows years only, for example "35세 ". Younger adds months, for example
        ' "5세 03개월".
        If Val(Microsoft.VisualBasic.Left(vNai, 3)) >= 8 Then
            vNai = Val(Microsoft.VisualBasic.Left(vNai, 3)) & "세 "
        Else
            vNai = Val(Microsoft.VisualBasic.Left(vNai, 3)) & "세 " & Mid(vNai, 4, 2) & "개월"
        End If

        ' Codes other than 1, 2, 4 and 7 leave vBoho as it was.
        If Trim(wjR.Jongbl) <> "" Then
            Select Case wjR.Jongbl
                Case "1" : wjR.vBoho = "1 종"
                Case "2" : wjR.vBoho = "2 종"
                Case "4" : wjR.vBoho = "행려"
                Case "7" : wjR.vBoho = "2종장애"
            End Select
        Else
            wjR.vBoho = ""
        End If

        ' vBohumName is filled but never printed by the handler.
        wjR.vBohumName = wjR.Saupmyung
        wjR.vCarNum = wjR.Upchemyung
        wjR.vChart = wjR.Chart

        ' vFirstYmd stays unset when Fymd is blank, so print codes 04 and 34–36 print nothing.
        If Trim(wjR.Fymd) <> "" Then wjR.vFirstYmd = Microsoft.VisualBasic.Left(wjR.Fymd, 4) & "년 " & Mid(wjR.Fymd, 5, 2) & "월 " & Microsoft.VisualBasic.Right(wjR.Fymd, 2) & "일"
        wjR.vGahaeName = wjR.Sungkiho
        wjR.vGwangae = vGwangae
        ' For example "1234561234567" becomes "123456 - 1234567". A blank value prints as "000000
        ' - 0000000", because only the insured person's number below is cleared in that case.
        wjR.vJumin = Format(Val(wjR.Jumin), "000000 - 0000000")
        wjR.vJungNo = wjR.Jungno

        wjR.vJuso = wjR.Bunji
        wjR.vNai = vNai
        wjR.vPiboJumin = Format(Val(wjR.Pibojumin), "000000 - 0000000")
        If wjR.vPiboJumin = "000000 - 0000000" Then wjR.vPiboJumin = ""
        wjR.vPiboName = wjR.PiboName
        wjR.vSaupkiho = wjR.SaupKiho
        wjR.vSaupkihoMyung = wjR.Saupmyung
        ' Anything other than "F", including blank, prints as "남".
        wjR.vSex = IIf(SEX = "F", "여", "남")
        wjR.vSuname = wjR.Suname
        wjR.vTel = wjR.Tel
        wjR.vTime = vTime
        wjR.vYuhyung = wjR.Yuhyung
        wjR.vYuhyungMyung = vYuhyungMyung
        ' The Xray value overrides the clock time in vTime. vCTime below keeps the clock time.
        If wjR.Xray <> "" Then wjR.vTime = wjR.Xray
        wjR.vSagoYmd = IIf(wjR.Sagoymd = "", "", Microsoft.VisualBasic.Left(wjR.Sagoymd, 4) & "년 " & Mid(wjR.Sagoymd, 5, 2) & "월 " & Microsoft.VisualBasic.Right(wjR.Sagoymd, 2) & "일")
        ' Copied as stored, with no time formatting.
        wjR.vSagoTime = wjR.Okymd    '2021-02-18 관계로  숫자만 표기..
        wjR.vCTime = vTime
        wjR.vKwamyung = wjR.KwamokMyung
        wjR.vXrayno = wjR.Xray
        ' The doctor name is looked up for the Jinchal doctor as of today, not as of the visit
        ' date.
        wjR.vDocName = doctorNameSeek(wjR.Jinchal, Format(Date.Now, "yyyyMMdd"))

        wjR.vBsCode = BsCodeSeek(wjR.Chart)         '2021-08-27
    End Sub

    ''' <summary>
    ''' Uses the newest it row with gubun '1' for the chart.
    ''' </summary>
    Private Function BsCodeSeek(Chart As String) As String
        BsCodeSeek = ""

        Dim SQL As String
        Dim inDt As DataTable

        SQL = " SELECT it_bscode FROM it WHERE it_chart = '" & Chart & "'   "
        SQL = SQL & " AND it_gubun = '1' "      '2021-04-29
        SQL = SQL & " ORDER BY it_ibymd DESC "

        inDt = My_SELECT(myCon, SQL, WSREC.DBDir)
        If inDt.Rows.Count <= 0 Then
        Else
            BsCodeSeek = Trim(inDt.Rows(0).Item("it_bscode") & "")
            ' Only 9-character codes are split 3/4/2, for example "ABC1234XY" becomes
            ' "ABC/1234/XY". Other lengths are returned trimmed as stored.
            If Len(BsCodeSeek) = 9 Then BsCodeSeek = Microsoft.VisualBasic.Left(BsCodeSeek, 3) & "/" & Mid(BsCodeSeek, 4, 4) & "/" & Mid(BsCodeSeek, 8, 2)
        End If
        inDt = Nothing
    End Function

#End Region

End Class
