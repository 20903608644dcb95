Imports MySql.Data.MySqlClient

''' <summary>The lookups and settings the prescription job (clsChPrint, frmChPrint) reads.</summary>
Partial Public Module modCommon

    ''' <summary>The clinic's options (table baselist) the prescription reads.</summary>
    Public BaseListR As New BaseListRecord

    ''' <summary>
    ''' The doctor of a room (진찰) valid on a date, from table doctor: his name is returned and also given
    ''' back with his licence kind, licence number and department; all "" when the room has none.
    ''' </summary>
    Public Function jinchalMyungSeek2(pJinchal As String, pYmd As String, ByRef pDoctorName As String, ByRef pJongbl As String,
                                      ByRef pLicense As String, ByRef pKwamok As String) As String
        pDoctorName = "" : pJongbl = "" : pLicense = "" : pKwamok = ""
        Dim r = DoctorRow("doctor_myung, doctor_jongbl, doctor_license, doctor_kwamok", pJinchal, pYmd)
        If r IsNot Nothing Then
            pDoctorName = Trim(r(0) & "") : pJongbl = Trim(r(1) & "") : pLicense = Trim(r(2) & "") : pKwamok = Trim(r(3) & "")
        End If
        Return pDoctorName
    End Function

    ''' <summary>The name of an industrial-accident workplace code (산재 사업장기호) from table saupkiho; pDefault when unknown.</summary>
    Public Function SaupkihoNameSeek(con As MySqlConnection, pSaupkiho As String, Optional pDefault As String = "") As String
        If Trim(pSaupkiho & "") = "" Then Return pDefault
        Dim myung = LookupOne("SELECT saupkiho_myung FROM saupkiho WHERE saupkiho_code = @p0", Trim(pSaupkiho))
        Return If(myung = "", pDefault, myung)
    End Function

    ''' <summary>A value rounded half away from zero to pDigits decimals (1.00005 to 4 gives 1.0001); pTruncate cuts instead.</summary>
    Public Function Round(pValue As Double, pDigits As Integer, Optional pTruncate As Boolean = False, Optional pGubun As String = "") As Double
        Dim scale = Math.Pow(10, pDigits)
        If pTruncate Then Return Math.Truncate(CDec(pValue) * CDec(scale)) / scale
        Return Math.Round(CDec(pValue), pDigits, MidpointRounding.AwayFromZero)
    End Function
End Module
