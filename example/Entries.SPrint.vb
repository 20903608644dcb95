Imports pelnodexModCommon
Imports pelnodexModels.Cs2002
Imports soldaRia.SPrint.Controller

Partial Public Module Entries
    Private Function Rows(Of T)(sql As String, chart As String, ymd As String) As T
        Dim found = modCommon.DpQuery(Of T)(modCommon.myCon, sql, New With {chart, ymd}, modCommon.WSREC.DBDir)
        If Not found.Any() Then Throw New ArgumentException("no " & GetType(T).Name & " row for chart " & chart & " on " & ymd)
        Return found.First()
    End Function

    ''' <summary>OpRecord chart yyyyMMdd: prints the surgery record (수술기록) of the operation (tables operation, opsub).</summary>
    Public Sub OpRecord(args As String())
        Dim op = Rows(Of OperationModel)("SELECT op_chart, op_suname, op_sex, op_age, op_symd AS op_ymd, op_doctorname, op_bscode FROM operation WHERE op_chart = @chart AND op_symd = @ymd", args(0), args(1))
        Dim os = Rows(Of OperationSubModel)("SELECT * FROM opsub WHERE os_chart = @chart AND os_ymd = @ymd", args(0), args(1))
        Dim ctr As New SprPrintController(eSprPrint.수술기록_OpRecord)
        ctr.AddValues.수술기록OPRecord(op, os)
        ctr.PrintAll()
    End Sub

    ''' <summary>PrevOpRecord chart yyyyMMdd: prints the earlier surgery record (과거수술기록) of the operation (tables operation, sot).</summary>
    Public Sub PrevOpRecord(args As String())
        Dim op = Rows(Of Operation)("SELECT * FROM operation WHERE op_chart = @chart AND op_symd = @ymd", args(0), args(1))
        Dim sot = Rows(Of Sot)("SELECT * FROM sot WHERE sot_chart = @chart AND sot_symd = @ymd", args(0), args(1))
        Dim ctr As New SprPrintController(eSprPrint.과거수술기록_OpRecord)
        ctr.AddValues.수술기록PrevOPRecord(op, sot)
        ctr.PrintAll()
    End Sub

    ''' <summary>DialysisRecord chart yyyyMMdd: prints the dialysis record (투석실검사결과) of the visit (tables gd, toorecord).</summary>
    Public Sub DialysisRecord(args As String())
        Dim gd = Rows(Of Gd)("SELECT * FROM gd WHERE gd_chart = @chart AND gd_ymd = @ymd", args(0), args(1))
        Dim tr = Rows(Of TooRecord)("SELECT * FROM toorecord WHERE tr_chart = @chart AND tr_ymd = @ymd", args(0), args(1))
        Dim ctr As New SprPrintController(eSprPrint.투석실검사결과)
        ctr.toosuk.SetPirntData(gd, tr)
        ctr.PrintAll()
    End Sub
End Module
