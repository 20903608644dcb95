Imports System.IO
Imports pelnodexModCommon.modCommon

''' <summary>The rules of the shared helpers the jobs rest on.</summary>
Public Class CoreTests

    <Fact>
    Public Sub SqlRunsInTheNamedDatabase()
        Connect()
        ' The database name is passed on each call, so the table is made in jr1 and not in
        ' WSREC.DBDir.
        Exec("jr1", "CREATE TABLE IF NOT EXISTS coretest (v VARCHAR(10))")
        Exec("jr1", "DELETE FROM coretest")
        ' My_EXECUTE returns the number of rows affected, here 1 for a single insert.
        Assert.Equal(1, My_EXECUTE(myCon, "INSERT INTO coretest VALUES ('jr1')", "jr1"))
        Assert.Equal("jr1", My_SELECT(myCon, "SELECT v FROM coretest", "jr1").Rows(0)(0))
        ' Counting coretest in WSREC.DBDir's schema gives 0, which shows the earlier calls ran in
        ' jr1 and not in the connection's default database.
        Assert.Equal(0, My_SELECT(myCon, "SELECT COUNT(*) FROM information_schema.tables WHERE table_schema = DATABASE() AND table_name = 'coretest'", WSREC.DBDir).Rows(0)(0))
        Exec("jr1", "DROP TABLE coretest")
    End Sub

    <Fact>
    Public Sub MissingTableIsCreatedFromTheSchema()
        Connect()
        Exec("jr2", "DROP TABLE IF EXISTS programlog")
        Assert.False(TableExist(myCon, "", "jr2", "programlog"))
        ' Without the last argument TableExist only checks; with True it creates the missing table
        ' from the schema and then reports True.
        Assert.True(TableExist(myCon, "", "jr2", "programlog", True))
        Assert.True(TableExists("jr2", "programlog"))
        Exec("jr2", "DROP TABLE programlog")
        ' A name the schema does not know throws ArgumentException.
        Assert.Throws(Of ArgumentException)(Sub() TableCreate(myCon, "", "jr2", "nosuchtable"))
    End Sub

    <Fact>
    Public Sub IniValuesAreReadBySectionAndKey()
        Dim file = Path.GetTempFileName()
        ' The file has spaces around '=', a key commented out with ';', and the same key again in
        ' a second section.
        System.IO.File.WriteAllText(file, "[처방전바코드]" & vbLf & "위 = 144" & vbLf & "; 왼쪽=1" & vbLf & "[Other]" & vbLf & "왼쪽=9" & vbLf)
        Assert.Equal("144", IniFile_Read(file, "처방전바코드", "위"))
        ' The commented-out key is not read, so the lookup gives "".
        Assert.Equal("", IniFile_Read(file, "처방전바코드", "왼쪽"))
        ' The section name matches without regard to case ("other" finds [Other]).
        Assert.Equal("9", IniFile_Read(file, "other", "왼쪽"))
        ' A missing file gives "" rather than an exception.
        Assert.Equal("", IniFile_Read(file & ".none", "Other", "왼쪽"))
    End Sub

    <Fact>
    Public Sub PrinterNamesResolveAgainstTheInstalledOnes()
        Dim installed = {"PDF", "TSC TTP-247"}
        ' Matching ignores case, drops a \\server\ prefix, and lets "TSC" match the installed name
        ' that starts with it.
        Assert.Equal("PDF", Get_PrinterName("pdf", installed, False))
        Assert.Equal("PDF", Get_PrinterName("\\server\PDF", installed, False))
        Assert.Equal("TSC TTP-247", Get_PrinterName("TSC", installed, False))
        ' An unknown name falls back to the default printer, and so does a blank one.
        Assert.Equal(GetDefaultPrinter(), Get_PrinterName("Nowhere", installed, False))
        Assert.Equal(GetDefaultPrinter(), Get_PrinterName("", installed, False))
    End Sub

    <Fact>
    Public Sub AgeTextAndFixedWidthFields()
        Dim sex = ""
        ' 1989-01-01 to 2024-08-15 is 35 years and 7 months, written as "035" and "07"; the
        ' seventh digit 1 sets sex to M.
        Assert.Equal("03507", NaiGaesan2("20240815", "8901011234567", sex))
        Assert.Equal("M", sex)
        ' 2021-02-01 to 2024-01-31 is 2 years and 11 months, giving "00211"; the seventh digit 4
        ' sets sex to F.
        Assert.Equal("00211", NaiGaesan2("20240131", "2102014123456", sex))
        Assert.Equal("F", sex)
        ' HLeft counts each Korean letter as width 2, so 홍길 fills 4 of the 5 columns and a space
        ' pads the rest; this is why HLen("홍길동") is 6.
        Assert.Equal("홍길 ", HLeft("홍길동", 5, False))
        Assert.Equal(6, HLen("홍길동"))
        ' Each 0 in the mask takes the next digit in turn, and the other mask characters are
        ' copied as they stand.
        Assert.Equal("2024-01-05 09:30", sFormat("202401050930", "0000-00-00 00:00"))
    End Sub
End Class
