''' <summary>The records the host program hands to its plug-ins for one patient or visit.</summary>
Partial Public Class clsCalculateStructure

    ''' <summary>
    ''' A patient as of a visit, as the host fills it from wj (patient) and bh (insurance from Chymd on):
    ''' the chart cover (clsChartPrint) prints it. Dates are yyyyMMdd text; codes are as stored.
    ''' </summary>
    Public Structure wjtRecord
        Public Chart As String
        Public Suname As String
        Public Jumin As String
        Public Tel As String
        Public HpTel As String
        Public Post As String
        Public Juso As String
        ''' <summary>Doctor's room (진찰) code; Datainsert looks up the doctor and the department from it.</summary>
        Public Jinchal As String
        Public Kwamok As String
        Public Xray As String
        ''' <summary>First-visit date.</summary>
        Public Fymd As String
        ''' <summary>Date the insurance row applies from (bh_chymd).</summary>
        Public Chymd As String
        ''' <summary>Insurance type code, two digits ("01", "05", "07", ...).</summary>
        Public Yuhyung As String
        ''' <summary>Medical-aid class (종별): "1", "2", "4", "7".</summary>
        Public Jongbl As String
        Public Jungno As String
        ''' <summary>Relation to the insured (관계) code.</summary>
        Public Kwange As String
        Public Piboname As String
        Public Pibojumin As String
        Public SaupKiho As String
        Public Saupmyung As String
        Public Sungkiho As String
        Public Upchemyung As String
        Public Sagoymd As String
        Public Okymd As String
    End Structure
End Class
