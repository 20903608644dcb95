Imports System.IO
Imports System.Threading
Imports MySql.Data.MySqlClient

''' <summary>
''' What the tests share: the host's setup (SuClient.ini, connection, shared state) done once, rows put into
''' the database, and the text of the PDF that a print job leaves in the cups-pdf folder.
''' </summary>
Public Module TestSupport
    Private ReadOnly setupLock As New Object
    Private done As Boolean

    ''' <summary>Sets the shared state as the example host does, from the sample SuClient.ini.</summary>
    Public Sub Connect()
        SyncLock setupLock
            If done Then Return
            example.Host.Setup(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SuClient.ini"))
            done = True
        End SyncLock
    End Sub

    ''' <summary>Runs a statement in a database; @p0, @p1, ... take the values.</summary>
    Public Sub Exec(database As String, sql As String, ParamArray values() As Object)
        Connect()
        pelnodexModCommon.modCommon.myCon.ChangeDatabase(database)
        Using cmd As New MySqlCommand(sql, pelnodexModCommon.modCommon.myCon)
            For i = 0 To values.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, values(i))
            Next
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>Runs a print job and returns the text of the PDF it leaves in ~/PDF (cups-pdf); "" when none comes.</summary>
    Public Function PrintedPdfText(job As Action, Optional timeoutSeconds As Integer = 60) As String
        Dim folder = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")
        Directory.CreateDirectory(folder)
        Dim before = New HashSet(Of String)(Directory.GetFiles(folder, "*.pdf"))
        job()
        Dim until = DateTime.Now.AddSeconds(timeoutSeconds)
        Do While DateTime.Now < until
            Dim fresh = Directory.GetFiles(folder, "*.pdf").Where(Function(f) Not before.Contains(f)).ToList()
            If fresh.Count > 0 Then
                Thread.Sleep(1500) ' cups-pdf writes the file, then closes it
                Dim p = Process.Start(New ProcessStartInfo("pdftotext", "-layout """ & fresh(0) & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True})
                Dim text = p.StandardOutput.ReadToEnd()
                p.WaitForExit()
                Return text
            End If
            Thread.Sleep(500)
        Loop
        Return ""
    End Function
End Module
