Imports System.Text
Imports MySql.Data.MySqlClient

''' <summary>Code and name lookups shared by the jobs, and the fixed-width text helpers.</summary>
Partial Public Module modCommon

    Private Function LookupOne(sql As String, ParamArray values() As Object) As String
        Dim dt = SelectRows(sql, values)
        Return If(dt.Rows.Count = 0, "", Trim(dt.Rows(0)(0) & ""))
    End Function

    ''' <summary>The name of a code of a kind (유형, 관계, ...) from table codemyung; "" when unknown.</summary>
    Public Function CodeMyungSeek(pGubun As String, pCode As String, Optional pWithCode As Boolean = False, Optional pDefault As String = "", Optional pMessage As Boolean = False) As String
        Dim myung = LookupOne("SELECT cm_myung FROM codemyung WHERE cm_gubun = @p0 AND cm_code = @p1", pGubun, Trim(pCode & ""))
        If myung = "" Then myung = pDefault
        Return If(pWithCode AndAlso myung <> "", Trim(pCode) & " " & myung, myung)
    End Function

    ''' <summary>The name of a department (진료과목) code, from table kt, where it stands under "16" and the code.</summary>
    Public Function KwamokNameSeek(con As MySqlConnection, pKwamok As String) As String
        Return LookupOne("SELECT kt_myung FROM kt WHERE kt_code = @p0", "16" & Trim(pKwamok & ""))
    End Function

    ''' <summary>The doctor entry of a room (진찰) valid on a date: started by then and not stopped before.</summary>
    Private Function DoctorRow(columns As String, pJinchal As String, pYmd As String) As DataRow
        Dim dt = SelectRows("SELECT " & columns & " FROM doctor WHERE doctor_code = @p0 AND doctor_ymd <= @p1 AND (doctor_jungji = '' OR doctor_jungji >= @p1) ORDER BY doctor_ymd DESC LIMIT 1", Trim(pJinchal & ""), pYmd & "")
        Return If(dt.Rows.Count = 0, Nothing, dt.Rows(0))
    End Function

    Private Function DoctorColumn(column As String, pJinchal As String, pYmd As String) As String
        Dim r = DoctorRow(column, pJinchal, pYmd)
        Return If(r Is Nothing, "", Trim(r(0) & ""))
    End Function

    Public Function doctorNameSeek(pJinchal As String, pYmd As String) As String
        Return DoctorColumn("doctor_myung", pJinchal, pYmd)
    End Function

    Public Function doctorKwamokSeek(pJinchal As String, pYmd As String) As String
        Return DoctorColumn("doctor_kwamok", pJinchal, pYmd)
    End Function

    ''' <summary>
    ''' The text of a usage (용법) code of a kind (항, e.g. "01" 내복, "03" 주사) from table yb; with Trans the
    ''' patient's wording (yb_trans) when there is one. pWecode, the drug's external code, is not needed for it.
    ''' </summary>
    Public Function YongbupNameSeek(con As MySqlConnection, pHang As String, pYongbup As String, Optional pWecode As String = "", Optional Trans As Boolean = False) As String
        Using dt = SelectRows("SELECT yb_myung, yb_trans FROM yb WHERE yb_hang = @p0 AND yb_code = @p1", pHang & "", Trim(pYongbup & ""))
            If dt.Rows.Count = 0 Then Return ""
            Dim transText = Trim(dt.Rows(0)("yb_trans") & "")
            Return If(Trans AndAlso transText <> "", transText, Trim(dt.Rows(0)("yb_myung") & ""))
        End Using
    End Function

    ''' <summary>
    ''' Age on pYmd from a resident number (yyMMdd, then the century/sex digit): three digits of years and
    ''' two of months ("03507" is 35 years 7 months); pSex becomes "M" or "F".
    ''' </summary>
    Public Function NaiGaesan2(pYmd As String, pJumin As String, ByRef pSex As String) As String
        Dim j = Replace(Trim(pJumin & ""), "-", "")
        Dim g = Mid(j, 7, 1)
        pSex = If("13579".Contains(g) AndAlso g <> "", "M", "F")
        Dim century = If("1256".Contains(g) AndAlso g <> "", 1900, If("90".Contains(g) AndAlso g <> "", 1800, 2000))
        If Len(j) < 6 OrElse Not IsNumeric(Left(j, 6)) OrElse Len(pYmd) < 8 Then Return "00000"
        Dim birthY = century + CInt(Left(j, 2)), birthM = CInt(Mid(j, 3, 2)), birthD = CInt(Mid(j, 5, 2))
        Dim months = (CInt(Left(pYmd, 4)) - birthY) * 12 + CInt(Mid(pYmd, 5, 2)) - birthM
        If CInt(Mid(pYmd, 7, 2)) < birthD Then months -= 1
        If months < 0 Then months = 0
        Return Format(months \ 12, "000") & Format(months Mod 12, "00")
    End Function

    ''' <summary>An SQL expression giving the stored resident number in plain text under an alias.</summary>
    Public Function Decryptsql(pColumn As String, pAlias As String) As String
        Return "IFNULL(CAST(AES_DECRYPT(UNHEX(" & pColumn & "), '" & MySqlHelper.EscapeString(EncKey) & "') AS CHAR), " & pColumn & ") AS " & pAlias
    End Function

    ''' <summary>An SQL expression giving a value as it is stored encrypted (to compare with a stored column).</summary>
    Public Function Encryptsql(pValue As String) As String
        Return "HEX(AES_ENCRYPT('" & MySqlHelper.EscapeString(pValue & "") & "', '" & MySqlHelper.EscapeString(EncKey) & "'))"
    End Function

    ''' <summary>A value read through Decryptsql: the SQL already decrypted it whatever its enctype.</summary>
    Public Function DecryptValue(pValue As String, pEncType As String) As String
        Return Trim(pValue & "")
    End Function

    ''' <summary>The width of a text in bytes, a Korean character counting two.</summary>
    Public Function HLen(pText As String) As Integer
        Return (pText & "").Sum(Function(c) If(AscW(c) > 127, 2, 1))
    End Function

    ''' <summary>
    ''' The first pWidth bytes of a text, a Korean character counting two and never cut in half; with
    ''' pTrim False the result is padded with spaces to exactly pWidth.
    ''' </summary>
    Public Function HLeft(pText As String, pWidth As Integer, Optional pTrim As Boolean = True) As String
        Dim sb As New StringBuilder, w = 0
        For Each c In (pText & "")
            Dim cw = If(AscW(c) > 127, 2, 1)
            If w + cw > pWidth Then Exit For
            sb.Append(c) : w += cw
        Next
        Return If(pTrim, sb.ToString(), sb.ToString() & Space(pWidth - w))
    End Function

    ''' <summary>A field value made safe for a fixed-width record: Nothing becomes "", line breaks spaces, trimmed.</summary>
    Public Function GetStr(pValue As Object, Optional pDefault As Object = Nothing) As String
        Return Trim(Replace(Replace(pValue & "", vbCr, " "), vbLf, " "))
    End Function
End Module
