Imports pelnodexModCommon
Imports pelnodexModels

Partial Public Module Entries
    ''' <summary>
    ''' The prescription of a visit: Prescription chart yyyymmdd clinic weibgu yuhyung room [show] [preview] [form=X]
    ''' [barcode] [gyobu=N] [pages=N]. It prints at once (preview: previews) in the layout that [SuRec] ChurbangPrtProg
    ''' char 3 selects, form=X replacing that char and barcode turning char 15 (2D barcode) to Y; show opens the
    ''' frmChPrint dialog instead. gyobu picks one issue number, pages the number of copies.
    ''' </summary>
    Public Sub Prescription(args As String())
        Dim sn As New reSnRecord With {.Chart = args(0), .Ymd = args(1), .Saup = args(2), .Weibgu = args(3), .Yuhyung = args(4), .Jinchal = args(5)}
        Dim switches = args.Skip(6).ToList()
        Dim opt = Function(name As String) switches.Where(Function(a) a.StartsWith(name & "=", StringComparison.OrdinalIgnoreCase)).Select(Function(a) a.Substring(name.Length + 1)).FirstOrDefault()
        Dim settings = modCommon.WSREC
        Dim prog = settings.ChurbangPrtProg
        If opt("form") <> "" Then Mid(prog, 3, 1) = opt("form")
        If switches.Contains("barcode") Then Mid(prog, 15, 1) = "Y"
        settings.ChurbangPrtProg = prog
        Call New soldaRia.clsChPrint().chPrint(modCommon.myCon, settings, modCommon.WKSREC, sn, CurrentUser, switches.Contains("show"),
                                                CLng(Val(opt("gyobu"))), 0, CInt(Val(opt("pages"))), Nothing, switches.Contains("preview"), modCommon.BasePath)
    End Sub
End Module
