' Prints barcode and text labels on TSC label printers through tsclib.dll, with the Windows
' spooler API also declared for raw output. Lab sample and QC labels are handed to Lab.LabBarcode
' and Lab.LabQCBarcode objects. The patient-safety and pharmacy labels drive the printer directly
' in a fixed order: TscOpenPort, setup and clearbuffer, drawing calls, printlabel, then closeport.
' MixPrintBarcode picks a layout-specific routine from a method code. Most entry points replace a
' blank printer name with DefaultPrtName.
Option Strict Off
Option Explicit On
Imports System.Drawing.Printing
Imports pelnodexModCommon.DB
Imports System.Runtime.InteropServices
Imports pelnodexModCommon
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model

Partial Public Class clsBarcode
    Private _barcodeCustomSettings As BarcodeCustomSettings
    ''' <summary>
    ''' Every value for these TSC entry points goes across as an ANSI string, even coordinates,
    ''' sizes and counts. Callers therefore format numbers as text such as "60" or "3".
    ''' </summary>
    Private Declare Ansi Sub openport Lib "tsclib.dll" Alias "openport" (<MarshalAs(UnmanagedType.LPStr)> ByVal PrinterName As String)
    Private Declare Ansi Sub closeport Lib "tsclib.dll" Alias "closeport" ()
    Private Declare Ansi Sub sendcommand Lib "tsclib.dll" Alias "sendcommand" (ByRef command As String)
    Private Declare Ansi Sub setup Lib "tsclib.dll" Alias "setup" (<MarshalAs(UnmanagedType.LPStr)> ByVal LabelWidth As String, <MarshalAs(UnmanagedType.LPStr)> ByVal LabelHeight As String, <MarshalAs(UnmanagedType.LPStr)> ByVal Speed As String, <MarshalAs(UnmanagedType.LPStr)> ByVal Density As String, <MarshalAs(UnmanagedType.LPStr)> ByVal Sensor As String, <MarshalAs(UnmanagedType.LPStr)> ByVal Vertical As String, <MarshalAs(UnmanagedType.LPStr)> ByVal Offset As String)
    Private Declare Ansi Sub downloadpcx Lib "tsclib.dll" Alias "downloadpcx" (ByRef Filename As String, ByRef ImageName As String)
    Private Declare Ansi Sub barcode Lib "tsclib.dll" Alias "barcode" (<MarshalAs(UnmanagedType.LPStr)> ByVal X As String, <MarshalAs(UnmanagedType.LPStr)> ByVal Y As String, <MarshalAs(UnmanagedType.LPStr)> ByVal CodeType As String, <MarshalAs(UnmanagedType.LPStr)> ByVal Height As String, <MarshalAs(UnmanagedType.LPStr)> ByVal Readable As String, <MarshalAs(UnmanagedType.LPStr)> ByVal Rotation As String, <MarshalAs(UnmanagedType.LPStr)> ByVal Narrow As String, <MarshalAs(UnmanagedType.LPStr)> ByVal Wide As String, <MarshalAs(UnmanagedType.LPStr)> ByVal Code As String)
    Private Declare Ansi Sub printerfont Lib "tsclib.dll" Alias "printerfont" (ByRef X As String, ByRef Y As String, ByRef FontName As String, ByRef Rotation As String, ByRef Xmul As String, ByRef Ymul As String, ByRef Content As String)
    ''' <summary>
    ''' The managed name ClearBuffer_tsc is bound to the library's clearbuffer export, which empties
    ''' the label image before new drawing commands.
    ''' </summary>
    Private Declare Ansi Sub ClearBuffer_tsc Lib "tsclib.dll" Alias "clearbuffer" ()
    Private Declare Ansi Sub printlabel Lib "tsclib.dll" Alias "printlabel" (<MarshalAs(UnmanagedType.LPStr)> ByVal NumberOfSet As String, <MarshalAs(UnmanagedType.LPStr)> ByVal NumberOfCopy As String)
    Private Declare Ansi Sub formfeed Lib "tsclib.dll" Alias "formfeed" ()
    Private Declare Ansi Sub nobackfeed Lib "tsclib.dll" Alias "nobackfeed" ()
    ''' <summary>
    ''' Unlike the other TSC calls, windowsfont takes integer dot coordinates, height, rotation and
    ''' style, and renders the text with a named Windows font face, so Korean text can print.
    ''' </summary>
    Private Declare Ansi Sub windowsfont Lib "tsclib.dll" Alias "windowsfont" (ByVal X As Integer, ByVal Y As Integer, ByVal FontHeight As Integer, ByVal Rotation As Integer, ByVal fontstyle As Integer, ByVal fontunderline As Integer, <MarshalAs(UnmanagedType.LPStr)> ByVal FaceName As String, <MarshalAs(UnmanagedType.LPStr)> ByVal TextContent As String)

    ''' <summary>
    ''' These are Windows spooler functions with printer handles held in 32-bit integers. The
    ''' A-suffixed aliases take ANSI strings, and StartDocPrinter receives a DOCINFO structure by
    ''' reference.
    ''' </summary>
    Private Declare Function ClosePrinter Lib "winspool.drv" (ByVal hPrinter As Int32) As Int32
    Private Declare Function EndDocPrinter Lib "winspool.drv" (ByVal hPrinter As Int32) As Int32
    Private Declare Function EndPagePrinter Lib "winspool.drv" (ByVal hPrinter As Int32) As Int32
    Private Declare Function OpenPrinter Lib "winspool.drv" Alias "OpenPrinterA" (<MarshalAs(UnmanagedType.LPStr)> ByVal pPrinterName As String, ByRef phPrinter As Int32, ByVal pDefault As Int32) As Int32
    Private Declare Function StartDocPrinter Lib "winspool.drv" Alias "StartDocPrinterA" (ByVal hPrinter As Int32, ByVal Level As Int32, ByRef pDocInfo As DOCINFO) As Int32
    Private Declare Function StartPagePrinter Lib "winspool.drv" (ByVal hPrinter As Int32) As Int32
    Private Declare Function WritePrinter Lib "winspool.drv" (ByVal hPrinter As Int32, <MarshalAs(UnmanagedType.LPStr)> ByVal pBuf As String, ByVal cdBuf As Int32, ByRef pcWritten As Int32) As Int32
    ''' <summary>
    ''' The printer name is passed on exactly as given; unlike BarCodePrint, no DefaultPrtName
    ''' fallback is applied here.
    ''' </summary>
    Public Sub QcBarcodePrint(pMethod As Integer, pPrinter As String, barNumber As String, midMyung As String)
        'Argument
        ' pMethod : 출력 방식
        ' Pprinter : 출력 대상프린터
        ' barNumber  : 바코드 번호
        Dim lbQcBarcode As New Lab.LabQCBarcode(pMethod, pPrinter, barNumber, midMyung)
        lbQcBarcode.Print()
    End Sub
    ''' <summary>
    ''' A blank or whitespace-only printer name is replaced with DefaultPrtName. All arguments then
    ''' go unchanged to Lab.LabBarcode, which does the layout and printing.
    ''' </summary>
    Public Sub BarCodePrint(ByVal pMethod As Integer, ByVal pPrinter As String, ByVal Chart As String, ByVal Suname As String, ByVal Sex As String, ByVal Nai As String, ByVal Ymd As String, ByVal Sampletype As String, ByVal BarNumber As String, ByVal Slip As String, Optional ByVal MidMyung As String = "", Optional ByVal Doctor As String = "", Optional ByVal Weibgu As String = "", Optional ByVal Byungsil As String = "", Optional ByVal Jinchal As String = "", Optional ByVal ExamMyung As String = "", Optional ByVal barType As String = "")
        '----------------------------------------------------------------------------------------
        'Purpose    : 입원실일원화 바코드 및 외래 바코드 모듈
        '           : 채혈실일원화 바코드 및 외래 바코드 모듈
        'Arguement  : pMethod           - 보고서포맷번호(기본값=숫자,문자형태)
        '           : pPrinter          - 출력할 프린터명
        '           : Chart             - 환자의 챠트번호
        '           : Suname            - 성명
        '           : Sex               - 성별/나이 또는 나이
        '           : Ymd               - 접수일자
        '           : Sampletype        - 검체종류명 또는 코드
        '           : BarNumber         - 바코드번호(접수번호에 검체번호를 추가한 형태)
        '           : Slip              - 접수분,수진자/접수번호/진찰구분 정보
        '           : MidMyung          - 혈액, 채혈실 일원화 소변용 (임시)
        '           : Doctor            - 검사의뢰의사코드
        '           : Weibgu            - 입원,외래 구분       (0:지정치 않음 1:입원 2:외래)
        '           : Byungsil          - 병실정보
        '           : Jinchal           - 진찰과 및 의사
        '           : ExamMyung         - 의뢰검체 및 검사항목
        '           : barType           - 바코드 유형
        '----------------------------------------------------------------------------------------
        pPrinter = If(Trim(pPrinter) = "", DefaultPrtName, pPrinter)

        Dim lbBarcode As New Lab.LabBarcode(pMethod, pPrinter, Chart, Suname, Sex, Nai, Ymd, Sampletype, BarNumber, Slip, MidMyung, Doctor, Weibgu, Byungsil, Jinchal, ExamMyung, barType)
        lbBarcode.Print()
        Exit Sub
    End Sub
    Public Sub PatientSafeBarCodePrint(pMethod As Integer, pPrinter As String, BarNumber As String, HosName As String, HosTel As String)
        ' Changing the working directory to the startup folder makes any relative path used during
        ' the following TSC calls resolve against the program's folder.
        ChDir(Windows.Forms.Application.StartupPath)
        pPrinter = IIf(Trim(pPrinter) = "", DefaultPrtName, pPrinter)
        PatientSafeBarcodePrintType0(pMethod, pPrinter, BarNumber, HosName, HosTel)
    End Sub
    ''' <summary>
    ''' Prints a single Code 39 label of BarNumber. pMethod 2 gives a 60x40 label with the bar at
    ''' (70,120); any other value gives a 50x25 label with the bar at (50,60).
    ''' </summary>
    Public Sub PatientSafeBarcodePrintType0(ByVal pMethod As Integer, ByVal pPrinter As String, ByVal BarNumber As String, HosName As String, HosTel As String)
        Dim Height As String, Width As String
        Dim CodeType As String, Speed As String, Density As String, Sensor As String, Vertical As String, Offset As String
        Dim X As String, Y As String, Narrow As String, Wide As String, Readable As String, Rotation As String

        ' The port must be opened before any buffer or setup call, and it is released again by
        ' closeport at the end.
        Call TscOpenPort(pPrinter)

        Call ClearBuffer_tsc()

        Select Case pMethod
            Case 2
                Width = "60" '라벨지 가로
                Height = "40"    '라벨지 세로
                Speed = "3"  '인식속도3, 속도가 느릴수록 인식이 잘됨 /defaut:2  (0~8)
                Density = "13" '프린터 농도 / defaut:10 (0~15)
                Sensor = "0" '0:no gap 1:gap
                Vertical = "3"   '간격 default=2
                Offset = "0" '작게할수록 위로  default=0
                ' Height holds the label height only until this setup call. It is then reused for
                ' the bar height of 63, so setup has to run before that reassignment.
                Call setup(Width, Height, Speed, Density, Sensor, Vertical, Offset) '세로


                X = "70"     '가로
                Y = "120"    '세로
                CodeType = "39"
                Height = "63"
                Readable = "2"
                Rotation = "0"
                ' The narrow and wide bar widths of 2 and 5 set the Code 39 bar ratio. They are
                ' identical in both layouts, so only the label size and barcode position differ.
                Narrow = "2"
                Wide = "5"

                Call barcode(X, Y, CodeType, Height, Readable, Rotation, Narrow, Wide, BarNumber)


            Case Else
                Width = "50" '라벨지 가로
                Height = "25"    '라벨지 세로
                Speed = "3"  '인식속도3, 속도가 느릴수록 인식이 잘됨 /defaut:2  (0~8)
                Density = "13" '프린터 농도 / defaut:10 (0~15)
                Sensor = "0" '0:no gap 1:gap
                Vertical = "3"   '간격 default=2
                Offset = "0" '작게할수록 위로  default=0
                Call setup(Width, Height, Speed, Density, Sensor, Vertical, Offset) '세로


                X = "50"     '가로
                Y = "60"    '세로
                CodeType = "39"
                Height = "63"
                Readable = "2"
                Rotation = "0"
                Narrow = "2"
                Wide = "5"

                Call barcode(X, Y, CodeType, Height, Readable, Rotation, Narrow, Wide, BarNumber)

        End Select

        ' One set of one copy is printed; patient-safety labels ignore any copy count.
        Call printlabel("1", "1")

        Call closeport()

    End Sub

    Public Function MixPrintBarcode(ByVal pMethod As String, ByVal pMaesu As String, ByVal pPrinter As String, ByVal Chart As String, ByVal Suname As String, ByVal Ymd As String, ByVal Sex As String, ByVal Age As String, ByVal bsCode As String, ByVal Jinchal As String, ByVal flCode As String, ByVal flMyung As String, ByVal codeRecord As String(), Optional ByVal Weibgu As String = "", Optional ByVal time As String = "") As Boolean
        ' The printer comes from WSREC.SuakBarCodePrinter, or DefaultPrtName when that is blank.
        ' Whatever pPrinter the caller passed is overwritten.
        pPrinter = IIf(String.IsNullOrWhiteSpace(modCommon.WSREC.SuakBarCodePrinter), DefaultPrtName, modCommon.WSREC.SuakBarCodePrinter)
        ' GetCopies returns an Integer that is stored back into the string, so "" or "0" becomes
        ' "1" and "3" stays "3".
        pMaesu = GetCopies(pMaesu)
        ' The trimmed code chooses the layout: "1", "2", "4" and "5" each have their own routine,
        ' and "6" is the 50x25 big-font label. Any other value, including blank or "3", falls to
        ' Type0.
        Select Case Trim(pMethod)
            Case "1"
                Return MixPrintBarcodeType1(pMethod, pMaesu, pPrinter, Chart, Suname, Ymd, Sex, Age, bsCode, Jinchal, flCode, flMyung, codeRecord, Weibgu, time)
            Case "2"
                Return MixPrintBarcodeType2(pMethod, pMaesu, pPrinter, Chart, Suname, Ymd, Sex, Age, bsCode, Jinchal, flCode, flMyung, codeRecord, Weibgu, time)
            Case "4"
                Return MixPrintBarcodeType4(pMethod, pMaesu, pPrinter, Chart, Suname, Ymd, Sex, Age, bsCode, Jinchal, flCode, flMyung, codeRecord, Weibgu, time)
            Case "5"
                Return MixPrintBarcodeType5(pMethod, pMaesu, pPrinter, Chart, Suname, Ymd, Sex, Age, bsCode, Jinchal, flCode, flMyung, codeRecord, Weibgu, time)
            Case "6"
                ' The big-font and custom layouts are called as BarcodeType.Exam, take no flCode,
                ' and get an empty string in place of the argument that follows Weibgu.
                Return Print50x25BigFontBarcode(BarcodeType.Exam, pMaesu, pPrinter, Chart, Suname, Ymd, Sex, Age, bsCode, Jinchal, codeRecord, Weibgu, "", flMyung, time)
            Case "C" ' 커스텀 테스트용
                Return PrintCustomTscBarcode(BarcodeType.Exam, pMaesu, pPrinter, Chart, Suname, Ymd, Sex, Age, bsCode, Jinchal, codeRecord, Weibgu, "", flMyung)
            Case Else
                Return MixPrintBarcodeType0(pMethod, pMaesu, pPrinter, Chart, Suname, Ymd, Sex, Age, bsCode, Jinchal, flCode, flMyung, codeRecord, Weibgu, time)
        End Select

    End Function

    ''' <summary>
    ''' Val reads only the leading number, so non-numeric text gives 0, which Math.Max raises to 1.
    ''' A fraction is rounded when the Double is converted to Integer, so "2.7" yields 3.
    ''' </summary>
    Private Function GetCopies(maesu As String) As Integer
        Return Math.Max(Val(maesu), 1)
    End Function

    ''' <summary>
    ''' PMethodSub "Y" selects the dosage-usage path and any other value selects the prescription
    ''' list. True is returned whatever the chosen routine does.
    ''' </summary>
    Public Function YakgukBarcode(ByVal args As YakgukPrintBarcodeArgs)
        If args.PMethodSub = "Y" Then
            YakgukPrintBarcodeYongbub(args)
        Else
            YakgukPrintBarcode(args)
        End If
        Return True
    End Function
    Public Function YakgukPrintBarcode(ByVal args As YakgukPrintBarcodeArgs)
        'Purpose    : 약국 외래 처방 프로그램에서 사용되는 바코드 (크기: 가로 60,  세로 40)
        'Arguement  : Chart             - 환자의 챠트번호
        '           : Ymd               - 처방일자
        '           : Weibgu            - 입원,외래 구분
        '           : BsCode            - 병실코드
        '           : Jinchal           - 진찰과
        '           : Records           - 약품명/일투/회수/총투/용법 배열

        args.Records.Insert(0, New YakgukBarcodeRecord())

        ' Name, birthday and sex are looked up by chart number, and the age is computed as of the
        ' prescription date rather than today.
        Dim wRec = WjData.GetModel(args.Chart, "wj_suname, wj_birthday, wj_sex", Nothing, False)
        Dim age = modCommon.AgeCalculate2(args.Ymd, wRec.birthday)

        Dim pageLineCount = 10  'modLine
        ' Rows start at y=60 and step by 24 dots, so ten rows end at y=276 on the 40 mm label.
        Dim lineHeight As Integer = 24
        Dim Multiplier = 12
        Dim sizeInName = (60, 40)
        Dim lastIndex = args.Records.Count - 1
        ' The page count is the ceiling of records over ten: 23 records gives 2 plus 1 for the
        ' remainder, so 3 pages, while 20 gives exactly 2. With no records pmax is forced to 1, so
        ' a header-only label still prints.
        Dim pmax = lastIndex \ pageLineCount
        If lastIndex Mod pageLineCount <> 0 Then pmax += 1
        If pmax = 0 Then pmax = 1
        For pIndex = 1 To pmax
            Dim patientName = wRec.suname
            ' Each page is its own complete job (open, setup, clear, draw, print, close), so a
            ' failure partway through leaves earlier pages already printed.
            Call TscOpenPort(args.PrinterName)

            Call setup("60", "40", "3", "13", "0", "3", "-2") '세로
            Call ClearBuffer_tsc()


            Call windowsfont(2, 3, 23, 0, 2, 0, "돋움", "일자:")
            ' Mid drops the first two characters and keeps six digits, which Format then prints as
            ' three two-digit groups joined by dashes.
            Call windowsfont(60, 3, 23, 0, 2, 0, "돋움", Format(Val(Mid(args.Ymd, 3, 6)), "00-00-00"))
            If Trim(args.Weibgu) = "2" Then
                Call windowsfont(164, 3, 23, 0, 2, 0, "돋움", "외래환자")
            Else
                Call windowsfont(164, 3, 23, 0, 2, 0, "돋움", "병실:")
                If Trim(args.BsCode) <> "" Then
                    ' The first seven characters of the room code are read as a number and split
                    ' as 3/4 digits, so "1230456" prints as "123/0456"; leading zeros lost by Val
                    ' are padded back.
                    Call windowsfont(222, 3, 23, 0, 2, 0, "돋움", Format(Val(Left(args.BsCode, 7)), "000/0000"))
                End If
            End If
            Call windowsfont(325, 3, 23, 0, 2, 0, "돋움", "진찰:")
            Call windowsfont(382, 3, 23, 0, 2, 0, "돋움", args.Jinchal)
            Call windowsfont(425, 3, 23, 0, 2, 0, "돋움", "P:" & pIndex)

            Call windowsfont(2, 27, 23, 0, 2, 0, "돋움", "차트:")
            Call windowsfont(60, 27, 23, 0, 2, 0, "돋움", args.Chart)

            Call windowsfont(164, 27, 23, 0, 2, 0, "돋움", "성명:")
            Call windowsfont(222, 27, 23, 0, 2, 0, "돋움", patientName)
            Call windowsfont(325, 27, 23, 0, 2, 0, "돋움", "성/나이:")
            Call windowsfont(418, 27, 23, 0, 2, 0, "돋움", wRec.sex & "/" & age)

            Call windowsfont(2, 42, 23, 0, 2, 0, "돋움", "-------------------------------------------------")

            Dim yLine = 60
            For i = 1 To pageLineCount
                ' This maps a page row to a record index: page 2, row 1 reads record 11. On the
                ' last page the loop exits as soon as the index passes lastIndex.
                Dim pIndexDirect = (pIndex - 1) * pageLineCount + i
                If pIndexDirect > lastIndex Then
                    Exit For
                End If
                Dim rec = args.Records(pIndexDirect)
                Dim ysName = TruncateString(rec.YsMyung, 200)
                Call windowsfont(2, yLine, 23, 0, 2, 0, "돋움", ysName)
                ' With PMethodSub "Y" only drug names print; the daily dose, frequency, total and
                ' usage columns at x=340 and x=440 are left out.
                If args.PMethodSub <> "Y" Then
                    Call windowsfont(340, yLine, 23, 0, 2, 0, "돋움", rec.Ilto & "/" & rec.Haesu & "/" & rec.Chongto)
                    Call windowsfont(440, yLine, 23, 0, 2, 0, "돋움", Trim(rec.Yongbup))
                End If
                yLine += lineHeight
            Next
            ' Maesu sets the copy count for each page, so every page prints that many times.
            Call printlabel("1", CStr(args.Maesu))
            Call closeport()
        Next
        Return True
    End Function

    Public Function YakgukPrintBarcodeYongbub(ByVal args As YakgukPrintBarcodeArgs)
        Dim Chart = args.Chart
        Dim wjChart As String = ""
        Dim pBoardMix As JiwonRecords.MixPrintRecord
        pBoardMix = New JiwonRecords.MixPrintRecord
        ' Both arrays start with a single element, index 0, before the record is handed to
        ' ToyakSelect.
        ReDim pBoardMix.mixR(0)
        ReDim pBoardMix.codeRecord(0)
        ' wjChart is always empty here, so the block runs whenever the trimmed chart number is not
        ' blank.
        If Trim$(wjChart) <> Trim$(Chart) Then
            ' Up to four pages are requested from ToyakSelect, and the loop stops at the first
            ' page for which it returns False.
            For pIndex = 1 To 4
                If Not ToyakSelect(args, pBoardMix, pIndex) Then
                    Exit For
                End If
            Next
            Trim$(Chart)
        End If
        Return True
    End Function
End Class
