Imports System.IO
Imports System.Drawing.Printing
Imports System.Reflection
Imports System.Text
Imports MySql.Data.MySqlClient
Imports pelnodexVarSetup.clsVarSetup

''' <summary>
''' The state the host program shares with its plug-ins (connection, settings, folders) and the helpers
''' every job uses: SQL run in a named database, tables created from db/schema.sql when missing, the
''' settings file, printer names, and the common code lookups.
''' </summary>
Public Module modCommon
    Public myCon As MySqlConnection
    Public WSREC As SuRec
    ''' <summary>Clinic settings, indexed by the clinic code (Saup).</summary>
    Public WKSREC(9) As KwaSuRec
    ''' <summary>Folder of SuClient.ini.</summary>
    Public BasePath As String = AppDomain.CurrentDomain.BaseDirectory
    ''' <summary>Folder of the program and its assemblies.</summary>
    Public APPPATH As String = AppDomain.CurrentDomain.BaseDirectory
    ''' <summary>The workstation's printer when a job names none.</summary>
    Public DevPrt As String = ""
    ''' <summary>Key of the resident numbers stored encrypted (SuClient.ini [DB] EncKey).</summary>
    Public EncKey As String = ""

    Private Function OpenIn(con As MySqlConnection, database As String) As MySqlConnection
        If con.State <> ConnectionState.Open Then con.Open()
        If Trim(database) <> "" AndAlso con.Database <> database Then con.ChangeDatabase(database)
        Return con
    End Function

    ''' <summary>Runs a SELECT in the given database and returns its rows.</summary>
    Public Function My_SELECT(con As MySqlConnection, sql As String, database As String) As DataTable
        Dim dt As New DataTable
        Using da As New MySqlDataAdapter(sql, OpenIn(con, database))
            da.Fill(dt)
        End Using
        Return dt
    End Function

    ''' <summary>Runs a statement in the given database; returns the rows it changed.</summary>
    Public Function My_EXECUTE(con As MySqlConnection, sql As String, database As String) As Integer
        Using cmd As New MySqlCommand(sql, OpenIn(con, database))
            Return cmd.ExecuteNonQuery()
        End Using
    End Function

    Public Function TableExists(database As String, table As String) As Boolean
        Using cmd As New MySqlCommand("SELECT COUNT(*) FROM information_schema.tables WHERE table_schema = @db AND table_name = @tb", OpenIn(myCon, ""))
            cmd.Parameters.AddWithValue("@db", database)
            cmd.Parameters.AddWithValue("@tb", table)
            Return CInt(cmd.ExecuteScalar()) > 0
        End Using
    End Function

    ''' <summary>True when the table is there; with pCreate a missing table is made first.</summary>
    Public Function TableExist(con As MySqlConnection, pGubun As String, database As String, table As String, Optional pCreate As Boolean = False) As Boolean
        If TableExists(database, table) Then Return True
        If Not pCreate Then Return False
        TableCreate(con, pGubun, database, table)
        Return TableExists(database, table)
    End Function

    ''' <summary>
    ''' Creates a table in the given database from its CREATE TABLE in schema.sql (beside the program).
    ''' A monthly table (kb202401) is made from the definition of its kind (kb).
    ''' </summary>
    Public Sub TableCreate(con As MySqlConnection, pGubun As String, database As String, table As String)
        Dim ddl = SchemaDefinition(table)
        If ddl = "" Then ddl = SchemaDefinition(System.Text.RegularExpressions.Regex.Replace(table, "\d{6}$", ""))
        If ddl = "" Then Throw New ArgumentException("No definition of table " & table & " in schema.sql")
        Dim body = ddl.Substring(ddl.IndexOf("("c))
        My_EXECUTE(con, "CREATE TABLE IF NOT EXISTS `" & table & "` " & body, database)
    End Sub

    Private Function SchemaDefinition(table As String) As String
        Dim file = Path.Combine(APPPATH, "schema.sql")
        If Not System.IO.File.Exists(file) Then file = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "schema.sql")
        Dim m = System.Text.RegularExpressions.Regex.Match(System.IO.File.ReadAllText(file),
            "CREATE TABLE IF NOT EXISTS `" & table & "`\s*\(.*?\)[^)]*?;", System.Text.RegularExpressions.RegexOptions.Singleline Or System.Text.RegularExpressions.RegexOptions.IgnoreCase)
        Return If(m.Success, m.Value.TrimEnd(";"c), "")
    End Function

    ''' <summary>A message box; pIcon 1 is information, 2 a question, 3 a warning, 4 an error.</summary>
    Public Function Msg(pText As String, pButtons As MessageBoxButtons, pIcon As Integer, pTitle As String) As DialogResult
        Dim icons = {MessageBoxIcon.None, MessageBoxIcon.Information, MessageBoxIcon.Question, MessageBoxIcon.Warning, MessageBoxIcon.Error}
        Return MessageBox.Show(pText, pTitle, pButtons, If(pIcon >= 0 AndAlso pIcon < icons.Length, icons(pIcon), MessageBoxIcon.None))
    End Function

    ''' <summary>Reads key in [section] of an ini file (UTF-8); "" when the file, section or key is missing.</summary>
    Public Function IniFile_Read(pFile As String, pSection As String, pKey As String) As String
        pFile = pFile.Replace("\"c, Path.DirectorySeparatorChar)
        If Not System.IO.File.Exists(pFile) Then Return ""
        Dim inSection = False
        For Each line In System.IO.File.ReadAllLines(pFile, Encoding.UTF8)
            Dim s = line.Trim()
            If s.StartsWith("[") AndAlso s.EndsWith("]") Then
                inSection = String.Equals(s.Substring(1, s.Length - 2).Trim(), pSection, StringComparison.OrdinalIgnoreCase)
            ElseIf inSection AndAlso s.Contains("=") AndAlso Not s.StartsWith(";") Then
                If String.Equals(s.Substring(0, s.IndexOf("="c)).Trim(), pKey, StringComparison.OrdinalIgnoreCase) Then Return s.Substring(s.IndexOf("="c) + 1).Trim()
            End If
        Next
        Return ""
    End Function

    ''' <summary>The number at the start of a text, thousands separators ignored; 0 for Nothing or text.</summary>
    Public Function myVal(pValue As Object) As Double
        Return Val(Replace(pValue & "", ",", ""))
    End Function

    ''' <summary>Puts the characters of a value into the 0s of a mask: ("20240105", "0000-00-00") gives "2024-01-05".</summary>
    Public Function sFormat(pValue As String, pMask As String) As String
        Dim v = Trim(pValue & "")
        If v = "" Then Return ""
        Dim sb As New StringBuilder, i = 0
        For Each c In pMask
            If i >= v.Length Then Exit For
            If c = "0"c Then sb.Append(v(i)) : i += 1 Else sb.Append(c)
        Next
        Return sb.ToString()
    End Function

    ''' <summary>A date from yyyyMMdd[HHmm[ss]], HHmm[ss] or any date text; pDefault (else Date.MinValue) when it is none.</summary>
    Public Function getDate(pValue As String, Optional pDefault As DateTime = Nothing) As DateTime
        Dim v = Trim(pValue & "").Replace("-", "").Replace(":", "").Replace(" ", "")
        Dim d As DateTime
        If DateTime.TryParseExact(v, {"yyyyMMddHHmmss", "yyyyMMddHHmm", "yyyyMMdd", "HHmmss", "HHmm"}, Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, d) Then Return d
        If DateTime.TryParse(pValue, d) Then Return d
        Return pDefault
    End Function

    ''' <summary>The installed printers' names.</summary>
    Public ReadOnly Property Win32_PrinterObj As IEnumerable(Of String)
        Get
            Return PrinterSettings.InstalledPrinters.Cast(Of String)()
        End Get
    End Property

    Public Function GetDefaultPrinter() As String
        Return New PrinterSettings().PrinterName
    End Function

    ''' <summary>A configured printer name as installed: the same name, or the one it is a share or part of; else the default printer.</summary>
    Public Function Get_PrinterName(pName As String, pPrinters As IEnumerable(Of String), Optional pMessage As Boolean = True) As String
        Dim n = Trim(pName & "")
        If n <> "" Then
            For Each p In pPrinters
                If String.Equals(p, n, StringComparison.OrdinalIgnoreCase) Then Return p
            Next
            For Each p In pPrinters
                If n.EndsWith("\" & p, StringComparison.OrdinalIgnoreCase) OrElse p.EndsWith("\" & n, StringComparison.OrdinalIgnoreCase) OrElse p.IndexOf(n, StringComparison.OrdinalIgnoreCase) >= 0 Then Return p
            Next
            If pMessage Then Msg("프린터(" & n & ")를 찾을 수 없습니다. 기본 프린터로 출력합니다.", MessageBoxButtons.OK, 3, "")
        End If
        Return GetDefaultPrinter()
    End Function

    Public Function GetPrintName(pName As String, Optional pMessage As Boolean = True) As String
        Return Get_PrinterName(pName, Win32_PrinterObj, pMessage)
    End Function

    ''' <summary>Loads the named assembly from the program's folder and creates the named class.</summary>
    Public Function DllReflection(pDllName As String, pClassName As String) As Object
        Dim asm = Assembly.LoadFrom(Path.Combine(APPPATH, pDllName))
        Dim t = asm.GetTypes().First(Function(x) x.Name = pClassName)
        Return Activator.CreateInstance(t)
    End Function

    ''' <summary>Writes one row of the program log (who did what to which chart).</summary>
    Public Sub programLogTableInsert(pGubun As String, pUserID As String, pUserName As String, pProgram As String,
                                     pForm As String, pChart As String, pSuname As String, pContent As String,
                                     pEtc1 As String, pEtc2 As String, pEtc3 As String, pEtc4 As String, pEtc5 As String)
        TableExist(myCon, "", WSREC.DBDir, "programlog", True)
        Using cmd As New MySqlCommand("INSERT INTO programlog (pl_time, pl_gubun, pl_userid, pl_username, pl_program, pl_form, pl_chart, pl_suname, pl_content, pl_etc1, pl_etc2, pl_etc3, pl_etc4, pl_etc5) " &
                                      "VALUES (NOW(), @g, @u, @n, @p, @f, @c, @s, @t, @e1, @e2, @e3, @e4, @e5)", OpenIn(myCon, WSREC.DBDir))
            For Each kv In {("@g", pGubun), ("@u", pUserID), ("@n", pUserName), ("@p", pProgram), ("@f", pForm), ("@c", pChart), ("@s", pSuname), ("@t", pContent), ("@e1", pEtc1), ("@e2", pEtc2), ("@e3", pEtc3), ("@e4", pEtc4), ("@e5", pEtc5)}
                cmd.Parameters.AddWithValue(kv.Item1, If(kv.Item2, ""))
            Next
            cmd.ExecuteNonQuery()
        End Using
    End Sub
End Module
