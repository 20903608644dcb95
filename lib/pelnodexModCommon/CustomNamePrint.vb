''' <summary>One item of a user-designed band or label layout: a text or the chart barcode at a position.</summary>
Public Class CustomNamePrintItem
    Public Property text As String = ""
    Public Property xValue As Integer
    Public Property yValue As Integer
    Public Property fontSize As Integer
    Public Property barCode As Boolean
End Class

''' <summary>The user-designed layouts (table customnameprint), by code: "O"+weibgu name bands, "P"+weibgu patient labels.</summary>
Public Class CustomNamePrintRepository
    Public Shared Function GetNpListByCode(pCode As String) As List(Of CustomNamePrintItem)
        Dim dt = modCommon.SelectRows("SELECT np_text, np_x, np_y, np_fontsize, np_barcode FROM customnameprint WHERE np_code = @p0 ORDER BY np_seq", pCode)
        Return dt.Rows.Cast(Of DataRow)().Select(Function(r) New CustomNamePrintItem With {
            .text = r("np_text") & "", .xValue = CInt(r("np_x")), .yValue = CInt(r("np_y")),
            .fontSize = CInt(r("np_fontsize")), .barCode = r("np_barcode") & "" = "Y"}).ToList()
    End Function
End Class

''' <summary>
''' Fills a layout item's text with the patient's values: {chart}, {suname}, {yuhyung}, {sex}, {age}, {birthday}
''' (yyyy-MM-dd), {ibymd} (yyyy-MM-dd), {bscode} (ward and room) and {weibgu}. With pValChart the chart number
''' is shown without leading zeros, as the name bands show it.
''' </summary>
Public Class CustomNamePrintParse
    Private ReadOnly values As Dictionary(Of String, String)

    Public Sub New(chart As String, suname As String, yuhyung As String, sex As String, age As Integer, birthday As String,
                   ibYmd As String, bsCode As String, weibgu As String, pValChart As Boolean)
        values = New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase) From {
            {"chart", If(pValChart, CStr(Val(chart)), chart)}, {"suname", suname}, {"yuhyung", yuhyung}, {"sex", sex},
            {"age", CStr(age)}, {"birthday", modCommon.sFormat(birthday, "0000-00-00")}, {"ibymd", modCommon.sFormat(ibYmd, "0000-00-00")},
            {"bscode", clsIt.GetBsCodeStr_DongSil(bsCode)}, {"weibgu", weibgu}}
    End Sub

    Public Function GetText(text As String) As String
        Return System.Text.RegularExpressions.Regex.Replace(text & "", "\{(\w+)\}", Function(m) If(values.ContainsKey(m.Groups(1).Value), values(m.Groups(1).Value) & "", m.Value))
    End Function
End Class
