' Builds the text record that is turned into a prescription's 2D barcode image, and handles the
' print-setup, exit and selection events of the prescription print form. EDB2DBarcode maps a
' CherbangRecord into a header part, one "#B" segment per drug line and one "#C" segment per
' injection line, ending with "#E". It passes the record to EDBInker between EDB_BPE_Initialize
' and EDB_BPE_Terminate. It then loads edbimg.bmp under BasePath into cbR.barCodeImg. The combo
' handlers reload the prescription through presLoad only once FormLoadChk is set, and the setup
' buttons call PrintPageSetup on a clsCommon loaded by reflection.
Option Strict Off
Option Explicit On

Imports pelnodexModels
Imports pelnodexModCommon
Imports pelnodexModComSpread
Imports System.IO
Imports FarPoint.Win
Imports FarPoint.Win.Spread

Partial Public Class frmChPrint
    Inherits DevComponents.DotNetBar.OfficeForm

    ''' <summary>
    ''' Holds the header values in the order they are appended to the record; the widths that count
    ''' are those passed to HLeft when the record is built.
    ''' </summary>
    Private Structure EDBMasterData
        Dim Version As String
        Dim PrinterInfo As String   'L:비금연\D:금연용지 비금연
        Dim PGubun As String        '#A 
        Dim Yuhyung As String       '1:급여/2:보양/3:행려/4:산재
        Dim Gongsang As String      'R2 보험정보코드 1:건강,2:의료(1종),3:의료(2종),9:장기,A:1부담경감(건강),B:1부담경감(의료1),C:1부담경감(의료2),D:2부담경감(건강),E:2부담경감(의료1),F:2부담경감(의료2)
        Dim Jongbl As String        '보양종별 1:파견간호,2:복지시설,3:병원,4:지역보건,5:보건소,6:양로원,7:노인요양
        Dim Gyobu As String
        Dim Yoyangkiho As String    '(15)
        Dim HostName As String      '(30)
        Dim HostTel As String       '(20)
        Dim HostFax As String       '(20)
        Dim HostEmail As String     '(40)
        Dim docName As String       '(20)
        Dim DocJongbl As String     '(20)
        Dim DocMeonheo As String    '(20)
        Dim Suname As String        '(20)
        Dim Jumin As String         '(13)
        Dim Kwangae As String       '(2)
        Dim Jungno As String        '(20)
        Dim Saupkiho As String      '(15) 산재사업장코드(근로계약서참조), 산재요양사업장부호의 뒤 2자리를 제외하고 사용
        Dim saupMyung As String     '(40) 산재 사업장명
        Dim BohunNum As String      '(13)
        Dim piboName As String      '(20)
        Dim piboJumin As String     '(13)
        Dim piboJuso As String      '(60)
        Dim piboPost As String      '(6)
        Dim piboTel As String       '(20)
        Dim JeheYmd As String       '(8)
        Dim Kwamok As String        '(2)
        Dim skCode1 As String       '(5)
        Dim skCode2 As String       '(5) 
        Dim SpecialCode1 As String  '(4)
        Dim Gigan As String         '(8)
        Dim Yongbup As String       '(200)
        Dim Jojechamgo As String    '조제지침-실제근거리 200 [CT 조제/복약지도, GR 조제/약제준비]
    End Structure

    ''' <summary>
    ''' Holds one injection line's values before they are appended as a "#C" segment.
    ''' </summary>
    Private Structure EdbJusaData
        Dim JusaGubun As String 'C
        Dim Gupyeo As String
        Dim Won As String
        Dim ysCode As String
        Dim hToyak As String
        Dim Haesu As String
        Dim Chongto As String
        Dim YongbupCode As String
        Dim Yongbup As String
    End Structure

    ''' <summary>
    ''' Takes cbR ByRef because it writes barcodeFile and barCodeImg back into the caller's record.
    ''' </summary>
    Private Sub EDB2DBarcode(ByRef cbR As CherbangRecord)
        Dim EDBMaster As EDBMasterData
        Dim EdbYak() As EdbYakData
        Dim EdbJusa() As EdbJusaData
        Dim Ecode As Integer
        Dim CNT As Integer
        Dim Mystr As String
        Dim gu As String
        Dim LR As Integer
        Dim ResultEDB As String
        Dim ResultStr As String

        Mystr = ""

        EDBMaster.Version = "#EDC322"
        EDBMaster.PrinterInfo = "L"
        EDBMaster.PGubun = "#A"
        ' Any Yuhyung outside the four listed codes becomes "5".
        Select Case Trim(cbR.Yuhyung) '1:관리급여,2:행려,3:보호
            Case "04"
                EDBMaster.Yuhyung = "1"
            Case "05"
                EDBMaster.Yuhyung = "2"
            Case "08"
                EDBMaster.Yuhyung = "3"
            Case "07"
                EDBMaster.Yuhyung = "4"
            Case Else
                EDBMaster.Yuhyung = "5"
        End Select
        ' Overrides the mapping: when Weibgu is "2" and Chojae is "8" or "I" (either case),
        ' Yuhyung becomes "5" whatever the code above chose.
        If Trim(cbR.Weibgu) = "2" Then
            Dim chojae As String
            chojae = UCase(cbR.Chojae)
            If chojae = "8" OrElse chojae = "I" Then EDBMaster.Yuhyung = "5"
        End If
        '#A
        EDBMaster.Gongsang = ""
        ' Only the first character of Gongsang is used. Listed characters are copied as they are,
        ' "4" becomes "10" and "7" becomes "11". "R2" is set only for Yuhyung "04" with Restrict
        ' "1" and a Ymd that compares, as a string, at or after the literal. Every other case
        ' leaves it empty.
        Select Case UCase(Mid(cbR.Gongsang, 1, 1))
            Case "1", "8", "9", "C", "E", "F", "H"
                EDBMaster.Gongsang = Mid(cbR.Gongsang, 1, 1)
            Case "4"
                EDBMaster.Gongsang = "10"
            Case "7"
                EDBMaster.Gongsang = "11"
            Case Else
                If Trim(cbR.Yuhyung) = "04" And Trim(cbR.Ymd) >= "20140701" And Trim(cbR.Restrict) = "1" Then EDBMaster.Gongsang = "R2"
        End Select

        '#A
        EDBMaster.Jongbl = ""
        ' Jongbl is filled only for Yuhyung "05" and stays empty for every other type.
        If Trim(cbR.Yuhyung) = "05" Then
            Select Case Val(cbR.Jongbl)
                Case "1", "4"
                    EDBMaster.Jongbl = "1"
                Case "2", "7"
                    EDBMaster.Jongbl = "2"
                Case Else
                    EDBMaster.Jongbl = ""
            End Select
        End If
        ' Joins Ymd with Gyobu padded to five digits. An 8-character Ymd with Gyobu 12 gives Ymd
        ' followed by "00012", 13 characters, the width this field gets in the record.
        EDBMaster.Gyobu = cbR.Ymd & Format(cbR.Gyobu, "00000")
        EDBMaster.Yoyangkiho = modCommon.GetStr(cbR.Yoyangkiho) '요양기호(15)
        EDBMaster.HostName = modCommon.GetStr(cbR.Sangho) '상호(30)
        EDBMaster.HostTel = modCommon.GetStr(cbR.hosTel) '기관전화(20)
        EDBMaster.HostFax = modCommon.GetStr(cbR.hosFax) '기관팩스(20)
        EDBMaster.HostEmail = modCommon.GetStr(cbR.hosEmail) '기관이메일(40)
        EDBMaster.docName = modCommon.GetStr(cbR.DoctorName)  '의사성명(20)
        EDBMaster.DocJongbl = modCommon.GetStr(cbR.doctorJongbl) '의사종별(20)
        EDBMaster.DocMeonheo = modCommon.GetStr(cbR.doctorLicense) '면허번호(20)
        EDBMaster.Suname = modCommon.GetStr(cbR.Suname) '수진자성명(20)
        EDBMaster.Jumin = modCommon.GetStr(cbR.Jumin) '주민번호(13)
        ' Only the values 1 to 5 pass through; blank or any other value is sent as "5".
        Select Case Trim(cbR.Kwangye)
            Case "1", "2", "3", "4", "5"
                EDBMaster.Kwangae = Trim(cbR.Kwangye)
            Case Else
                EDBMaster.Kwangae = "5"
        End Select


        EDBMaster.Jungno = modCommon.GetStr(cbR.Jungno) '질병코드(20)
        EDBMaster.Saupkiho = ""
        EDBMaster.saupMyung = ""
        ' Workplace code and name are filled only for Yuhyung "08" and stay empty otherwise.
        If Trim(cbR.Yuhyung) = "08" Then
            EDBMaster.Saupkiho = cbR.sYoyangKiho '사업장기호(15)
            EDBMaster.saupMyung = modCommon.GetStr(cbR.saupMyung) '사업장 명칭(40)
        End If
        EDBMaster.BohunNum = modCommon.GetStr(cbR.bohunNO) '보험번호(13)
        EDBMaster.piboName = modCommon.GetStr(cbR.piboName) '피보험자 성명(20)
        EDBMaster.piboJumin = modCommon.GetStr(cbR.piboJumin) '피보험자주민번오(13)
        EDBMaster.piboJuso = ""
        EDBMaster.piboPost = ""
        EDBMaster.piboTel = ""
        EDBMaster.JeheYmd = ""
        EDBMaster.Kwamok = modCommon.GetStr(cbR.Kwamok) '당해년도별(2)
        EDBMaster.skCode1 = ""
        EDBMaster.skCode2 = ""
        ' The special code is taken from skR(1) only; index 0 is not read.
        If cbR.skR IsNot Nothing Then EDBMaster.SpecialCode1 = modCommon.GetStr(cbR.skR(1).SpecialCode) Else EDBMaster.SpecialCode1 = ""
        EDBMaster.Gigan = cbR.Gigan '처방일자(8)년월일
        EDBMaster.Yongbup = "" '전체용법(200)
        EDBMaster.Jojechamgo = ""

        Dim skCodes As String
        skCodes = ""
        ' Joins up to two codes with "!". If skR(1) holds A and skR(2) holds B, the result is
        ' "A!B". A blank skR(2) leaves just "A", and a blank skR(1) leaves it empty even if skR(2)
        ' is set.
        If cbR.skR IsNot Nothing AndAlso Trim(cbR.skR(1).skCode) <> "" Then
            skCodes = cbR.skR(1).skCode
            If Trim(cbR.skR(2).skCode) <> "" Then skCodes = skCodes & "!" & cbR.skR(2).skCode
        End If

        ' The Pulv flag is "1" only when Pulv is exactly "1" and "0" otherwise. With Pulv "1" and
        ' codes "A!B" the value is "05||||||||1|A!B|".
        EDBMaster.Jojechamgo = "05" & "||||||||" & If(cbR.Pulv <> "1", "0", cbR.Pulv) & "|" & skCodes & "|"


        ' Header fields are appended in a fixed order with fixed widths. Changing an order or a
        ' width moves every later field, including the drug and injection segments.
        Mystr = modCommon.HLeft(EDBMaster.Version, 7, False)
        Mystr = Mystr & modCommon.HLeft(EDBMaster.PrinterInfo, 1, False)
        Mystr = Mystr & modCommon.HLeft(EDBMaster.PGubun, 2, False)
        Mystr = Mystr & modCommon.HLeft(EDBMaster.Yuhyung, 1, False)
        Mystr = Mystr & modCommon.HLeft(EDBMaster.Gongsang, 2, False)
        Mystr = Mystr & modCommon.HLeft(EDBMaster.Jongbl, 2, False)
        Mystr = Mystr & modCommon.HLeft(EDBMaster.Gyobu, 13, False)
        Mystr = Mystr & modCommon.HLeft(EDBMaster.Yoyangkiho, 15, False)
        Mystr = Mystr & modCommon.HLeft(EDBMaster.HostName, 30, False)
        Mystr = Mystr & modCommon.HLeft(EDBMaster.HostTel, 20, False)
        Mystr = Mystr & modCommon.HLeft(EDBMaster.HostFax, 20, False)
        Mystr = Mystr & modCommon.HLeft(EDBMaster.HostEmail, 40, False)
        Mystr = Mystr & modCommon.HLeft(EDBMaster.docName, 20, False)
        Mystr = Mystr & modCommon.HLeft(EDBMaster.DocJongbl, 20, False)
        Mystr = Mystr & modCommon.HLeft(EDBMaster.DocMeonheo, 20, False)
        Mystr = Mystr & modCommon.HLeft(EDBMaster.Suname, 20, False)
        Mystr = Mystr & modCommon.HLeft(EDBMaster.Jumin, 13, False)
        Mystr = Mystr & modCommon.HLeft(EDBMaster.Kwangae, 2, False)
        Mystr = Mystr & modCommon.HLeft(EDBMaster.Jungno, 20, False)
        Mystr = Mystr & modCommon.HLeft(EDBMaster.Saupkiho, 15, False)
        Mystr = Mystr & modCommon.HLeft(EDBMaster.saupMyung, 40, False)
        Mystr = Mystr & modCommon.HLeft(EDBMaster.BohunNum, 13, False)
        Mystr = Mystr & modCommon.HLeft(EDBMaster.piboName, 20, False)
        Mystr = Mystr & modCommon.HLeft(EDBMaster.piboJumin, 13, False)
        Mystr = Mystr & modCommon.HLeft(EDBMaster.piboJuso, 60, False)
        Mystr = Mystr & modCommon.HLeft(EDBMaster.piboPost, 6, False)
        Mystr = Mystr & modCommon.HLeft(EDBMaster.piboTel, 20, False)
        Mystr = Mystr & modCommon.HLeft(EDBMaster.JeheYmd, 8, False)
        Mystr = Mystr & modCommon.HLeft(EDBMaster.Kwamok, 2, False)
        Mystr = Mystr & modCommon.HLeft(EDBMaster.skCode1, 5, False)
        Mystr = Mystr & modCommon.HLeft(EDBMaster.skCode2, 5, False)
        Mystr = Mystr & modCommon.HLeft(EDBMaster.SpecialCode1, 4, False)
        Mystr = Mystr & modCommon.HLeft(EDBMaster.Gigan, 8, False)
        Mystr = Mystr & modCommon.HLeft(EDBMaster.Yongbup, 150, False)
        Mystr = Mystr & modCommon.HLeft(EDBMaster.Jojechamgo, 200, False)

        ' Clears the array so no entries from an earlier call are carried over.
        Erase EdbYak

        ' Starts at index 1, so toyakR(0) is never read. Lines with a blank pyCode add no segment.
        For CNT = 1 To UBound(cbR.toyakR)
            If Trim(cbR.toyakR(CNT).pyCode) <> "" Then
                ' Grows the array to the source index, so EdbYak(CNT) stays aligned with
                ' toyakR(CNT) even when blank lines are skipped.
                ReDim Preserve EdbYak(CNT)
                With EdbYak(CNT)
                    .YakGubun = "#B"
                    gu = UCase(cbR.toyakR(CNT).Gu)
                    ' Codes 0, 6, 8 and 9 map to "1"; 1 and 3 map to "3"; B, A, D and E map to "4"
                    ' to "7". 2, 5 and any unlisted code map to "2".
                    Select Case gu
                        Case "0", "6", "8", "9"
                            .Category = "1"
                        Case "1"
                            .Category = "3"
                        Case "2", "5"
                            .Category = "2"
                        Case "B"
                            .Category = "4"
                        Case "A"
                            .Category = "5"
                        Case "D"
                            .Category = "6"
                        Case "E"
                            .Category = "7"
                        Case "3"
                            .Category = "3"
                        Case Else
                            .Category = "2"
                    End Select
                    .Nebok = modCommon.GetStr(cbR.toyakR(CNT).Toyeo)
                    .ysCode = modCommon.GetStr(cbR.toyakR(CNT).yCode)
                    .hToyak = ""
                    ' Pads counts to three digits, so 3 becomes "003". A count above 999 produces
                    ' more than three characters before HLeft is applied.
                    .Haesu = Format(cbR.toyakR(CNT).Haesu, "000")
                    .Chongto = Format(cbR.toyakR(CNT).Chongto, "000")
                    .YongbupCode = modCommon.GetStr(cbR.toyakR(CNT).Yongbup)
                    ' Formats the dose with four decimals and drops the point. For 1.5 this gives
                    ' "1.5000", then "15000", so the value is "|15000". The point is removed only
                    ' when the formatted value uses "." as its separator.
                    .Yongbup = "|" & Replace(Format(cbR.toyakR(CNT).hToyak, "####0.0000"), ".", "")

                    ' Each drug line adds one "#B" segment right after the header or the previous
                    ' segment, with the widths below.
                    Mystr = Mystr & modCommon.HLeft(.YakGubun, 2, False)
                    Mystr = Mystr & modCommon.HLeft(.Category, 1, False)
                    Mystr = Mystr & modCommon.HLeft(.Nebok, 1, False)
                    Mystr = Mystr & modCommon.HLeft(.ysCode, 9, False)
                    Mystr = Mystr & modCommon.HLeft(.hToyak, 7, False)
                    Mystr = Mystr & modCommon.HLeft(.Haesu, 3, False)
                    Mystr = Mystr & modCommon.HLeft(.Chongto, 3, False)
                    Mystr = Mystr & modCommon.HLeft(.YongbupCode, 6, False)
                    Mystr = Mystr & modCommon.HLeft(.Yongbup, 100, False)
                End With
            End If
        Next
        Erase EdbJusa

        ' Same index-1 start, blank-pyCode skip and index alignment as the drug loop.
        For CNT = 1 To UBound(cbR.jusaR)
            If Trim(cbR.jusaR(CNT).pyCode) <> "" Then
                ReDim Preserve EdbJusa(CNT)
                With EdbJusa(CNT)
                    .JusaGubun = "#C"
                    gu = UCase(cbR.jusaR(CNT).Gu)
                    ' Unlike the drug mapping, "0" alone maps to "1" and "2" alone maps to "2".
                    ' Every unlisted code, including 1, 3, 5, 6, 8 and 9, maps to "3".
                    Select Case gu
                        Case "0"
                            .Gupyeo = "1"
                        Case "2"
                            .Gupyeo = "2"
                        Case "B"
                            .Gupyeo = "4"
                        Case "A"
                            .Gupyeo = "5"
                        Case "D"
                            .Gupyeo = "6"
                        Case "E"
                            .Gupyeo = "7"
                        Case Else
                            .Gupyeo = "3"
                    End Select

                    ' A blank Wecode gives "2" and any non-blank Wecode gives "1".
                    If Trim(cbR.jusaR(CNT).Wecode) = "" Then
                        .Won = "2"
                    Else
                        .Won = "1"
                    End If

                    .ysCode = modCommon.GetStr(cbR.jusaR(CNT).yCode)
                    .hToyak = ""
                    .Haesu = Format(cbR.jusaR(CNT).Haesu, "000")
                    .Chongto = Format(cbR.jusaR(CNT).Chongto, "000")
                    .YongbupCode = modCommon.GetStr(cbR.jusaR(CNT).Yongbup)
                    .Yongbup = "|" & Replace(Format(cbR.jusaR(CNT).hToyak, "####0.0000"), ".", "")

                    ' Each injection line adds one "#C" segment. All "#C" segments follow every
                    ' "#B" segment because the loops run in that order.
                    Mystr = Mystr & modCommon.HLeft(.JusaGubun, 2, False)
                    Mystr = Mystr & modCommon.HLeft(.Gupyeo, 1, False)
                    Mystr = Mystr & modCommon.HLeft(.Won, 1, False)
                    Mystr = Mystr & modCommon.HLeft(.ysCode, 9, False)
                    Mystr = Mystr & modCommon.HLeft(.hToyak, 7, False)
                    Mystr = Mystr & modCommon.HLeft(.Haesu, 3, False)
                    Mystr = Mystr & modCommon.HLeft(.Chongto, 3, False)
                    Mystr = Mystr & modCommon.HLeft(.YongbupCode, 6, False)
                    Mystr = Mystr & modCommon.HLeft(.Yongbup, 100, False)
                End With
            End If
        Next

        ' "#E" closes the record after the last segment, or after the header when no line
        ' qualifies.
        Mystr = Mystr & modCommon.HLeft("#E", 2, False)

        Dim GBun As String
        Dim ErrIcon As Integer
        Dim Arglist As String
        Dim fn_Temp As Long

        GBun = BasePath & "\tmp\"
        fn_Temp = modCommon.HLen(Mystr)
        Dim Result As Object

        ' Sets the process working directory to BasePath before the barcode calls.
        ChDir(BasePath)
        cbR.barcodeFile = Path.Combine(BasePath, "edbimg.bmp")
        ' Removes any earlier edbimg.bmp, so an image from a previous prescription is not loaded
        ' below if none is written this time.
        If Dir(cbR.barcodeFile) <> "" Then Kill(cbR.barcodeFile)
        ResultStr = ""
        ' ResultStr is filled with 4096 spaces before it is passed as EDBInker's second argument.
        ResultStr = Space(4096)
        ResultEDB = EDB_BPE_Initialize()
        ResultEDB = EDBInker(Mystr, ResultStr)
        ' Terminate follows the EDBInker call directly, so each record runs through one
        ' Initialize/Terminate pair.
        EDB_BPE_Terminate()

        If System.IO.File.Exists(cbR.barcodeFile) Then
            ' Copies the loaded image into a new Bitmap so the file can be closed when Using ends.
            ' This lets the file be deleted below or on the next call while barCodeImg stays
            ' usable.
            Using img As Image = Image.FromFile(cbR.barcodeFile)
                cbR.barCodeImg = New Bitmap(img)
            End Using
        End If

        ' When the EDBInker result is not 0, the image file is deleted. barCodeImg, if already
        ' loaded, is kept in cbR.
        If ResultEDB <> 0 Then
            If Dir(cbR.barcodeFile) <> "" Then Kill(cbR.barcodeFile)
        End If

        Mystr = ""
    End Sub

    ''' <summary>
    ''' Reads the margins stored for setup kind "1" and passes them, as strings, to the late-bound
    ''' PrintPageSetup together with the current print form.
    ''' </summary>
    Private Sub btnSignSetup_Click(sender As Object, e As EventArgs) Handles btnSignSetup.Click
        Dim commonDLL = modCommon.DllReflection("pelnodexCommon.dll", "clsCommon")
        Dim LeftMargin As Integer
        Dim TopMargin As Integer

        Call PageSetupRead("1", LeftMargin, TopMargin, 0, 0)
        Call commonDLL.PrintPageSetup("처방전사인", "1", CurrentRecord.prForm, CStr(LeftMargin), CStr(TopMargin), "", "", , , BasePath)
    End Sub

    ''' <summary>
    ''' Does the same as the sign setup but with setup kind "3".
    ''' </summary>
    Private Sub btnPage_Click(sender As Object, e As EventArgs) Handles btnPage.Click
        Dim commonDLL = modCommon.DllReflection("pelnodexCommon.dll", "clsCommon")
        Dim LeftMargin As Integer
        Dim TopMargin As Integer

        Call PageSetupRead("3", LeftMargin, TopMargin, 0, 0)
        Call commonDLL.PrintPageSetup("처방전페이지", "3", CurrentRecord.prForm, CStr(LeftMargin), CStr(TopMargin), "", "", , , BasePath)
    End Sub

    ''' <summary>
    ''' Unlike the sign and page setups, this one reads and passes the height and width values as
    ''' well.
    ''' </summary>
    Private Sub btnBarcode_Click(sender As Object, e As EventArgs) Handles btnBarcode.Click
        Dim commonDLL = modCommon.DllReflection("pelnodexCommon.dll", "clsCommon")
        Dim LeftMargin As Integer
        Dim TopMargin As Integer
        Dim HeightMargin As Integer
        Dim WidthMargin As Integer

        ' Setup kind "2" is the barcode position and size.
        Call PageSetupRead("2", LeftMargin, TopMargin, HeightMargin, WidthMargin)
        Call commonDLL.PrintPageSetup("처방전바코드", "2", CurrentRecord.prForm, CStr(LeftMargin), CStr(TopMargin), CStr(HeightMargin), CStr(WidthMargin), , , BasePath)
    End Sub

    Private Sub btnPageSetup_Click(sender As Object, e As EventArgs) Handles btnPageSetup.Click
        ' 출력설정 opens its drop-down of 사인, 바코드 and 페이지.
        btnPageSetup.Expanded = True
    End Sub

    ''' <summary>
    ''' Disposing the form closes it.
    ''' </summary>
    Private Sub btnExit_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles btnExit.Click
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Sets TxtPrintsu from the patient choice: index 0 gives "2", 1 or 2 gives "1", 3 gives "3".
    ''' Any other index, including -1, leaves the text unchanged.
    ''' </summary>
    Private Sub cmbPatient_SelectedIndexChanged(eventSender As System.Object, eventArgs As System.EventArgs) Handles cmbPatient.SelectedIndexChanged
        Select Case cmbPatient.SelectedIndex
            Case 0
                TxtPrintsu.Text = "2"
            Case 1, 2
                TxtPrintsu.Text = "1"
            Case 3
                TxtPrintsu.Text = "3"
        End Select
    End Sub

    ''' <summary>
    ''' Skips reloading while FormLoadChk is False, so selection changes made during loading do not
    ''' call presLoad. Non-numeric text is ignored. Numeric text goes through Decimal to Int64, so
    ''' "12" loads 12.
    ''' </summary>
    Private Sub cmbGyobu_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbGyobu.SelectedIndexChanged
        If FormLoadChk = True Then
            If IsNumeric(cmbGyobu.Text) Then
                presLoad(Convert.ToInt64(CDec(cmbGyobu.Text)))
            End If
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Stores the selected type in CurrentRecord before presLoad(0) runs, so the reload uses the
    ''' new value.
    ''' </summary>
    Private Sub cmbYuhyung_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbYuhyung.SelectedIndexChanged
        If FormLoadChk = True Then
            CurrentRecord.Yuhyung = cmbYuhyung.SelectedValue
            presLoad(0)
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Like the type combo, it writes the selected value to CurrentRecord before calling
    ''' presLoad(0), and only once FormLoadChk is True.
    ''' </summary>
    Private Sub cmbJinchal_SelectedIndexChanged(eventSender As System.Object, eventArgs As System.EventArgs) Handles cmbJinchal.SelectedIndexChanged
        If FormLoadChk Then
            CurrentRecord.Jinchal = cmbJinchal.SelectedValue
            presLoad(0)
        End If
    End Sub

    ''' <summary>
    ''' Handles changes from both optIb and optWe, but always reads optIb. The checkbox is shown
    ''' only while optIb is checked.
    ''' </summary>
    Private Sub optIb_CheckedChanged(eventSender As System.Object, eventArgs As System.EventArgs) Handles optIb.CheckedChanged, optWe.CheckedChanged
        Me.chkOnlyDayDisease.Visible = optIb.Checked

    End Sub
End Class
