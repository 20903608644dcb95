Imports System.IO
Imports System.Threading
Imports MySql.Data.MySqlClient

''' <summary>
''' What the tests share: the host's setup (SuClient.ini, connection, shared state) done once, rows put into and
''' read from the database, what a label job spools, and the PDFs that a print job leaves in the cups-pdf folder.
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
        Using cmd = Command(database, sql, values)
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>The rows a query in a database gives; @p0, @p1, ... take the values.</summary>
    Public Function Query(database As String, sql As String, ParamArray values() As Object) As DataTable
        Dim dt As New DataTable
        Using cmd = Command(database, sql, values), da As New MySqlDataAdapter(cmd)
            da.Fill(dt)
        End Using
        Return dt
    End Function

    Private Function Command(database As String, sql As String, values() As Object) As MySqlCommand
        Connect()
        pelnodexModCommon.modCommon.myCon.ChangeDatabase(database)
        Dim cmd As New MySqlCommand(sql, pelnodexModCommon.modCommon.myCon)
        For i = 0 To values.Length - 1
            cmd.Parameters.AddWithValue("@p" & i, values(i))
        Next
        Return cmd
    End Function

    ''' <summary>While the returned timer runs, each modal form that opens gets answer; its kind goes into seen.</summary>
    Public Function AnswerDialogs(answer As DialogResult, seen As List(Of String)) As Windows.Forms.Timer
        Dim t As New Windows.Forms.Timer With {.Interval = 300}
        AddHandler t.Tick, Sub()
                               For Each f In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Modal).ToList()
                                   seen.Add(f.GetType().Name)
                                   f.DialogResult = answer
                               Next
                           End Sub
        t.Start()
        Return t
    End Function

    ''' <summary>The spool folder the device stand-ins write to in the tests (SOLDARIA_SPOOL).</summary>
    Public ReadOnly Spool As String = Path.Combine(Path.GetTempPath(), "soldaRia-spool")

    ''' <summary>What a job sends to a fresh printer (port) of that name: the lines of its spool file.</summary>
    Public Function Spooled(printer As String, job As Action) As String()
        Environment.SetEnvironmentVariable("SOLDARIA_SPOOL", Spool)
        Dim file = Path.Combine(Spool, printer)
        If IO.File.Exists(file) Then IO.File.Delete(file)
        job()
        Return IO.File.ReadAllLines(file, Text.Encoding.UTF8)
    End Function

    ''' <summary>
    ''' Runs a print job and returns the PDFs it leaves in ~/PDF (cups-pdf) whose text holds containing, oldest first,
    ''' once count of them are there (at most 90 s).
    ''' </summary>
    Public Function PrintedPdfs(job As Action, Optional count As Integer = 1, Optional containing As String = "") As List(Of String)
        Dim folder = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")
        Directory.CreateDirectory(folder)
        Dim before = New HashSet(Of String)(Directory.GetFiles(folder, "*.pdf"))
        job()
        Dim found As New List(Of String)
        Dim until = DateTime.Now.AddSeconds(90)
        Do While found.Count < count AndAlso DateTime.Now < until
            Thread.Sleep(1000)
            found.AddRange(Directory.GetFiles(folder, "*.pdf").Where(Function(f) Not before.Contains(f) AndAlso Not found.Contains(f) AndAlso PdfText(f).Contains(containing)))
        Loop
        If containing = "" Then Thread.Sleep(1500) ' cups-pdf writes the file, then closes it
        Return found.OrderBy(Function(f) File.GetLastWriteTimeUtc(f)).ToList()
    End Function

    ''' <summary>The text of a PDF in drawing order (pdftotext -raw), a form feed after each page; or what another poppler tool prints.</summary>
    Public Function PdfText(pdf As String, Optional tool As String = "pdftotext", Optional args As String = "-q -raw ""{0}"" -") As String
        Dim p = Process.Start(New ProcessStartInfo(tool, String.Format(args, pdf)) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Dim s = p.StandardOutput.ReadToEnd()
        p.WaitForExit()
        Return s
    End Function

    ''' <summary>Runs a print job and returns the text of the PDF it leaves in ~/PDF (pdftotext -layout); "" when none comes.</summary>
    Public Function PrintedPdfText(job As Action) As String
        Dim pdfs = PrintedPdfs(job)
        Return If(pdfs.Count = 0, "", PdfText(pdfs(0), args:="-q -layout ""{0}"" -"))
    End Function
End Module
