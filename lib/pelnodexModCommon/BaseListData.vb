''' <summary>The clinic's option lists (table baselist): an option is on when its row is there; some rows carry a value.</summary>
Public Class clsBaseList
    Public Shared Function Exists(pGubun As String, pCode As String) As Boolean
        Return modCommon.SelectRows("SELECT 1 FROM baselist WHERE bl_gubun = @p0 AND bl_code = @p1", pGubun, pCode).Rows.Count > 0
    End Function

    ''' <summary>The value of an option; "" when it is not there.</summary>
    Public Shared Function Value(pGubun As String, pCode As String) As String
        Dim dt = modCommon.SelectRows("SELECT bl_value FROM baselist WHERE bl_gubun = @p0 AND bl_code = @p1", pGubun, pCode)
        Return If(dt.Rows.Count = 0, "", Trim(dt.Rows(0)(0) & ""))
    End Function
End Class

''' <summary>The options the label jobs read, by list.</summary>
Public Class BaseListData
    Public Class 처방바코드
        ''' <summary>
        ''' The custom layout of a label (code: the BarcodeType's number), its value
        ''' "MyungWidth,FontSize,LineCount,YTerm,ToyakX,YongbupX"; a field left out is 200, 23, 7 or 0.
        ''' </summary>
        Public Shared Function GetSettings(barType As BarcodeType) As BarcodeCustomSettings
            Dim v = Split(clsBaseList.Value("처방바코드", CStr(CInt(barType))), ",")
            Dim n = Function(i As Integer, d As Integer) If([get](v, i) = "", d, CInt(Val([get](v, i))))
            Return New BarcodeCustomSettings With {.MyungWidth = n(0, 200), .FontSize = n(1, 23), .LineCount = n(2, 7), .YTerm = n(3, 0), .ToyakX = n(4, 0), .YongbupX = n(5, 0)}
        End Function
    End Class

    Public Class 병동
        ''' <summary>Medication labels leave out the birth-date line.</summary>
        Public Shared ReadOnly Property 투약바코드생년월일제외 As Boolean
            Get
                Return clsBaseList.Exists("병동", "투약바코드생년월일제외")
            End Get
        End Property
    End Class

    Public Class 바코드
        ''' <summary>Size of the custom patient label, "WxH" in mm.</summary>
        Public Shared ReadOnly Property 환자바코드CustomSize As String
            Get
                Return clsBaseList.Value("바코드", "환자바코드CustomSize")
            End Get
        End Property
    End Class
End Class
