' Handles the prescription print form's buttons and loads the data the form shows and prints.
' presLoad reads the first matching prescription header row into CurrentRecord and copies it into
' the option buttons, combo boxes and text boxes, while YuhyungSet and JinchalSet fill those
' combos, keyed by code, from the same table. Message4Read, Message2Read and DURReasonRead each
' append extra text lines after the current upper bound of a caller's array. PageSetupRead turns
' ini-file positions into print units, and PrinterSet keeps the chosen printer in PrintDocSetting
' for later prints.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Windows.Forms
Imports pelnodexDrawPrint.drawPrint
Imports pelnodexDrawPrint.drawFn
Imports pelnodexModCommon.modCommon
Imports pelnodexVarSetup.VarSetup
Imports pelnodexModels.commonModels
Imports pelnodexCalculateStructure.modGlobal
Imports soldaRia.modCherbang
Imports System.Collections.Generic


Partial Public Class frmChPrint
    Inherits DevComponents.DotNetBar.OfficeForm

    ''' <summary>
    ''' Picks the action by the upper-cased button name, so the case of the designer names does not
    ''' matter. Preview and printer setup leave the form open, but printing closes it.
    ''' </summary>
    Private Sub ButtonClick(sender As Object, e As EventArgs) Handles btnPrint.Click, btnPrinter.Click, btnPreview.Click '처방전 프린트
        Dim pBtn As DevComponents.DotNetBar.ButtonX

        pBtn = sender

        Select Case UCase(pBtn.Name)
            Case "BTNPREVIEW"
                PrescriptionPrint(True, False, "")
            Case "BTNPRINT"
                ' The button stays disabled while PrescriptionPrintReady runs, so repeated clicks
                ' cannot start a second print in the meantime.
                pBtn.Enabled = False
                PrescriptionPrintReady()
                pBtn.Enabled = True
                ' The form is disposed right after printing, so a print also ends the dialog.
                Call Me.Dispose()
            Case "BTNPRINTER"
                PrinterSet()

        End Select
    End Sub

    ''' <summary>
    ''' With no saved settings, the dialog starts in portrait on the configured prescription
    ''' printer, or on DevPrt when that name is blank. Otherwise it reopens the settings saved
    ''' before. Only OK stores the result; Cancel leaves PrintDocSetting as it was.
    ''' </summary>
    Private Sub PrinterSet()
        Dim prnDlg As New System.Windows.Forms.PrintDialog
        Dim pPrtName As String

        If PrintDocSetting Is Nothing Then '없으면 설정
            pPrtName = Trim(WSREC.ChurbangPrt)

            If Trim(WSREC.ChurbangPrt) = "" Then pPrtName = DevPrt
            prnDlg.PrinterSettings.DefaultPageSettings.Landscape = False
            prnDlg.PrinterSettings.PrinterName = GetPrintName(pPrtName, False)
        Else
            prnDlg.PrinterSettings = PrintDocSetting
        End If

        If prnDlg.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            PrintDocSetting = prnDlg.PrinterSettings
        End If

    End Sub

    ''' <summary>
    ''' Gubun "1" reads signature offsets, "2" barcode size and offsets, and "3" page margins.
    ''' Sections "1" and "3" end with prForm, so each prescription form keeps its own values. Any
    ''' other Gubun leaves the section name empty.
    ''' </summary>
    Sub PageSetupRead(Gubun As String, ByRef pLeft As Integer, ByRef pTop As Integer, Optional ByRef pHeight As Integer = 0, Optional ByRef pWidth As Integer = 0)
        Dim section As String

        section = ""

        Dim vRate As Single = 1
        Dim vFileName = BasePath & "\SuClient.ini" 'UserInfo파일명

        Select Case Gubun
            Case "1"
                section = "처방전사인" & CurrentRecord.prForm
            Case "2"
                section = "처방전바코드"
            Case "3"
                section = "처방전페이지" & CurrentRecord.prForm
        End Select

        ' Unless the unit key reads exactly "1/100 inch", stored values are divided by 14.4. For
        ' example, 144 becomes 10, and 150 gives 10.416, which becomes 10 when put into the
        ' Integer argument.
        If Trim(IniFile_Read(vFileName, section, "단위")) <> "1/100 inch" Then vRate = 14.4

        Select Case Gubun
            Case "2"
                ' Height and width are written only for the barcode; for other codes the caller's
                ' values stay untouched.
                pHeight = Val(IniFile_Read(vFileName, section, "높이")) / vRate
                pWidth = Val(IniFile_Read(vFileName, section, "넓이")) / vRate
        End Select

        Select Case Gubun
            Case "3"
                ' Page margins skip the vRate division, so the unit key has no effect on them.
                pTop = Val(IniFile_Read(vFileName, section, "위여백"))
                pLeft = Val(IniFile_Read(vFileName, section, "왼쪽여백"))
            ' Covers "1", "2" and any unknown code, all of which read the plain top and left keys
            ' scaled by vRate.
            Case Else
                pTop = Val(IniFile_Read(vFileName, section, "위")) / vRate
                pLeft = Val(IniFile_Read(vFileName, section, "왼쪽")) / vRate
        End Select
    End Sub

    Private Sub frmChPrint_KeyUp(sender As Object, e As KeyEventArgs) Handles MyBase.KeyUp
        ' Alt+E closes the form the same way printing does, by disposing it.
        If e.KeyCode = Keys.E And e.Alt Then
            Call Me.Dispose()
        End If
    End Sub

    Private Sub frmChPrint_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        ' callFormUnload runs before the dispose, so its cleanup sees the form still alive.
        Call callFormUnload()
        Call Me.Dispose()
    End Sub

    ''' <summary>
    ''' Looks up the special code for the current visit, where gubun is 0, 1 or 2. Only the first
    ''' returned row is used. A non-blank code is appended as one new element, labelled
    ''' "(본인부담구분코드)". jojeR must already be dimensioned, because UBound is taken on it.
    ''' </summary>
    Private Sub Message4Read(ByRef jojeR() As String)
        Dim Query As String
        Dim dTbl As DataTable
        Dim jojeRC As String
        Dim nCount As Long

        Query = " SELECT msg4_specialcode FROM nmessage4 "
        Query = Query & " WHERE msg4_saup = '" & SqlText(CurrentRecord.Saup) & "' "
        Query = Query & " AND msg4_weibgu = '" & SqlText(CurrentRecord.Weibgu) & "' "
        Query = Query & " AND msg4_chart = '" & SqlText(CurrentRecord.Chart) & "' "
        Query = Query & " AND msg4_yuhyung = '" & SqlText(CurrentRecord.Yuhyung) & "' "
        Query = Query & " AND msg4_jinchal = '" & SqlText(CurrentRecord.Jinchal) & "' "
        Query = Query & " AND msg4_ymd = '" & SqlText(CurrentRecord.Ymd) & "' "
        Query = Query & " AND ( msg4_gubun = '0' OR msg4_gubun = '1' OR msg4_gubun = '2' ) "
        Query = Query & " AND msg4_specialcode <> '' "

        dTbl = My_SELECT(myCon, Query, WSREC.DBDir)
        If dTbl.Rows.Count > 0 Then
            jojeRC = Trim(dTbl.Select()(0).Item("msg4_specialcode") & "")
            ' ReDim Preserve keeps the existing lines and adds one slot at index UBound+1. An
            ' array of bound 3 grows to bound 4, with the code at index 4.
            nCount = UBound(jojeR)
            If Trim(jojeRC) <> "" Then
                nCount = nCount + 1
                ReDim Preserve jojeR(nCount)
                jojeR(nCount) = jojeRC & "(본인부담구분코드)"
            End If
        End If

        dTbl = Nothing
    End Sub

    ''' <summary>
    ''' Works like Message4Read, but matches by date, encrypted jumin, name, saup, jinchal and
    ''' yuhyung instead of chart and weibgu. The Encryptsql result is inserted without surrounding
    ''' quotes. Only the first row's code is appended.
    ''' </summary>
    Private Sub Message2Read(ByRef jojeR() As String)
        Dim Query As String
        Dim dTbl As DataTable
        Dim jojeRC As String
        Dim nCount As Long

        Query = " SELECT msg2_specialcode FROM nmessage2 "
        Query = Query & " WHERE msg2_ymd = '" & SqlText(CurrentRecord.Ymd) & "' "
        Query = Query & " AND msg2_jumin = " & Encryptsql(CurrentRecord.Jumin) & " "
        Query = Query & " AND msg2_suname = '" & SqlText(CurrentRecord.Suname) & "' "
        Query = Query & " AND msg2_saup = '" & SqlText(CurrentRecord.Saup) & "' "
        Query = Query & " AND msg2_jinchal = '" & SqlText(CurrentRecord.Jinchal) & "' "
        Query = Query & " AND msg2_yuhyung = '" & SqlText(CurrentRecord.Yuhyung) & "' "
        Query = Query & " AND msg2_specialcode <> '' "

        dTbl = My_SELECT(myCon, Query, WSREC.DBDir)
        If dTbl.Rows.Count > 0 Then
            jojeRC = Trim(dTbl.Select()(0).Item("msg2_specialcode") & "")
            nCount = UBound(jojeR)
            If Trim(jojeRC) <> "" Then
                nCount = nCount + 1
                ReDim Preserve jojeR(nCount)
                jojeR(nCount) = jojeRC & "(본인부담구분코드)"
            End If
        End If

        dTbl = Nothing
    End Sub


    ''' <summary>
    ''' Wraps DUR messages and the DUR reason into fixed-width lines appended to jojeR. Forms 3–7,
    ''' B, C and E get 20 characters per line, all others 25.
    ''' </summary>
    Private Sub DURReasonRead(ByRef jojeR() As String)
        Dim Query As String
        Dim dTbl As DataTable
        Dim reasonTxt As String = ""
        Dim durText As String
        Dim DurrLen As Long
        Dim DurrPos As Long
        Dim DurrPosGwan As Long
        Dim durrTxt As String
        Dim LengthNum As Long

        Select Case Trim(CurrentRecord.prForm)
            Case "3", "4", "5", "6", "7", "B", "C", "E"
                LengthNum = 20
            Case Else
                LengthNum = 25
        End Select

        Query = " SELECT durr_reason, durr_message FROM durreason "
        Query = Query & " WHERE durr_saup = '" & SqlText(CurrentRecord.Saup) & "' "
        Query = Query & " AND durr_weibgu = '" & SqlText(CurrentRecord.Weibgu) & "' "
        Query = Query & " AND durr_chart = '" & SqlText(CurrentRecord.Chart) & "' "
        Query = Query & " AND durr_yuhyung = '" & SqlText(CurrentRecord.Yuhyung) & "' "
        Query = Query & " AND durr_jinchal = '" & SqlText(CurrentRecord.Jinchal) & "' "
        Query = Query & " AND durr_ymd = '" & SqlText(CurrentRecord.Ymd) & "' "
        Query = Query & " AND durr_wecode = '' "

        dTbl = My_SELECT(myCon, Query, WSREC.DBDir)
        If dTbl.Rows.Count > 0 Then
            For Each dRow As DataRow In dTbl.Rows
                reasonTxt = Trim(dRow.Item("durr_reason") & "")
                durrTxt = Trim(dRow.Item("durr_message") & "")

                DurrPos = UBound(jojeR)
                ' Each non-blank message is cut into LengthNum-character pieces, and each piece is
                ' trimmed and appended as its own line. A 45-character message at width 20 gives
                ' 45\20 = 2 plus one for the remainder of 5, so three lines: characters 1–20,
                ' 21–40 and 41–45.
                If Trim(durrTxt) <> "" Then
                    Dim tLen As Long = Len(durrTxt)
                    DurrLen = tLen \ LengthNum

                    If tLen Mod LengthNum > 0 Then DurrLen = DurrLen + 1

                    For DurrPosGwan = 1 To DurrLen
                        durText = Mid(durrTxt, (DurrPosGwan - 1) * LengthNum + 1, LengthNum)
                        DurrPos = DurrPos + 1
                        ReDim Preserve jojeR(DurrPos)
                        jojeR(DurrPos) = Trim(durText)
                    Next

                End If
            Next

            ' reasonTxt is overwritten on every row, so the reason taken here is the one from the
            ' last row read. It gets the "(DUR사유)" prefix and is wrapped the same way after all
            ' messages. Re-reading UBound puts the reason lines after the message lines.
            DurrPos = UBound(jojeR)
            If Trim(reasonTxt) <> "" Then
                reasonTxt = "(DUR사유)" & reasonTxt
                Dim Rlen As Long = Len(reasonTxt)

                DurrLen = Rlen \ LengthNum
                If Rlen Mod LengthNum > 0 Then DurrLen = DurrLen + 1
                For DurrPosGwan = 1 To DurrLen
                    durText = Mid(reasonTxt, (DurrPosGwan - 1) * LengthNum + 1, LengthNum)
                    DurrPos = DurrPos + 1
                    ReDim Preserve jojeR(DurrPos)
                    jojeR(DurrPos) = Trim(durText)
                Next
            End If

        End If

        dTbl = Nothing
    End Sub

    ''' <summary>
    ''' When Gyobu is above zero, the rows are found by that gyobu number. Otherwise they are found
    ''' by the current jinchal and yuhyung. With no rows, the method returns and leaves
    ''' CurrentRecord and the controls unchanged.
    ''' </summary>
    Sub presLoad(Optional Gyobu As Long = 0)
        Dim Query As String
        Dim dTbl As DataTable

        Query = " SELECT * FROM " & CurrentRecord.kbTable & " "
        Query = Query & " WHERE kb_saup = '" & SqlText(CurrentRecord.Saup) & "' "
        Query = Query & " AND kb_chart = '" & SqlText(CurrentRecord.Chart) & "' "
        Query = Query & " AND kb_ymd = '" & SqlText(CurrentRecord.Ymd) & "' "

        If Gyobu > 0 Then
            Query = Query & " AND kb_gyobu = " & Gyobu & " "
        Else
            Query = Query & vbLf & " AND kb_jinchal = '" & SqlText(CurrentRecord.Jinchal) & "' "
            Query = Query & vbLf & " AND kb_yuhyung = '" & SqlText(CurrentRecord.Yuhyung) & "' "
        End If

        dTbl = My_SELECT(myCon, Query, WSREC.DBDir)
        If dTbl.Rows.Count = 0 Then
            dTbl = Nothing
            Exit Sub
        End If
        ' FormLoadChk stays False while the controls below are being set, and becomes True only
        ' once they are done.
        FormLoadChk = False
        Dim dRows() As DataRow = dTbl.Select()
        ' Only the first row is used, and its codes overwrite CurrentRecord, so a gyobu lookup can
        ' switch the current yuhyung and jinchal.
        CurrentRecord.Weibgu = Trim(dRows(0)("kb_weibgu") & "")
        CurrentRecord.Yuhyung = Trim(dRows(0)("kb_yuhyung") & "")
        CurrentRecord.Jinchal = Trim(dRows(0)("kb_jinchal") & "")
        ' A nonzero Gigan already in CurrentRecord is kept. If it is still zero after this, it
        ' falls back to WSREC.Gigan further down.
        If CurrentRecord.Gigan = 0 Then CurrentRecord.Gigan = dRows(0)("kb_gigan")
        CurrentRecord.Gyobu = dRows(0)("kb_gyobu")
        dTbl = Nothing
        ' Weibgu "1" selects optIb; any other value, blank included, selects optWe.
        If Trim(CurrentRecord.Weibgu) = "1" Then
            optIb.Checked = True
        Else
            optWe.Checked = True
        End If

        ' SelectedValue only finds an item once YuhyungSet and JinchalSet have bound the combos,
        ' since it matches against their Key members.
        cmbYuhyung.SelectedValue = CurrentRecord.Yuhyung
        cmbJinchal.SelectedValue = CurrentRecord.Jinchal
        cmbGyobu.Text = CurrentRecord.Gyobu

        Call jinchalMyungSeek2(CurrentRecord.Jinchal, CurrentRecord.Ymd, CurrentRecord.DoctorName, CurrentRecord.doctorJongbl, CurrentRecord.doctorLicense, "")

        txtDoctor.Text = CurrentRecord.DoctorName

        If CurrentRecord.Gigan = 0 Then CurrentRecord.Gigan = myVal(WSREC.Gigan)
        txtUseGigan.Text = CurrentRecord.Gigan
        FormLoadChk = True
    End Sub

    ''' <summary>
    ''' Builds a code-to-"code name" map from the distinct yuhyung codes for this chart and date,
    ''' then binds it so the combo displays the text and returns the code. With no rows, the combo
    ''' keeps whatever it had before.
    ''' </summary>
    Public Sub YuhyungSet()
        Dim dTbl As DataTable
        Dim Query As String
        Dim hash As Dictionary(Of String, String) = New Dictionary(Of String, String)()

        Query = " SELECT DISTINCT kb_yuhyung FROM " & CurrentRecord.kbTable & " "
        Query = Query & " WHERE kb_saup = '" & SqlText(CurrentRecord.Saup) & "' "
        Query = Query & " AND kb_chart = '" & SqlText(CurrentRecord.Chart) & "' "
        Query = Query & " AND kb_ymd = '" & SqlText(CurrentRecord.Ymd) & "' "

        dTbl = My_SELECT(myCon, Query, WSREC.DBDir)
        If dTbl.Rows.Count = 0 Then
            dTbl = Nothing
            Exit Sub
        End If

        With dTbl
            For Each dRow As DataRow In .Rows
                ' The key is the trimmed code, and the display text adds the name that
                ' CodeMyungSeek finds under "유형".
                hash.Add(Trim(dRow.Item("kb_yuhyung") & ""), Trim(dRow.Item("kb_yuhyung") & "") & " " & CodeMyungSeek("유형", Trim(dRow.Item("kb_yuhyung") & ""), False, "", False))
            Next
        End With

        Me.cmbYuhyung.DataSource = New BindingSource(hash, Nothing)
        Me.cmbYuhyung.DisplayMember = "Value"
        Me.cmbYuhyung.ValueMember = "Key"

        dTbl = Nothing
    End Sub
    ''' <summary>
    ''' Does the same for jinchal codes. The display name comes from jinchalMyungSeek2 for the
    ''' current date, with empty doctor fields passed.
    ''' </summary>
    Public Sub JinchalSet()
        Dim dTbl As DataTable
        Dim Query As String
        Dim hash As Dictionary(Of String, String) = New Dictionary(Of String, String)()

        Query = " SELECT DISTINCT kb_jinchal FROM " & CurrentRecord.kbTable & " "
        Query = Query & " WHERE kb_saup = '" & SqlText(CurrentRecord.Saup) & "' "
        Query = Query & " AND kb_chart = '" & SqlText(CurrentRecord.Chart) & "' "
        Query = Query & " AND kb_ymd = '" & SqlText(CurrentRecord.Ymd) & "' "

        dTbl = My_SELECT(myCon, Query, WSREC.DBDir)
        If dTbl.Rows.Count = 0 Then
            dTbl = Nothing
            Exit Sub
        End If

        With dTbl
            For Each dRow As DataRow In .Rows
                hash.Add(Trim(dRow.Item("kb_jinchal") & ""), Trim(dRow.Item("kb_jinchal") & "") & " " & jinchalMyungSeek2(Trim(dRow.Item("kb_jinchal") & ""), CurrentRecord.Ymd, "", "", "", ""))
            Next
        End With

        Me.cmbJinchal.DataSource = New BindingSource(hash, Nothing)
        Me.cmbJinchal.DisplayMember = "Value"
        Me.cmbJinchal.ValueMember = "Key"

        dTbl = Nothing
    End Sub

End Class
