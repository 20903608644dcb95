Imports System.IO

''' <summary>
''' Stand-in for the ward module pelnodexWonmu.dll that the host installs beside soldaRia: NameBandSend, which tells
''' the ward what name band a patient gets, appends what it is sent as one line "chart|esGrade|patStatus" to the
''' file pelnodexWonmu in the spool folder ($SOLDARIA_SPOOL, else "spool" beside this assembly), where a run can
''' read it.
''' </summary>
Public Class clsWonmu
    Public Sub NameBandSend(chart As String, esGrade As String, patStatus As String)
        Dim folder = Environment.GetEnvironmentVariable("SOLDARIA_SPOOL")
        If String.IsNullOrEmpty(folder) Then folder = Path.Combine(Path.GetDirectoryName(GetType(clsWonmu).Assembly.Location), "spool")
        Directory.CreateDirectory(folder)
        File.AppendAllText(Path.Combine(folder, "pelnodexWonmu"), chart & "|" & esGrade & "|" & patStatus & vbCrLf)
    End Sub
End Class
