' Prints patient name bands and cart barcode labels on label printers. Most methods follow one
' sequence: connect to the named printer, StartLabel, ClearBuffer, set speed and a 160 by 2160
' paper, and draw text and Code 128 fields at coordinates multiplied by 8. Then they call Prints,
' EndLabel and DisconnectPrinter. NameBandPrintTypeZ0 skips that library and writes raw ZPL
' strings straight to the Windows spooler. CustomNameBandPrintTypeX and PrintCustomCartBarcode
' read their field layout from CustomNamePrintRepository and build each text through
' CustomNamePrintParse. PrintCustomCartBarcode sends its output over a separate TSC port API.
' Failures come back as False, through On Error, Try/Catch or a failed printer open.
Imports pelnodexModels
Imports pelnodexModCommon
Imports pelnodexVarSetup
Imports System.ComponentModel
Imports DevComponents.DotNetBar
Imports pelnodexModComSpread
Imports System.Drawing
Imports System.Drawing.Printing
Imports FarPoint.Win.Spread
Imports pelnodexCalculateStructure
Imports System.Runtime.InteropServices
Imports ConvenientLib

Partial Public Class clsBarcode

    ''' <summary>
    ''' Prints a name band with no barcode: name, sex with birth date, chart number and an optional
    ''' admission date. Every field's second coordinate is shifted by nLeft before scaling; for
    ''' example, base 52 with nLeft 2 gives (52 + 2) * 8 = 432.
    ''' </summary>
    Public Function NameBandPrintType5(pPrinter As String, Chart As String, Yuhyung As String, Suname As String, bsCode As String, Sex As String, Age As String, tAPPPATH As String, _
                                       pMethod As String, Optional nLeft As Integer = 0, Optional birthDay As String = "", Optional ByVal Ibymd As String = "") As Boolean

        ' Any runtime error after this point jumps to ErrHandle and the function returns False.
        On Error GoTo ErrHandle

        Dim nWidth As Long = 1510 / 10
        Dim nHeight As Long = 9080 / 10

        If Trim(bsCode) = "" Then bsCode = " "

        ' ChDir changes the current directory for the whole process, and it stays changed after
        ' this function returns.
        ChDir(tAPPPATH)
        '--- 출력
        nWidth = 160
        ' These values replace the ones set at declaration and are the paper size passed to
        ' SetPaper below.
        nHeight = 2160

        ' A failed connection returns before StartLabel, so no label has been opened that would
        ' need closing.
        If ConnectPrinter(pPrinter) = False Then
            Return False
        End If

        StartLabel()
        ClearBuffer()

        SetConfigOfPrinter(SPEED_50, 20, 0, AutoCut, 0, False)
        SetPaper(0, 0, nWidth, nHeight, BLACKMARK, 0, 24)

        PrintTrueFont(15 * 8, (52 + nLeft) * 8, "견고딕", 11, 1, False, True, False, "이   름: ", False)
        PrintTrueFont(16 * 8, (66 + nLeft) * 8, "견고딕", 13, 1, False, True, False, Trim(Suname), False)

        PrintTrueFont(15 * 8, (86 + nLeft) * 8, "견고딕", 11, 1, False, True, False, "성별/생년: ", False)
        ' Val turns the birth date into a number, and Format inserts the dashes: "19850412"
        ' becomes 19850412 and then "1985-04-12". An empty or non-numeric birthDay prints
        ' "0000-00-00".
        PrintTrueFont(15 * 8, (106 + nLeft) * 8, "견고딕", 11, 1, False, True, False, Sex & "/" & Format(Val(birthDay), "0000-00-00"), False)
        Call PrintTrueFont(9 * 8, (47 + nLeft) * 8, "견고딕", 11, 1, False, True, False, "차트번호: ", False)
        ' Val drops leading zeros, so a chart "0001234" prints as 1234.
        Call PrintTrueFont(9 * 8, (66 + nLeft) * 8, "견고딕", 13, 1, False, True, False, Val(Chart), False)

        PrintTrueFont(9 * 8, (88 + nLeft) * 8, "견고딕", 11, 1, False, True, False, "입원일자: ", False)
        ' The ?. operator and VB string comparison treat a Nothing Ibymd like an empty one, so the
        ' date field is skipped. "20240105" prints as "2024.01.05".
        If Ibymd?.Trim() <> "" Then
            PrintTrueFont(9 * 8, (106 + nLeft) * 8, "견고딕", 11, 1, False, True, False, Left(Ibymd, 4) & "." & Mid(Ibymd, 5, 2) & "." & Mid(Ibymd, 7, 2), False)
        End If

        ' Output happens only at Prints. EndLabel and DisconnectPrinter then close the label and
        ' the connection, in that order.
        Prints(1, 1)
        EndLabel()
        DisconnectPrinter()

        On Error GoTo 0
        Return True
ErrHandle:
        On Error GoTo 0
        Return False

    End Function

    ''' <summary>
    ''' Same frame as Type5, but it draws a rotated Code 128 barcode of Chart and a ward room line.
    ''' The contents of the last row depend on pMethod.
    ''' </summary>
    Public Function NameBandPrintType9(pPrinter As String, Chart As String, Yuhyung As String, Suname As String, bsCode As String, Sex As String, Age As String, tAPPPATH As String, _
                                    pMethod As String, Optional nLeft As Integer = 0, Optional birthDay As String = "", Optional ByVal Ibymd As String = "") As Boolean

        On Error GoTo ErrHandle

        Dim nWidth As Long = 1510 / 10
        Dim nHeight As Long = 9080 / 10

        If Trim(bsCode) = "" Then bsCode = " "

        ChDir(tAPPPATH)
        '--- 출력
        nWidth = 160
        nHeight = 2160

        If ConnectPrinter(pPrinter) = False Then
            Return False
        End If

        StartLabel()
        ClearBuffer()

        SetConfigOfPrinter(SPEED_50, 20, 0, AutoCut, 0, False)
        SetPaper(0, 0, nWidth, nHeight, BLACKMARK, 0, 24)

        Call Print1DBarcode(15 * 8, (45 + nLeft) * 8, CODE128, 4, 8, 64, ROTATE_90, True, Chart)

        Call PrintTrueFont(17 * 8, (90 + nLeft) * 8, "견고딕", 12, 1, False, True, False, "이   름: ", False)
        ' The sex and age suffix is added only when pMethod is exactly "I", with no trim here. For
        ' example, "Kim" with "M" and "40" prints as "Kim(M/40)".
        Call PrintTrueFont(18 * 8, (106 + nLeft) * 8, "견고딕", 14, 1, False, True, False, Trim(Suname) & If(pMethod = "I", String.Format("({0}/{1})", Sex, Age), ""), False)
        Call PrintTrueFont(12 * 8, (90 + nLeft) * 8, "견고딕", 12, 1, False, True, False, "병   실: ", False)
        ' Characters 4 to 7 of bsCode hold the room. "1010305" gives "0305", then 305, and the
        ' label prints "305호". A zero or non-numeric value leaves the room value out, but the
        ' label still prints.
        If Val(Mid(bsCode, 4, 4)) > 0 Then
            Call PrintTrueFont(12 * 8, (106 + nLeft) * 8, "견고딕", 12, 1, False, True, False, Val(Mid(bsCode, 4, 4)) & "호", False)
        End If

        ' "H" prints sex and the full birth date, and "I" prints the birth date alone. Any other
        ' value prints sex with only the first four characters of birthDay: "19850412" gives
        ' "1985" followed by the year suffix.
        Select Case Trim(pMethod)
            Case "H"
                Call PrintTrueFont(7 * 8, (88 + nLeft) * 8, "견고딕", 12, 1, False, True, False, "성/생년: ", False)
                Call PrintTrueFont(7 * 8, (106 + nLeft) * 8, "견고딕", 12, 1, False, True, False, Sex & "/" & Format(Val(birthDay), "0000-00-00"), False)
            Case "I"
                Call PrintTrueFont(7 * 8, (88 + nLeft) * 8, "견고딕", 12, 1, False, True, False, "생년월일: ", False)
                Call PrintTrueFont(7 * 8, (106 + nLeft) * 8, "견고딕", 12, 1, False, True, False, Format(Val(birthDay), "0000-00-00"), False)
            Case Else
                Call PrintTrueFont(7 * 8, (88 + nLeft) * 8, "견고딕", 12, 1, False, True, False, "성/년생: ", False)
                Call PrintTrueFont(7 * 8, (106 + nLeft) * 8, "견고딕", 12, 1, False, True, False, Sex & "/" & Left(birthDay, 4) & "년생", False)
        End Select

        Prints(1, 1)
        EndLabel()
        DisconnectPrinter()

        On Error GoTo 0
        Return True

ErrHandle:
        On Error GoTo 0
        Return False

    End Function

    ''' <summary>
    ''' Like Type9, but the second row shows Chart exactly as passed, without Val, so leading zeros
    ''' stay. The last row is always sex with the formatted birth date, whatever pMethod is.
    ''' </summary>
    Public Function NameBandPrintTypeF(pPrinter As String, Chart As String, Yuhyung As String, Suname As String, bsCode As String, Sex As String, Age As String, tAPPPATH As String, pMethod As String, Optional nLeft As Integer = 0, Optional birthDay As String = "", Optional ByVal Ibymd As String = "") As Boolean
        On Error GoTo ErrHandle

        Dim nWidth As Long = 1510 / 10
        Dim nHeight As Long = 9080 / 10

        If Trim(bsCode) = "" Then bsCode = " "

        ChDir(tAPPPATH)
        '--- 출력
        nWidth = 160
        nHeight = 2160

        If ConnectPrinter(pPrinter) = False Then
            Return False
        End If

        StartLabel()
        ClearBuffer()

        SetConfigOfPrinter(SPEED_50, 20, 0, AutoCut, 0, False)
        SetPaper(0, 0, nWidth, nHeight, BLACKMARK, 0, 24)

        Call Print1DBarcode(15 * 8, (45 + nLeft) * 8, CODE128, 4, 8, 64, ROTATE_90, True, Chart)

        Call PrintTrueFont(17 * 8, (90 + nLeft) * 8, "견고딕", 12, 1, False, True, False, "이   름: ", False)
        Call PrintTrueFont(18 * 8, (106 + nLeft) * 8, "견고딕", 14, 1, False, True, False, Trim(Suname), False)
        Call PrintTrueFont(12 * 8, (90 + nLeft) * 8, "견고딕", 12, 1, False, True, False, "차   트: ", False)
        Call PrintTrueFont(12 * 8, (106 + nLeft) * 8, "견고딕", 12, 1, False, True, False, Chart, False)

        Call PrintTrueFont(7 * 8, (88 + nLeft) * 8, "견고딕", 12, 1, False, True, False, "성/생년: ", False)
        Call PrintTrueFont(7 * 8, (106 + nLeft) * 8, "견고딕", 12, 1, False, True, False, Sex & "/" & Format(Val(birthDay), "0000-00-00"), False)

        Prints(1, 1)
        EndLabel()
        DisconnectPrinter()

        On Error GoTo 0
        Return True
ErrHandle:
        On Error GoTo 0
        Return False
    End Function

    ''' <summary>
    ''' Builds the band from a stored layout instead of fixed positions. The layout code is "O"
    ''' followed by weibgu, so the default "1" reads list "O1". An empty list returns False before
    ''' any printer is touched.
    ''' </summary>
    Private Function CustomNameBandPrintTypeX(pPrinter As String,
                                              Chart As String,
                                              Yuhyung As String,
                                              Suname As String,
                                              bsCode As String,
                                              Sex As String,
                                              Age As String,
                                              tAPPPATH As String,
                                              pMethod As String,
                                              Optional nLeft As Integer = 0,
                                              Optional birthDay As String = "",
                                              Optional ByVal Ibymd As String = "",
                                              Optional ByVal weibgu As String = "1") As Boolean
        Try

            Dim objList = CustomNamePrintRepository.GetNpListByCode($"O{weibgu}")

            If objList.Count = 0 Then Return False

            Dim nWidth As Integer = 160
            Dim nHeight As Integer = 2160

            ' x shifts by nLeft before scaling and y only scales. xValue 45 with nLeft 2 gives 8 *
            ' 47 = 376, and yValue 15 gives 120.
            Dim fun_x = Function(x As Single) 8 * (x + nLeft)
            Dim fun_y = Function(x As Single) 8 * x

            If ConnectPrinter(pPrinter) = False Then
                Return False
            End If

            StartLabel()
            ClearBuffer()

            SetConfigOfPrinter(SPEED_50, 20, 0, AutoCut, 0, False)
            SetPaper(0, 0, nWidth, nHeight, BLACKMARK, 0, 24)

            ' CInt(Age) throws on non-numeric text. Any exception goes to the message box below,
            ' which ends the label, disconnects the printer and returns False.
            Dim print = New CustomNamePrintParse(Chart,
                                                 Suname,
                                                 Yuhyung,
                                                 Sex,
                                                 CInt(Age),
                                                 birthDay,
                                                 Ibymd,
                                                 bsCode,
                                                 weibgu,
                                                 True)

            For Each item In objList

                ' A barcode item always encodes Chart, whatever its text, with height 48 rather
                ' than the 64 used by the fixed layouts. Any other item prints the text that
                ' GetText resolves from item.text.
                If item.barCode Then
                    Print1DBarcode(fun_y(item.yValue), fun_x(item.xValue), CODE128, 4, 8, 48, ROTATE_90, True, Chart)
                Else
                    Dim txt As String = print.GetText(item.text)
                    PrintTrueFont(fun_y(item.yValue), fun_x(item.xValue), "견고딕", item.fontSize, 1, False, True, False, txt, False)
                End If

            Next

            Prints(1, 1)
            EndLabel()
            DisconnectPrinter()

        Catch ex As Exception
            ' The message box blocks until dismissed. EndLabel and DisconnectPrinter run here even
            ' when the exception was raised before the printer connected, for example from the
            ' repository call.
            MsgBox(ex.ToString)
            EndLabel()
            DisconnectPrinter()
            Return False
        End Try

        Return True

    End Function

    ''' <summary>
    ''' Writes a ZPL label straight to the Windows spooler through OpenPrinter, StartDocPrinter and
    ''' WritePrinter. The label carries hospital name and phone, an optional evacuation grade and
    ''' patient status, an optional chart barcode and a patient block chosen by pMethod. It has no
    ''' error handler, so exceptions propagate to the caller.
    ''' </summary>
    Public Function NameBandPrintTypeZ0(pPrinter As String,
                                        Chart As String,
                                        Yuhyung As String,
                                        Suname As String,
                                        bsCode As String,
                                        Sex As String,
                                        Age As String,
                                        tAPPPATH As String,
                                        pMethod As String,
                                        Optional nLeft As Integer = 0,
                                        Optional birthDay As String = "",
                                        Optional hosName As String = "",
                                        Optional hosTel As String = "",
                                        Optional esGrade As String = "",
                                        Optional patStatus As String = "",
                                        Optional barPrint As Boolean = False) As Boolean

        Dim hPtr As Integer
        Dim result As Integer
        Dim lpcWritten As Integer

        ''---- 1D Code 128B 로
        Dim szPrintString As String
        ' OpenPrinter returns nonzero on success. When it fails, nothing is written and the
        ' function returns False.
        If OpenPrinter(pPrinter, hPtr, 0) <> 0 Then
            Dim scanDanger As String = ""
            ' The comparison ignores case, so "a" through "d" also add the grade line. Any other
            ' value leaves scanDanger empty, and that field is skipped.
            Select Case UCase(esGrade)
                Case "A", "B", "C", "D"
                    scanDanger = "화재대피유형 : " & esGrade
            End Select

            Dim di As DOCINFO
            ' RAW tells the spooler to pass the bytes to the printer unchanged, so the ZPL
            ' commands reach the device as written.
            di.pDocName = "NameBand"
            di.pOutputFile = vbNullString
            '// You must specify this member in RAW mode.
            di.pDatatype = "RAW"

            StartDocPrinter(hPtr, 1, di)
            StartPagePrinter(hPtr)
            '' zpl code 헤더
            szPrintString = "^XA"
            ' ^XA opens the label format. Len is a correct byte count here because the command is
            ' plain ASCII.
            result = WritePrinter(hPtr, szPrintString, Len(szPrintString), lpcWritten)
            szPrintString = "^LH30,30"
            ' ^LH moves the label origin to 30,30. ^SEE and ^CW1 load an encoding table and a font
            ' stored on the printer as font 1, and ^CI26 selects the character set that the Korean
            ' text below needs.
            szPrintString = szPrintString & "^SEE:UHANGUL.DAT^FS" & "^CW1,E:KFONT3.FNT^CI26^FS"

            ' ^POI inverts the print orientation. Every later text field uses font 1 rotated
            ' (^A1R) with ^FR field reversal.
            szPrintString = szPrintString & "^POI"
            szPrintString = szPrintString & "^FO" & "140" & "," & "360" & "^A1R,50,50" & "^FR" & "^FD" & hosName & "^FS"
            szPrintString = szPrintString & "^FO" & "100" & "," & "360" & "^A1R,40,30" & "^FR" & "^FD(T." & hosTel & ")^FS"
            If Trim(scanDanger) <> "" Then
                szPrintString = szPrintString & "^FO" & "20" & "," & "370" & "^A1R,50,50" & "^FR" & "^FD" & scanDanger & "^FS"
            End If
            If Trim(patStatus) <> "" Then
                szPrintString = szPrintString & "^FO" & "100" & "," & "850" & "^A1R,50,50" & "^FR" & "^FD" & patStatus & "^FS"
            End If
            szPrintString = szPrintString & "^FO" & "100" & "," & "850" & "^A1R,40,40" & "^FR" & "^FD " & "^FS"

            ' The count comes from the ANSI byte length, because Korean characters take more than
            ' one byte each. Len would undercount, and the tail of the string would not be sent.
            result = WritePrinter(hPtr, szPrintString, System.Text.Encoding.Default.GetByteCount(szPrintString), lpcWritten)
            ''바코드
            If barPrint Then
                ' ^BCR is a rotated Code 128 barcode 120 dots high. Y prints the readable chart
                ' number under the bars.
                szPrintString = "^FO" & "030" & "," & "1150" & "^BCR,120,Y,N,N,N" & "^FD" & Chart & "^FS"
                result = WritePrinter(hPtr, szPrintString, Len(szPrintString), lpcWritten)
            End If
            ' "2" prints sex with age and a formatted ward and room. Every other value prints sex
            ' with birth date and the room number alone.
            Select Case UCase(Trim(pMethod))
                Case "2"
                    szPrintString = "^FO" & "150" & "," & "1450" & "^A1R,40,40" & "^FR" & "^FD" & "등록 번호:" & "^FS"
                    szPrintString = szPrintString & "^FO" & "150" & "," & "1670" & "^A1R,40,40" & "^FR" & "^FD" & Val(Chart) & "^FS"
                    szPrintString = szPrintString & "^FO" & "100" & "," & "1450" & "^A1R,40,40" & "^FR" & "^FD" & "이     름:" & "^FS"
                    szPrintString = szPrintString & "^FO" & "100" & "," & "1670" & "^A1R,45,45" & "^FR" & "^FD" & Suname & "^FS"
                    szPrintString = szPrintString & "^FO" & "50" & "," & "1450" & "^A1R,40,40" & "^FR" & "^FD" & "성별/나이:" & "^FS"
                    szPrintString = szPrintString & "^FO" & "50" & "," & "1670" & "^A1R,40,40" & "^FR" & "^FD" & Sex & "/" & Age & "^FS"
                    szPrintString = szPrintString & "^FO" & "0" & "," & "1450" & "^A1R,40,40" & "^FR" & "^FD" & "병동/병실:" & "^FS"
                    ' The first seven characters of bsCode are split as ward and room: "1010305"
                    ' becomes 1010305 and then "101/0305". Leading zeros are lost in Val and
                    ' restored by the format.
                    szPrintString = szPrintString & "^FO" & "0" & "," & "1670" & "^A1R,40,40" & "^FR" & "^FD" & Format(Val(Left(bsCode, 7)), "000/0000") & "^FS"
                    szPrintString = szPrintString & "^FO" & "0" & "," & "1670" & "^A1R,40,40" & "^FR" & "^FD " & "^FS"
                Case Else
                    szPrintString = "^FO" & "150" & "," & "1470" & "^A1R,40,40" & "^FR" & "^FD" & "등록번호:" & "^FS"
                    szPrintString = szPrintString & "^FO" & "150" & "," & "1670" & "^A1R,40,40" & "^FR" & "^FD" & Val(Chart) & "^FS"
                    szPrintString = szPrintString & "^FO" & "100" & "," & "1470" & "^A1R,40,40" & "^FR" & "^FD" & "이    름:" & "^FS"
                    szPrintString = szPrintString & "^FO" & "100" & "," & "1670" & "^A1R,45,45" & "^FR" & "^FD" & Suname & "^FS"
                    szPrintString = szPrintString & "^FO" & "50" & "," & "1450" & "^A1R,40,40" & "^FR" & "^FD" & "성별/생년:" & "^FS"
                    szPrintString = szPrintString & "^FO" & "50" & "," & "1670" & "^A1R,40,40" & "^FR" & "^FD" & Sex & "/" & Format(Val(birthDay), "0000-00-00") & "^FS"
                    szPrintString = szPrintString & "^FO" & "0" & "," & "1470" & "^A1R,40,40" & "^FR" & "^FD" & "병    실:" & "^FS"
                    ' Unlike Type9, the room prints even when the value is 0, which shows as "0호".
                    szPrintString = szPrintString & "^FO" & "0" & "," & "1670" & "^A1R,40,40" & "^FR" & "^FD" & Val(Mid(bsCode, 4, 4)) & "호" & "^FS"
                    szPrintString = szPrintString & "^FO" & "0" & "," & "1670" & "^A1R,40,40" & "^FR" & "^FD " & "^FS"
            End Select

            result = WritePrinter(hPtr, szPrintString, System.Text.Encoding.Default.GetByteCount(szPrintString), lpcWritten)

            ''End
            szPrintString = "^XZ"
            ' ^XZ closes the format, and the printer prints the label only after receiving it. It
            ' is written before the spooler page and document are ended.
            result = WritePrinter(hPtr, szPrintString, Len(szPrintString), lpcWritten)

            ''End Page, End Document
            EndPagePrinter(hPtr)
            EndDocPrinter(hPtr)

            ClosePrinter(hPtr)

            NameBandPrintTypeZ0 = True
        Else
            NameBandPrintTypeZ0 = False
        End If

    End Function

    ''' <summary>
    ''' A new PrinterSettings starts on the system default printer, so this returns that printer's
    ''' name.
    ''' </summary>
    Private Shared ReadOnly Property DefaultPrtName As String
        Get
            Return New PrinterSettings().PrinterName
        End Get
    End Property

    ''' <summary>
    ''' 생년월일이 없는 경우 주민번호 앞자리와 입원일을 비교하여 생년월일을 계산하여 반환
    ''' </summary>
    ''' <param name="Jumin">주민번호</param>
    ''' <param name="Ymd">입원일</param>
    ''' <returns>생년월일(YYYYMMDD)</returns>
    Private Function birthDaySeek(Jumin As String, Ymd As String) As Object
        ' The first six characters give YYMMDD, and the seventh character picks the century.
        Dim Result As String = Left(Jumin, 6)
        Dim gubun As String = Mid(Jumin, 7, 1)
        ' "0" and "9" map to 18 and "3" and "4" to 20. "5" to "8" depend on Ymd, and anything
        ' else, including "1", "2" and a Jumin shorter than seven characters, maps to 19.
        Select Case gubun
            Case "0", "9"
                Result = "18" & Result
            Case "3", "4"
                Result = "20" & Result
            Case "5", "6", "7", "8"
                ' Compares the YYMM of the birth date with the YYMM of Ymd as text. If it is not
                ' greater, the century is 20, otherwise 19. For example, "150312" against Ymd
                ' "20240105" compares "1503" with "2401" and yields "20150312".
                If Left(Trim(Result), 4) <= Mid(Ymd, 3, 4) Then
                    Result = "20" & Result
                Else
                    Result = "19" & Result
                End If
            Case Else
                Result = "19" & Result
        End Select
        Return Result
    End Function

    ''' <summary>
    ''' Returns Nothing, meaning the default tuple with a Nothing tscId, when the setting is missing
    ''' or incomplete. The caller treats an empty tscId as "not configured".
    ''' </summary>
    Private Function GetChartBarcodeSettings() As (printer As String, tscId As String, maesu As Integer)

        '기본 누름표 바코드 프린트 설정 (clientSetupRead "0002", "31")
        '형식: "프린트명,바코드리더기종류,매수" (예. "TSC TE 244,TSC,2")
        Dim list = Split(clientSetupRead("0002", "31"), ",")

        ' A value with fewer than three comma-separated parts counts as no setting.
        If list.Length < 3 Then Return Nothing

        Dim printer As String = [get](list, 0)
        Dim tscId As String = [get](list, 1)
        If tscId = "" Then Return Nothing

        ' A non-numeric or zero count falls back to 1. For example, "TSC,x" in the third part
        ' gives Val 0, which is raised to 1.
        Dim maesu As Integer = CInt(Val([get](list, 2)))
        If maesu < 1 Then maesu = 1

        Return (printer, tscId, maesu)

    End Function

    ''' <summary>
    ''' Prints a chart's custom barcode label on the printer named in the client setup, taking
    ''' patient data from the chart record for today's date. The layout list code is "P" followed by
    ''' the patient's weibgu.
    ''' </summary>
    Public Function PrintCustomCartBarcode(chart As String, maesu As Integer) As Boolean
        '기본 누름표 바코드 프린트 설정 (clientSetupRead "0002", "31")
        '형식: "프린트명,바코드리더기종류,매수" (예. "TSC TE 244,TSC,2")
        '반환값: 바코드 프린트 설정이 되어있지 않은 경우 false, 출력한 경우 true
        Dim settings = GetChartBarcodeSettings()
        If String.IsNullOrEmpty(settings.tscId) Then Return False

        ' The patient record is looked up with today's date, not an admission date.
        Dim indate As String = Now.ToString("yyyyMMdd")
        Dim patient As clsWj.WjStruct = pelnodexModCommon.clsWj.GetChartInfoModel(chart, indate)

        Dim objList = pelnodexModCommon.CustomNamePrintRepository.GetNpListByCode($"P{patient.weibgu}")

        ' The custom size is a string such as "100x50", split on "x" into width "100" and height
        ' "50" and passed to setup as strings.
        Dim size As String() = pelnodexModCommon.BaseListData.바코드.환자바코드CustomSize.Split("x"c)
        Dim width As String = [get](size, 0)
        Dim height As String = [get](size, 1)

        ' A maesu of 0 uses the configured count. A negative value makes the loop run zero times,
        ' and the function still returns True.
        If maesu = 0 Then maesu = settings.maesu

        ' Each copy runs a full open, setup, clear, draw, print and close cycle, so maesu 2 opens
        ' the port twice.
        For q As Integer = 1 To maesu

            Call TscOpenPort(settings.tscId)

            setup(width, height, "3", "13", "0", "3", "0")

            Call ClearBuffer_tsc()

            Dim print = New CustomNamePrintParse(chart,
                                                  patient.suName,
                                                  patient.yuhyung,
                                                  patient.sex,
                                                  patient.age,
                                                  patient.birthday,
                                                  patient.itch.ibYmd,
                                                  patient.itch.bsCode,
                                                  patient.weibgu,
                                                  False)

            For Each item In objList

                If item.barCode Then
                    ' Coordinates go to the port API as given, with no nLeft shift and no scaling
                    ' by 8, unlike CustomNameBandPrintTypeX. The barcode always encodes the chart
                    ' argument.
                    Call barcode(CStr(item.xValue), CStr(item.yValue), "128", "63", "2", "0", "2", "5", chart)
                Else
                    Call windowsfont(item.xValue, item.yValue, item.fontSize, 0, 2, 0, "돋움", print.GetText(item.text))

                End If

            Next

            ' Sends the buffered label, and closeport follows before the next copy reopens the
            ' port.
            Call printlabel("1", "1")

            Call closeport()
        Next

        Return True

    End Function

End Class
