Imports MySql.Data.MySqlClient

''' <summary>Base data (기초) of the clinic kept in the database.</summary>
Public Class clsKicho
    ''' <summary>The signature image of the doctor of a room valid on a date (doctor.doctor_sign); Nothing when none is stored.</summary>
    Public Shared Function getDoctorSign(pJinchal As String, pYmd As String) As Image
        If modCommon.myCon.State <> ConnectionState.Open Then modCommon.myCon.Open()
        Using cmd As New MySqlCommand("SELECT doctor_sign FROM `" & modCommon.WSREC.DBDir & "`.doctor WHERE doctor_code = @c AND doctor_ymd <= @y AND (doctor_jungji = '' OR doctor_jungji >= @y) ORDER BY doctor_ymd DESC LIMIT 1", modCommon.myCon)
            cmd.Parameters.AddWithValue("@c", Trim(pJinchal & ""))
            cmd.Parameters.AddWithValue("@y", pYmd & "")
            Dim bytes = TryCast(cmd.ExecuteScalar(), Byte())
            If bytes Is Nothing OrElse bytes.Length = 0 Then Return Nothing
            Using ms As New IO.MemoryStream(bytes), img = Image.FromStream(ms)
                Return New Bitmap(img)
            End Using
        End Using
    End Function
End Class
