' Gathers one prescription from this form's controls and site settings into the shared
' CurrentRecord, prints it, and then flags it as printed in the database. PrescriptionPrintReady
' goes through the issue numbers listed in cmbGyobu. For each one it chooses, it writes the number
' into cmbGyobu.Text and calls PrescriptionPrint, which reads that text back. PrescriptionPrint
' validates its input and fills CurrentRecord through several read routines. It then works out the
' page count, signature, form and printer, hands the record to CherbangPrint, and runs an UPDATE
' unless it is previewing. GetDefaultPrinter looks up the system default printer name on its own.
Imports pelnodexModCommon
Imports System.IO
Imports System.Drawing.Printing
Imports MySql.Data.MySqlClient

Partial Public Class frmChPrint
    Inherits DevComponents.DotNetBar.OfficeForm

    ''' <summary>
    ''' savedCbVal must be captured before the loop, because each iteration overwrites
    ''' cmbGyobu.Text. After the loop the combo shows the last number printed.
    ''' </summary>
    Public Sub PrescriptionPrintReady()
        Dim iY As Integer
        Dim bMulti As Boolean
        Dim savedCbVal As Long
        Dim iJck As Long

        iY = cmbGyobu.Items.Count()
        ' Val returns 0 for non-numeric text. In that case, unless the user chose to print
        ' everything, no nonzero entry matches and nothing is printed.
        savedCbVal = Val(cmbGyobu.Text)

        ' With only one entry the user is not asked, and bMulti stays False.
        If iY > 1 Then
            If Msg("처방전이 2개이상 존재합니다.!!" & vbCrLf & "모든 처방전을 출력하시겠습니까?", MessageBoxButtons.YesNo, 1, "") = DialogResult.Yes Then bMulti = True
        End If

        For i As Integer = 0 To iY - 1
            iJck = Val(cmbGyobu.Items(i))
            ' Entries whose value is 0 are skipped whether or not everything is being printed.
            If iJck <> 0 Then

                Dim bReady As Boolean = True

                If bMulti = False And savedCbVal <> iJck Then
                    bReady = False
                End If

                If bReady = True Then
                    ' This assignment is what PrescriptionPrint later reads as the issue number,
                    ' so it must happen before the call.
                    cmbGyobu.Text = iJck
                    PrescriptionPrint()
                End If

            End If
        Next

    End Sub

    ''' <summary>
    ''' Any early Exit Sub caused by a missing room, insurance type or issue number leaves the
    ''' record unprinted and the database untouched. inPreview suppresses both the reprint prompt
    ''' and the UPDATE. prtImg skips the prompt but still marks a reprint.
    ''' </summary>
    Public Sub PrescriptionPrint(Optional inPreview As Boolean = False, Optional prtImg As Boolean = False, Optional printerName As String = "")
        Dim strTemp As String
        Dim tmpPr As String
        Dim funRtn As Integer
        Dim maesu As Integer
        Dim SQL As String

        With CurrentRecord
            ' Cleared so that a signature from an earlier record cannot carry over when signature
            ' loading is off or fails.
            .signImage = Nothing

            If optIb.Checked Then
                .Weibgu = "1"
            Else
                .Weibgu = "2"
            End If


            ' Only the first two characters of the combo text are kept as the code. For example,
            ' "01 text" becomes "01".
            .Jinchal = Mid(Me.cmbJinchal.Text, 1, 2)
            If Trim(.Jinchal) = "" Then
                Call Msg("진료실을 확인하세요.!!", MessageBoxButtons.OK, 1, "")
                Exit Sub
            End If

            .Yuhyung = Mid(Me.cmbYuhyung.Text, 1, 2)
            If Trim(.Yuhyung) = "" Then
                Call Msg("보험유형을 확인하세요.!!", MessageBoxButtons.OK, 1, "")
                Exit Sub
            End If


            .Gyobu = 0
            ' Text that is not numeric leaves Gyobu at 0. That value, like anything below 1,
            ' aborts with a message.
            If IsNumeric(Me.cmbGyobu.Text) Then .Gyobu = CDec(Me.cmbGyobu.Text)
            If .Gyobu < 1 Then
                Call Msg("처방전 교부번호를 확인하세요.!!", MessageBoxButtons.OK, 1, "")
                Exit Sub
            End If

            .Gigan = 0
            If IsNumeric(Me.txtUseGigan.Text) Then .Gigan = CDec(Me.txtUseGigan.Text)

            .prSheets = 1
            ' If the text is not numeric, the sheet count stays at 1.
            If IsNumeric(Me.TxtPrintsu.Text) Then .prSheets = CDec(Me.TxtPrintsu.Text)
            .prSkPrinting = Me.cmbSK.SelectedValue

            Call jinchalMyungSeek2(.Jinchal, .Ymd, .DoctorName,
                                   .doctorJongbl, .doctorLicense, .Kwamok)

            .KwaMyung = KwamokNameSeek(myCon, .Kwamok)

            .Yoyangkiho = WKSREC(.Saup).Yoyangno
            .sYoyangKiho = WKSREC(.Saup).SYoyangNo

            .Sangho = WKSREC(.Saup).Myung1 & WKSREC(.Saup).Myung2
            .hosTel = WKSREC(.Saup).TelNo
            .hosFax = WKSREC(.Saup).FaxNo
            .hosEmail = WKSREC(.Saup).EmailAddr
            .hosJuso = WKSREC(.Saup).Address
            .SaupNO = WKSREC(.Saup).SaupNo

            .onlyDayDisease = chkOnlyDayDisease.Checked

            ' The item arrays are emptied and given fresh starting bounds (0, or 2 for skR), so
            ' nothing from a previously printed record remains.
            Erase .toyakR
            ReDim Preserve .toyakR(0)
            Erase .jusaR
            ReDim Preserve .jusaR(0)
            Erase .jojeR
            ReDim Preserve .jojeR(0)
            Erase .skR
            ReDim Preserve .skR(2)
            Erase .vCodeR
            ReDim Preserve .vCodeR(0)

            ' These flags are reset here and handed to the read routines below. Every later step
            ' reads them only after those calls have run.
            .allPrinted = True

            .injIn = False
            .injOut = False

            .sDistance = False

            If UCase(.prBarPrint) = "Y" Then .sDistance = True

            .DrugExist = False
            .otherOrder = False

            InjukRead(CurrentRecord)

            ' The same routine fills the "03" list and the "04" list. The first call passes
            ' literal False for the two injection flags.
            toyakRead(CurrentRecord.toyakR, .jojeR, "03", .allPrinted, False, False, .DrugExist, .otherOrder)
            toyakRead(CurrentRecord.jusaR, .jojeR, "04", .allPrinted, .injIn, .injOut, .DrugExist, .otherOrder)

            ChamgoRead(CurrentRecord.jojeR)

            sangRead(CurrentRecord.skR, .vCodeR, .prSkPrinting, .otherOrder)


            ' The ID is masked only when Setup245 is "Y" and DrugExist is False. Its first seven
            ' characters are formatted and six asterisks are appended, so "8001011..." gives
            ' "800101-1******".
            If UCase(WSREC.Setup245) = "Y" And Not .DrugExist Then
                .pJumin = Format(Val(Strings.Left(.Jumin, 7)), "000000-0") & "******"
            End If

            '보험종류 check
            ReDim Preserve .Yu(5)
            .Yu(1) = ""       '의료보험
            .Yu(2) = ""       '의료보호
            .Yu(3) = ""       '산재보험
            .Yu(4) = ""       '자동차보험
            .Yu(5) = ""       '其他
            .yuMyung = ""

            ' The type code puts a check mark in exactly one of five slots: 04, 05, 08 and 07 map
            ' to slots 1 to 4, and 09 or any other code maps to slot 5. For 08, the Saupkiho test
            ' runs second, so "99" wins when both conditions hold.
            Select Case Trim(CurrentRecord.Yuhyung)
                Case "04"                   '의료보럼
                    .Yu(1) = "√"
                Case "05"                   '의료보호
                    .Yu(2) = "√"
                Case "08"                   '산재
                    .Yu(3) = "√"
                    If Trim(.sjHuhyu) = "9" Then .yuMyung = "산재후유"  '산재후유장애
                    If Trim(.Saupkiho) = "99" Then .yuMyung = "산재100%"

                Case "07"                   '자동차
                    .Yu(4) = "√"
                    If Trim(.Saupkiho) = "88" Then .yuMyung = "자보100%"

                Case "09"                   '희귀난치성
                    .Yu(5) = "√"
                    .yuMyung = "보험100%"

                Case Else
                    .Yu(5) = "√"
                    .yuMyung = "일반"
            End Select
            '보험종류 check

            .etcMessage = ""
            ' This applies only when optIb is unchecked. Chojae "8" or "I" replaces the insurance
            ' mark with slot 5 and adds a note. "A" keeps the marks and only sets the note.
            If Trim(.Weibgu) = "2" Then

                Select Case UCase(.Chojae)
                    Case "8", "I"
                        .Yu(1) = ""
                        .Yu(2) = ""
                        .Yu(3) = ""
                        .Yu(4) = ""
                        .Yu(5) = "√"
                End Select

                Select Case UCase(.Chojae)
                    Case "8", "I"
                        .etcMessage = "※ 비 청 구"

                    Case "A"
                        .etcMessage = "※ 가족내원"
                End Select

            End If

            .iIn = ""
            If .injIn Then .iIn = "√"
            .iOut = ""
            If .injOut Then .iOut = "√"

            .rePrintMessage = ""

            .inPreview = inPreview

            ' The prompt appears only for an already printed record outside preview, kiosk and
            ' image mode. Cancel aborts before anything is printed or updated. Yes adds the
            ' reprint label, and No prints without it.
            If .allPrinted And Not .inPreview And Not .isKiosk And Not prtImg Then
                funRtn = MsgBox("해당 처방전은 이미 출력하였습니다." & "처방전을 재출력하시겠습니까?" & vbCrLf &
                                "처방전 `재출력` 메세지출력         => [예]" & vbCrLf &
                                "처방전 `재출력` 메세지출력 안함  => [아니오]" & vbCrLf &
                                "처방전 출력안함                        => [취소]", MsgBoxStyle.YesNoCancel, "가 나 다 시 스 템 (주)")
                If funRtn = vbCancel Then
                    Exit Sub
                Else
                    If funRtn = vbYes Then .rePrintMessage = "[ 재출력 ]"
                End If
            End If

            ' In image mode the reprint label is added without asking.
            If .allPrinted And Not .inPreview And prtImg Then
                .rePrintMessage = "[ 재출력 ]"
            End If

            strTemp = .prForm

            ' The form code sets how many rows of the "03" list and the "04" list fit on each
            ' page.
            Select Case UCase(strTemp)
                Case "3", "J"         '12/05 12/06
                    CurrentRecord.LinePerPage03 = 12
                    CurrentRecord.LinePerPage04 = 5        '5/6

                Case "7"         '21/06 18/06
                    CurrentRecord.LinePerPage03 = 21
                    CurrentRecord.LinePerPage04 = 7        '7/8

                Case "C", "E"        '16/05
                    CurrentRecord.LinePerPage03 = 16
                    CurrentRecord.LinePerPage04 = 5

                Case "G"        '21/06
                    CurrentRecord.LinePerPage03 = 21
                    CurrentRecord.LinePerPage04 = 6

                Case Else       '12/06
                    CurrentRecord.LinePerPage03 = 12
                    CurrentRecord.LinePerPage04 = 6

            End Select

            ' The page counts use ceiling division. For example, 25 rows at 12 per page gives
            ' 25\12 = 2 plus 1 for the remainder, so 3 pages. Pages takes the larger of the two
            ' counts, and a count of 0 gives 0 pages.
            .yCnt = UBound(.toyakR)
            .jCnt = UBound(.jusaR)

            .yPage = .yCnt \ CurrentRecord.LinePerPage03
            If .yCnt Mod CurrentRecord.LinePerPage03 <> 0 Then .yPage = .yPage + 1

            .jPage = .jCnt \ CurrentRecord.LinePerPage04
            If .jCnt Mod CurrentRecord.LinePerPage04 <> 0 Then .jPage = .jPage + 1

            .Pages = .yPage
            If .jPage > .yPage Then
                .Pages = .jPage
            End If

            .signFile = ""
            ' The first character of Setup29 enables signatures. The folder comes from its text
            ' starting at the third character, and the file is named after the room code. The
            ' bitmap is copied inside Using so the file is released. Load errors are swallowed,
            ' and the code then falls back to getDoctorSign.
            If Mid(WSREC.Setup29, 1, 1) = "Y" Then
                .signFile = Path.Combine(BasePath, Trim(Mid(WSREC.Setup29, 3)), .Jinchal & ".jpg")
                If File.Exists(.signFile) Then
                    Try
                        Using bitmap1 As Bitmap = New Bitmap(.signFile)
                            .signImage = New Bitmap(bitmap1)
                        End Using
                    Catch ex As Exception
                    End Try
                End If

                If .signImage Is Nothing Then
                    .signImage = clsKicho.getDoctorSign(.Jinchal, .Ymd)
                End If

            End If

            ' This is the same "Y" flag that set sDistance above.
            If UCase(.prBarPrint) = "Y" Then
                tmpPr = Trim(.prBarSite)

                EDB2DBarcode(CurrentRecord)

            End If

            ' The setting gives the default. A patient with a phone number forces phone printing
            ' for jrGubun "B" when otherOrder is set, or for "5" to "9" and "A" when it is not.
            .telephonePrint = BaseListR.출력.처방전전화번호출력

            If Trim(.Tel) <> "" Or
               Trim(.hpTel) <> "" Then

                If .otherOrder Then
                    Select Case UCase(.jrGubun)
                        Case "B"
                            .telephonePrint = True
                    End Select
                Else
                    Select Case UCase(.jrGubun)
                        Case "5", "6", "7", "8", "9", "A"   '주사처방
                            .telephonePrint = True
                    End Select
                End If


            End If

            ' Both branches pick ChurbangPrt, or DevPrt when it is blank. The listed forms jump
            ' past PrintReady straight to the page setup.
            Select Case UCase(strTemp)
                Case "3", "5", "6", "B", "C", "E", "J"
                    tmpPr = Trim(WSREC.ChurbangPrt)
                    If Trim(WSREC.ChurbangPrt) = "" Then
                        tmpPr = DevPrt
                    End If

                    FreeFile() '다음 파일 번호 가져옴
                    GoTo CODE3000
                Case Else
                    tmpPr = Trim(WSREC.ChurbangPrt)
                    If Trim(WSREC.ChurbangPrt) = "" Then
                        tmpPr = DevPrt
                    End If

            End Select
            PrintReady(strTemp)

'==== 처방전 =====================================================
CODE3000:

            ' Setup "2" fills the barcode position fields, and setup "3" fills the dX and dY
            ' offsets.
            PageSetupRead("2", .barcodeL, .barcodeT, .barcodeH, .barcodeW)

            PageSetupRead("3", .dX, .dY, 0, 0)

            ' For forms "8" and "A", a zero dY is replaced with 15.
            Select Case .prForm
                Case "8", "A"
                    If .dX = 0 Then .dX = 0
                    If .dY = 0 Then .dY = 15
            End Select
        End With

        ' The explicit printerName and the image flag are passed through together with the printer
        ' chosen above.
        CherbangPrint(maesu, strTemp, tmpPr, prtImg, printerName)

        ' The third character of jy_etc4 is set to '1' and the first two are kept, so "AB0"
        ' becomes "AB1". Rows are matched on site, chart, type, room, date and issue number,
        ' excluding jy_dc '1'. The weibgu filter is added only when it is not blank. String values
        ' go through EscapeString, while Gyobu is inserted as a number.
        If inPreview = False Then
            SQL = " UPDATE " & CurrentRecord.jyTable & " SET "
            SQL = SQL & " jy_etc4 = CONCAT(LEFT(jy_etc4, 2), '1' ) "
            SQL = SQL & " WHERE jy_saup = '" & MySqlHelper.EscapeString(CurrentRecord.Saup & "") & "' "
            If Trim(CurrentRecord.Weibgu) <> "" Then
                SQL = SQL & " AND jy_weibgu = '" & MySqlHelper.EscapeString(CurrentRecord.Weibgu & "") & "'"
            End If
            SQL = SQL & " AND jy_chart = '" & MySqlHelper.EscapeString(CurrentRecord.Chart & "") & "' "
            SQL = SQL & " AND jy_yuhyung = '" & MySqlHelper.EscapeString(CurrentRecord.Yuhyung & "") & "' "
            SQL = SQL & " AND jy_jinchal = '" & MySqlHelper.EscapeString(CurrentRecord.Jinchal & "") & "' "
            SQL = SQL & " AND jy_ymd = '" & MySqlHelper.EscapeString(CurrentRecord.Ymd & "") & "' "
            SQL = SQL & " AND jy_gyobu = " & CurrentRecord.Gyobu & " "
            SQL = SQL & " AND jy_dc <> '1' "
            My_EXECUTE(myCon, SQL, WSREC.DBDir)

        End If
    End Sub

    ''' <summary>
    ''' Assigns each installed printer name in turn to one PrinterSettings and returns the first
    ''' whose IsDefaultPrinter is True. Returns vbNullString when none is the default.
    ''' </summary>
    Private Function GetDefaultPrinter() As String
        Dim settings As New Printing.PrinterSettings
        Dim installedPrinters As Printing.PrinterSettings.StringCollection = Printing.PrinterSettings.InstalledPrinters
        For Each printerName As String In installedPrinters
            settings.PrinterName = printerName
            If settings.IsDefaultPrinter Then
                Return printerName
            End If
        Next printerName
        Return vbNullString
    End Function

End Class
