''' <summary>The host's base settings (기초자료) as modCommon.BaseListR holds them: the groups the jobs read.</summary>
Public Class BaseListRecord
    Public ReadOnly 출력 As New 출력설정
    Public ReadOnly 실손보험청구 As New 실손보험청구설정

    ''' <summary>Print settings.</summary>
    Public Class 출력설정
        ''' <summary>The patient's phone number is printed on the prescription.</summary>
        Public 처방전전화번호출력 As Boolean
    End Class

    ''' <summary>Private-insurance claim (실손보험청구) settings.</summary>
    Public Class 실손보험청구설정
        ''' <summary>The insurer the prescription image is sent to; "" when none.</summary>
        Public CIcorpName As String = ""
    End Class
End Class
