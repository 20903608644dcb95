''' <summary>The visit (접수) a prescription belongs to: clinic, in/outpatient, chart, insurance type, room and date.</summary>
Public Structure reSnRecord
    Public Saup As String
    Public Weibgu As String
    Public Chart As String
    Public Yuhyung As String
    Public Jinchal As String
    Public Ymd As String
End Structure
