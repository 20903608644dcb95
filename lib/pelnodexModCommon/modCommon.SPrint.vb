Imports System.IO
Imports Dapper
Imports MySql.Data.MySqlClient

''' <summary>What the spread-template records (surgery, dialysis) use: Dapper queries, the resident number, images.</summary>
Partial Public Module modCommon

    ''' <summary>
    ''' Runs a query with Dapper in the given database, parameters from param's properties (@name). A column
    ''' fills the property named like it without its table prefix and underscores (prog_ymd fills Ymd).
    ''' </summary>
    Public Function DpQuery(Of T)(con As MySqlConnection, query As String, param As Object, database As String) As IEnumerable(Of T)
        If Type.GetTypeCode(GetType(T)) = TypeCode.Object Then
            SqlMapper.SetTypeMap(GetType(T), New CustomPropertyTypeMap(GetType(T),
                Function(tp, col) tp.GetProperties().FirstOrDefault(Function(p) String.Equals(p.Name, col.Substring(col.IndexOf("_"c) + 1).Replace("_", ""), StringComparison.OrdinalIgnoreCase))))
        End If
        Return OpenIn(con, database).Query(Of T)(query, param)
    End Function

    ''' <summary>The patient's resident number (13 digits, stored encrypted or plain); pDefault when the chart is unknown.</summary>
    Public Function wjJuminSeek(pChart As String, pDefault As String) As String
        Dim jumin = LookupOne("SELECT " & Decryptsql("wj_jumin", "jumin") & " FROM wj WHERE wj_chart = @p0", Trim(pChart & ""))
        Return If(jumin = "", pDefault, Replace(jumin, "-", ""))
    End Function

    ''' <summary>An image from its stored bytes (PNG, JPEG, BMP).</summary>
    Public Function ImgLoad(pBytes As Byte()) As Image
        Return Image.FromStream(New MemoryStream(pBytes))
    End Function
End Module
