Imports System.IO
Imports soldaRia
Imports pelnodexModCommon

''' <summary>
''' Label entry points (clsBarcode): each calls one public call with the values given on the command line. The
''' label rows (codeRecord) are the lines of a text file, fixed-width: code 1-8, name 9-208, amount 209-216,
''' count 217-219, the rest from 220. A value left out is "".
''' </summary>
Partial Public Module Entries
    Private Function A(args As String(), i As Integer) As String
        Return If(i < args.Length, args(i), "")
    End Function

    ''' <summary>The rows of a label from a file; index 0 stays unused, as the routines expect.</summary>
    Private Function Rows(file As String) As String()
        Return {""}.Concat(System.IO.File.ReadAllLines(file)).ToArray()
    End Function

    Private Sub Report(ok As Boolean)
        Console.WriteLine("Result: " & ok)
    End Sub

    ''' <summary>MixPrintBarcode method maesu chart suname ymd sex age bsCode jinchal flCode flMyung rowsFile [weibgu] [time]</summary>
    Public Sub MixPrintBarcode(args As String())
        Report(New clsBarcode().MixPrintBarcode(A(args, 0), A(args, 1), "", A(args, 2), A(args, 3), A(args, 4), A(args, 5), A(args, 6), A(args, 7), A(args, 8), A(args, 9), A(args, 10), Rows(A(args, 11)), A(args, 12), A(args, 13)))
    End Sub

    ''' <summary>ToyakMixPrintBarcode method maesu printer chart suname ymd sex age bsCode jinchal rowsFile [weibgu] [methodSub]</summary>
    Public Sub ToyakMixPrintBarcode(args As String())
        Report(New clsBarcode().ToyakMixPrintBarcode(A(args, 0), A(args, 1), A(args, 2), A(args, 3), A(args, 4), A(args, 5), A(args, 6), A(args, 7), A(args, 8), A(args, 9), Rows(A(args, 10)), A(args, 11), A(args, 12)))
    End Sub

    ''' <summary>JusaPrintBarcode method maesu chart suname ymd sex age bsCode jinchal flCode flMyung rowsFile [weibgu] [time]</summary>
    Public Sub JusaPrintBarcode(args As String())
        Report(New clsBarcode().JusaPrintBarcode(A(args, 0), A(args, 1), "", A(args, 2), A(args, 3), A(args, 4), A(args, 5), A(args, 6), A(args, 7), A(args, 8), A(args, 9), A(args, 10), Rows(A(args, 11)), A(args, 12), A(args, 13)))
    End Sub

    ''' <summary>
    ''' YakgukBarcode methodSub maesu printer chart suname sex age ymd weibgu bsCode jinchal drugsFile; each line of
    ''' the file one drug: name|ilto|haesu|chongto|yongbup|hCode.
    ''' </summary>
    Public Sub YakgukBarcode(args As String())
        Dim drugs = System.IO.File.ReadAllLines(A(args, 11)).Select(Function(l) l.Split("|"c)).Select(Function(f) New YakgukBarcodeRecord With {
            .YsMyung = f(0), .Ilto = Val(f(1)), .Haesu = CInt(Val(f(2))), .Chongto = Val(f(3)), .Yongbup = f(4), .HCode = f(5), .Ymd = A(args, 7)}).ToList()
        Report(New clsBarcode().YakgukBarcode(New YakgukPrintBarcodeArgs With {.PMethodSub = A(args, 0), .Maesu = CInt(Val(A(args, 1))), .PrinterName = A(args, 2),
            .Chart = A(args, 3), .Suname = A(args, 4), .Sex = A(args, 5), .Age = A(args, 6), .Ymd = A(args, 7), .Weibgu = A(args, 8), .BsCode = A(args, 9),
            .Jinchal = A(args, 10), .Records = drugs}))
    End Sub

    ''' <summary>CheopPrintBarcode chart suname ymd sex age bsCode jinchal name ilto haesu yongbup (setting 0002/100)</summary>
    Public Sub CheopPrintBarcode(args As String())
        Report(New clsBarcode().CheopPrintBarcode(A(args, 0), A(args, 1), A(args, 2), A(args, 3), A(args, 4), A(args, 5), A(args, 6), A(args, 7), Val(A(args, 8)), CInt(Val(A(args, 9))), A(args, 10)))
    End Sub

    ''' <summary>ChartBarCode chart suname bsCode [maesu] (setting 0002/31)</summary>
    Public Sub ChartBarCode(args As String())
        Report(New clsBarcode().ChartBarCode(A(args, 0), A(args, 1), A(args, 2), CInt(Val(A(args, 3)))))
    End Sub

    ''' <summary>PrintCustomCartBarcode chart maesu (setting 0002/31, layout P+weibgu)</summary>
    Public Sub PrintCustomCartBarcode(args As String())
        Report(New clsBarcode().PrintCustomCartBarcode(A(args, 0), CInt(Val(A(args, 1)))))
    End Sub

    ''' <summary>PatientSafeBarCodePrint method printer barNumber hosName hosTel</summary>
    Public Sub PatientSafeBarCodePrint(args As String())
        Call New clsBarcode().PatientSafeBarCodePrint(CInt(Val(A(args, 0))), A(args, 1), A(args, 2), A(args, 3), A(args, 4))
    End Sub
End Module

Partial Public Module Entries
    ''' <summary>
    ''' NameBandPrint site method left chart yuhyung suname bsCode sex age [ibYmd] [weibgu] [hosName] [hosTel] [esGrade]
    ''' [patStatus]: the workstation's name-band settings (nameBand_site, _method, _left) set as given, the printer
    ''' from SuClient.ini (nameBand_printer).
    ''' </summary>
    Public Sub NameBandPrint(args As String())
        modCommon.WSREC.nameBand_site = A(args, 0)
        modCommon.WSREC.nameBand_method = A(args, 1)
        modCommon.WSREC.nameBand_left = CInt(Val(A(args, 2)))
        Report(New clsBarcode().NameBandPrint("", "", A(args, 3), A(args, 4), A(args, 5), A(args, 6), A(args, 7), A(args, 8), modCommon.APPPATH, "", "",
                                              A(args, 11), A(args, 12), A(args, 13), A(args, 14), A(args, 9), If(A(args, 10) = "", "1", A(args, 10))))
    End Sub

    ''' <summary>CustomNameBandPrint chart weibgu (layout O+weibgu, the name-band printer)</summary>
    Public Sub CustomNameBandPrint(args As String())
        Report(New clsBarcode().CustomNameBandPrint(A(args, 0), A(args, 1)))
    End Sub

    ''' <summary>NameBandPrintType kind printer chart yuhyung suname bsCode sex age method left birthDay ibYmd: NameBandPrintType4, 5, 9 or F as kind says</summary>
    Public Sub NameBandPrintType(args As String())
        Report(CallByName(New clsBarcode(), "NameBandPrintType" & A(args, 0), CallType.Method, A(args, 1), A(args, 2), A(args, 3), A(args, 4), A(args, 5), A(args, 6), A(args, 7),
                          modCommon.APPPATH, A(args, 8), CInt(Val(A(args, 9))), A(args, 10), A(args, 11)))
    End Sub

    ''' <summary>NameBandPrintTypeZ0 printer chart yuhyung suname bsCode sex age method birthDay hosName hosTel esGrade patStatus barcode(Y)</summary>
    Public Sub NameBandPrintTypeZ0(args As String())
        Report(New clsBarcode().NameBandPrintTypeZ0(A(args, 0), A(args, 1), A(args, 2), A(args, 3), A(args, 4), A(args, 5), A(args, 6), modCommon.APPPATH, A(args, 7), 0,
                                                    A(args, 8), A(args, 9), A(args, 10), A(args, 11), A(args, 12), A(args, 13) = "Y"))
    End Sub
End Module
