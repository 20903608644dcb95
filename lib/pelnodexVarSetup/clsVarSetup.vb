''' <summary>
''' The records the host program hands to its plug-ins: the workstation settings (SuRec), one clinic's
''' settings (KwaSuRec) and the signed-in user (userRecord).
''' </summary>
Public Class clsVarSetup

    ''' <summary>Workstation settings; the host fills it from SuClient.ini ([SuRec] section).</summary>
    Public Structure SuRec
        ''' <summary>Database of the common tables (patients, codes, settings).</summary>
        Public DBDir As String
        ''' <summary>Prefix of the per-clinic prescription databases (JinryoDir + clinic code).</summary>
        Public JinryoDir As String
        Public ChurbangPrt As String
        Public ChurbangPrtProg As String
        Public ChartPrt As String
        Public Gigan As String
        Public HosName As String
        Public Setup29 As String
        Public Setup52 As String
        Public Setup122 As String
        Public Setup176 As String
        Public Setup245 As String
        Public Setup250 As String
        Public SuakBarCodePrinter As String
        Public DisplayBarcodeTime As Boolean
        Public nameBand_site As String
        Public nameBand_method As String
        Public nameBand_printer As String
        Public nameBand_left As Integer
        Public KichoGum0 As String
        Public KichoGum1 As String
        Public KichoGum2 As String
        Public KichoGum3 As String
        Public KichoGum4 As String
        Public KichoGum5 As String
        Public KichoGum6 As String
        Public KichoGum7 As String
        Public KichoGum8 As String
        Public KichoGum9 As String
    End Structure

    ''' <summary>One clinic (사업장) of the hospital; WKSREC is indexed by the clinic code.</summary>
    Public Structure KwaSuRec
        Public Yoyangno As String
        Public SYoyangNo As String
        Public Myung1 As String
        Public Myung2 As String
        Public SangHo As String
        Public TelNo As String
        Public FaxNo As String
        Public EmailAddr As String
        Public Address As String
        Public SaupNo As String
        Public kSetup10 As String
        Public kSetup28 As String
    End Structure

    Public Structure userRecord
        Public ID As String
        Public Name As String
    End Structure
End Class
