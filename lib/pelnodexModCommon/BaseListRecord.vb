''' <summary>The clinic's options (table baselist, clsBaseList) as modCommon.BaseListR gives them to the prescription, by list.</summary>
Public Class BaseListRecord
    Public ReadOnly 출력 As New 출력설정
    Public ReadOnly 실손보험청구 As New 실손보험청구설정

    Public Class 출력설정
        ''' <summary>The patient's phone number is printed on the prescription.</summary>
        Public ReadOnly Property 처방전전화번호출력 As Boolean
            Get
                Return clsBaseList.Exists("출력", "처방전전화번호출력")
            End Get
        End Property
    End Class

    Public Class 실손보험청구설정
        ''' <summary>The insurer private-insurance claims (실손보험청구) send the prescription image to; "" when none.</summary>
        Public ReadOnly Property CIcorpName As String
            Get
                Return clsBaseList.Value("실손보험청구", "CIcorpName")
            End Get
        End Property
    End Class
End Class
