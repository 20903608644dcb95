''' <summary>Records the label and medicine-card jobs pass between their steps.</summary>
Public Class JiwonRecords

    ''' <summary>One drug line of a medication label.</summary>
    Public Structure MixRecord
        Public ysCode As String
        Public ysMyung As String
        Public Ilto As String
        Public Haesu As String
        Public Yongbup As String
        ''' <summary>The dose times run together ("8A1P6P").</summary>
        Public ToyakTimeList As String
        ''' <summary>The four dose-time slots joined by tabs.</summary>
        Public toyakTimes As String
        ''' <summary>toyakTimes split into its slots.</summary>
        Public Times As String()
    End Structure

    ''' <summary>The drug lines of one patient's label run (index 0 unused) and their fixed-width records.</summary>
    Public Structure MixPrintRecord
        Public Ymd As String
        Public mixR As MixRecord()
        Public codeRecord As String()
    End Structure
End Class
