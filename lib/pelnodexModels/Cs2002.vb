''' <summary>
''' Rows of the common database (cs2002) as the spread-template records read them. modCommon.DpQuery maps a
''' column to the property named like it without its table prefix (op_suname to Suname).
''' </summary>
Namespace Cs2002
    ''' <summary>수술 (an operation): the header of the earlier surgery record.</summary>
    Public Class Operation
        Public Property Chart As String
        Public Property Yuhyung As String
        Public Property Bscode As String
        Public Property Suname As String
        Public Property Age As String
        Public Property Sex As String
        Public Property Symd As String
        Public Property Stime As String
        Public Property DoctorName As String
        Public Property Asst1 As String
        Public Property Asst2 As String
        Public Property ScrubNurse As String
    End Class

    ''' <summary>수술 내용 (the texts of an earlier surgery record).</summary>
    Public Class Sot
        Public Property Prejindan As String
        Public Property Postjindan As String
        Public Property Title As String
        Public Property Neyong As String
    End Class

    ''' <summary>접수 (a visit): the patient and room of a day's record.</summary>
    Public Class Gd
        Public Property Ymd As String
        Public Property Chart As String
        Public Property Saup As String
        Public Property Suname As String
        Public Property Sex As String
        Public Property Nai As String
        Public Property Jinchal As String
        Public Property Weibgu As String
        Public Property Yuhyung As String
    End Class

    ''' <summary>투석 기록 (a dialysis session).</summary>
    Public Class TooRecord
        Public Property Dialyzer As String
        Public Property Stime As String
        Public Property Etime As String
        Public Property Bloodkind As String
        Public Property Epo As String
        Public Property Initial As String
        Public Property Maintenance As String
        Public Property Total As String
        Public Property Anticoagulant As String
        Public Property AnticoagulantStopTime As String
        Public Property Drywt As Double
        Public Property Prewt As Double
        Public Property Postwt As Double
        Public Property WtGain As Double
        Public Property TargetUf As String
        Public Property TotalUf As String
        Public Property TotalTime As Integer
        Public Property Place As String
        Public Property Type As String
        Public Property Machine As String
        Public Property Amount As String
        Public Property Priming As String
        Public Property Record As String
    End Class

    ''' <summary>투석 기초검사 항목 (a base item measured during dialysis).</summary>
    Public Class Tsbase
        Public Property Auto As Integer
        Public Property Name As String
    End Class

    ''' <summary>A time point of a patient's dialysis base measurements.</summary>
    Public Class Tshead
        Public Property Auto As Integer
        Public Property Time As String
    End Class

    Public Class Tc
        Public Property Sbp As String
        Public Property Dbp As String
        Public Property Bt As String
        Public Property Hr As String
        Public Property Bfr As String
        Public Property Dfr As String
        Public Property Ufr As String
        Public Property Ap As String
        Public Property Vp As String
    End Class

    Public Class Kc
    End Class

    ''' <summary>경과기록 (a progress note).</summary>
    Public Class Progressnote
        Public Property Ymd As String
        Public Property Time As String
        Public Property Progress As String
        Public Property Yuhyung As String
        Public Property Weibgu As String
        Public Property Jinchal As String
    End Class
End Namespace
