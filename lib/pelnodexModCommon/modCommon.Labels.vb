Imports MySql.Data.MySqlClient

''' <summary>Settings, patient and age lookups of the label jobs.</summary>
Partial Public Module modCommon

    ''' <summary>Rows of a SELECT in the common database; @p0, @p1, ... take the values.</summary>
    Friend Function SelectRows(sql As String, ParamArray values() As Object) As DataTable
        Dim dt As New DataTable
        Using cmd As New MySqlCommand(sql, OpenIn(myCon, WSREC.DBDir))
            For i = 0 To values.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, values(i))
            Next
            Using da As New MySqlDataAdapter(cmd)
                da.Fill(dt)
            End Using
        End Using
        Return dt
    End Function

    ''' <summary>A setting shared by every workstation (table serversetup); "" when not set.</summary>
    Public Function ServerSetupRead(pGubun As String, pCode As String) As String
        Return LookupOne("SELECT ss_value FROM serversetup WHERE ss_gubun = @p0 AND ss_code = @p1", pGubun, pCode)
    End Function

    ''' <summary>A setting of this workstation's program (table clientsetup); "" when not set.</summary>
    Public Function clientSetupRead(pGubun As String, pCode As String) As String
        Return LookupOne("SELECT cs_value FROM clientsetup WHERE cs_gubun = @p0 AND cs_code = @p1", pGubun, pCode)
    End Function

    ''' <summary>Element i (from 0) of a list, trimmed; "" past its end.</summary>
    Public Function [get](pList As String(), i As Integer) As String
        Return If(pList IsNot Nothing AndAlso i >= 0 AndAlso i < pList.Length, Trim(pList(i) & ""), "")
    End Function

    ''' <summary>
    ''' A patient's birth date (yyyy-MM-dd): wj_birthday, else worked out from the resident number. pJumin
    ''' receives the resident number and pBirthday the date as yyyyMMdd.
    ''' </summary>
    Public Function wjBirthSeek(pChart As String, Optional ByRef pJumin As String = "", Optional ByRef pBirthday As String = "") As String
        Dim dt = SelectRows("SELECT wj_birthday, " & Decryptsql("wj_jumin", "jumin") & " FROM wj WHERE wj_chart = @p0", Trim(pChart & ""))
        If dt.Rows.Count = 0 Then Return ""
        pJumin = Replace(Trim(dt.Rows(0)("jumin") & ""), "-", "")
        pBirthday = Trim(dt.Rows(0)("wj_birthday") & "")
        If pBirthday = "" AndAlso Len(pJumin) >= 7 Then
            Dim g = Mid(pJumin, 7, 1)
            pBirthday = If("90".Contains(g), "18", If("1256".Contains(g), "19", "20")) & Left(pJumin, 6)
        End If
        Return sFormat(pBirthday, "0000-00-00")
    End Function

    ''' <summary>Whole months from a birth date to a date, both yyyyMMdd; 0 when either is missing.</summary>
    Private Function AgeMonths(pYmd As String, pBirthday As String) As Integer
        Dim b = Replace(Trim(pBirthday & ""), "-", ""), d = Replace(Trim(pYmd & ""), "-", "")
        If Len(b) < 8 OrElse Len(d) < 8 OrElse Not IsNumeric(b) OrElse Not IsNumeric(d) Then Return 0
        Dim months = (CInt(Left(d, 4)) - CInt(Left(b, 4))) * 12 + CInt(Mid(d, 5, 2)) - CInt(Mid(b, 5, 2))
        If CInt(Mid(d, 7, 2)) < CInt(Mid(b, 7, 2)) Then months -= 1
        Return Math.Max(months, 0)
    End Function

    ''' <summary>Age on pYmd as three digits of years and two of months ("03507" is 35 years 7 months).</summary>
    Public Function AgeCalculate(pYmd As String, pBirthday As String) As String
        Dim m = AgeMonths(pYmd, pBirthday)
        Return Format(m \ 12, "000") & Format(m Mod 12, "00")
    End Function

    ''' <summary>Age in whole years on pYmd.</summary>
    Public Function AgeCalculate2(pYmd As String, pBirthday As String) As Integer
        Return AgeMonths(pYmd, pBirthday) \ 12
    End Function

    ''' <summary>Creates the named class of an assembly the host installs beside the plug-in (DllReflection).</summary>
    Public Function DllRef(pDllName As String, pClassName As String) As Object
        Return DllReflection(pDllName, pClassName)
    End Function
End Module
