Imports System.IO
Imports System.Reflection
Imports MySql.Data.MySqlClient
Imports pelnodexModCommon
Imports pelnodexVarSetup.clsVarSetup

''' <summary>
''' The example host: does what the hospital program does before it calls soldaRia (reads SuClient.ini, opens
''' the connection, fills the settings and the shared state), then calls the entry point its first argument
''' names with the rest of the arguments. Entry points are the public Subs of module Entries.
''' </summary>
Public Module Host
    Public CurrentUser As userRecord

    <STAThread>
    Public Function Main(args As String()) As Integer
        Dim entry = If(args.Length > 0, args(0), "connect")
        Dim method = GetType(Host).Assembly.GetType("example.Entries")?.GetMethod(entry, BindingFlags.Public Or BindingFlags.Static Or BindingFlags.IgnoreCase)
        If method Is Nothing AndAlso Not entry.Equals("connect", StringComparison.OrdinalIgnoreCase) Then
            Console.Error.WriteLine("Unknown entry point: " & entry)
            Return 2
        End If
        Try
            Setup(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SuClient.ini"))
        Catch ex As Exception
            Console.Error.WriteLine("Wrong setting: " & ex.Message)
            Return 3
        End Try
        Console.WriteLine("Connected to " & modCommon.myCon.DataSource & " as " & CurrentUser.ID & " (" & modCommon.WSREC.DBDir & ")")
        Try
            If method IsNot Nothing Then method.Invoke(Nothing, New Object() {args.Skip(1).ToArray()})
        Catch ex As TargetInvocationException
            Console.Error.WriteLine(entry & ": " & ex.InnerException.Message)
            Return 1
        End Try
        Return 0
    End Function

    ''' <summary>Reads the settings file, opens the connection and sets the shared state as the host program does.</summary>
    Public Sub Setup(iniFile As String)
        If Not File.Exists(iniFile) Then Throw New FileNotFoundException("settings file not found", iniFile)
        Dim ini = Function(section As String, key As String) modCommon.IniFile_Read(iniFile, section, key)
        modCommon.BasePath = Path.GetDirectoryName(Path.GetFullPath(iniFile))
        modCommon.APPPATH = AppDomain.CurrentDomain.BaseDirectory
        modCommon.EncKey = ini("DB", "EncKey")
        Dim s As New SuRec
        Fill(s, "SuRec", iniFile)
        modCommon.WSREC = s
        For i = 0 To modCommon.WKSREC.Length - 1
            Dim k As New KwaSuRec
            Fill(k, "KwaSuRec" & i, iniFile)
            modCommon.WKSREC(i) = k
        Next
        CurrentUser.ID = ini("User", "ID")
        CurrentUser.Name = ini("User", "Name")
        modCommon.DevPrt = ini("User", "DevPrt")
        If Trim(modCommon.WSREC.DBDir) = "" Then Throw New InvalidDataException("[SuRec] DBDir is empty in " & iniFile)
        Dim cs As New MySqlConnectionStringBuilder With {
            .Server = ini("DB", "Server"), .Port = CUInt(Val(ini("DB", "Port"))), .UserID = ini("DB", "User"),
            .Password = ini("DB", "Password"), .Database = modCommon.WSREC.DBDir, .SslMode = MySqlSslMode.None,
            .CharacterSet = "utf8mb4", .AllowUserVariables = True}
        modCommon.myCon = New MySqlConnection(cs.ConnectionString)
        modCommon.myCon.Open()
    End Sub

    ''' <summary>Sets each field of a settings record from the key of the same name in a section.</summary>
    Private Sub Fill(Of T As Structure)(ByRef rec As T, section As String, iniFile As String)
        Dim boxed As ValueType = rec ' a ValueType box is not copied on each use, as an Object one would be
        For Each f In GetType(T).GetFields()
            Dim v = modCommon.IniFile_Read(iniFile, section, f.Name)
            If f.FieldType Is GetType(Boolean) Then
                f.SetValue(boxed, v = "Y" OrElse v = "1" OrElse v.Equals("True", StringComparison.OrdinalIgnoreCase))
            ElseIf f.FieldType Is GetType(Integer) Then
                f.SetValue(boxed, CInt(Val(v)))
            Else
                f.SetValue(boxed, v)
            End If
        Next
        rec = DirectCast(boxed, T)
    End Sub
End Module
