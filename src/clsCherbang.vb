' Prints or previews the prescription for one patient visit. chPrint copies the connection and
' setup records into shared variables and builds CurrentRecord from the visit key. It decodes
' print options, one character each, from odd positions of WSREC.ChurbangPrtProg and builds table
' names from JinryoDir, Saup and the first six characters of Ymd. It then creates frmChPrint, uses
' kbSeek to fill the prescription-number list, and shows the form modally or prints at once,
' depending on inShow.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Threading.Thread
Imports pelnodexModCommon.modCommon
Imports pelnodexVarSetup.clsVarSetup
Imports pelnodexCalculateStructure.clsCalculateStructure
Imports pelnodexModels

Partial Public Class clsChartPrint

    Private Structure vData
        Dim vChart As String
        Dim vYuhyung As String
        Dim vYuhyungMyung As String
        Dim vTime As String
        Dim vFirstYmd As String
        Dim vSex As String
        Dim vSex2 As String
        Dim vNai As String
        Dim vBoho As String
        Dim vJumin As String
        Dim vSuname As String
        Dim vSaupkiho As String
        Dim vSaupkihoMyung As String
        Dim vJungNo As String
        Dim vPiboName As String
        Dim vPiboJumin As String
        Dim vGahaeName As String
        Dim vGwangae As String
        Dim vTel As String
        Dim vHptel As String
        Dim vBohumName As String
        Dim vJuso As String
        Dim vCarNum As String
        Dim vSagoYmd As String
        Dim vSagoTime As String
        Dim vKwamyung As String
        Dim vXrayno As String
        Dim vDocName As String
        Dim vChymd As String
        Dim vChamgo As String
        Dim vBirthDay As String
        Dim vSaup As String
        Dim vKwamok As String
        Dim vBorn As String

        Dim idx As Integer
        Dim yPit As Integer
        Dim Chk As String
    End Structure
End Class

Public Class clsChPrint
    Dim mvarchLeft As Long
    Dim mvarchTop As Long

    Sub chPrint(tmyCon As MySql.Data.MySqlClient.MySqlConnection,
        ByVal wSurec As pelnodexVarSetup.clsVarSetup.SuRec,
        ByVal wKSurec() As pelnodexVarSetup.clsVarSetup.KwaSuRec,
        ByVal tsnR As reSnRecord,
        Optional ByVal tUser As pelnodexVarSetup.clsVarSetup.userRecord = Nothing,
        Optional inShow As Boolean = False,
        Optional Gyobu As Long = 0, Optional Gigan As Integer = 0, Optional Pages As Integer = 0,
        Optional skPrintGu As String = Nothing, Optional inPreview As Boolean = False, Optional tappPath As String = "",
        Optional tLoadingHwnd As Int64 = 0, Optional ShowMessage As Boolean = True, Optional ByVal boType As String = "", Optional ByVal oisKiosk As Boolean = False, Optional ByVal prtImg As Boolean = False,
        Optional ByVal printerName As String = ""
        )
        ' These shared variables are assigned before CurrentRecord and the form are built, so
        ' everything that follows sees this call's connection and setup records.
        myCon = tmyCon : WSREC = wSurec : WKSREC = wKSurec : LoadingHwnd = tLoadingHwnd
        CurrentUserRecord = tUser

        BasePath = tappPath
        ' A path that is blank after trimming, including the default "", falls back to the
        ' application's startup folder.
        If Trim(tappPath) = "" Then BasePath = Application.StartupPath

        CurrentRecord = New CherbangRecord

        With CurrentRecord
            .Saup = tsnR.Saup
            .Weibgu = tsnR.Weibgu
            .Chart = tsnR.Chart
            .Yuhyung = tsnR.Yuhyung
            .Jinchal = tsnR.Jinchal
            .Ymd = tsnR.Ymd
            .Gyobu = Gyobu
            .Gigan = Gigan
            ' A Gigan of 0, which is the default, means the period is taken from the setup
            ' record's Gigan instead.
            If .Gigan = 0 Then .Gigan = myVal(WSREC.Gigan)
            .inPreview = inPreview
            .inShow = inShow

            ' The form code comes from position 3 and, unlike the later options, is not
            ' uppercased.
            .prForm = Mid(WSREC.ChurbangPrtProg, 3, 1)
            ' An existing Y or F value is kept; any other value is replaced by the uppercased
            ' character at position 5.
            If Not (.prSkPrinting = "Y" Or .prSkPrinting = "F") Then .prSkPrinting = UCase(Mid(WSREC.ChurbangPrtProg, 5, 1))

            ' Trim turns Nothing into "", so the default skPrintGu leaves the setup value in
            ' place, while any non-blank argument overrides it.
            If Trim(skPrintGu) <> "" Then .prSkPrinting = skPrintGu

            ' For example, a "3" at position 7 gives 3 sheets, while "0", a blank or a non-digit
            ' gives 1 after the clamp below, and any positive Pages argument then takes
            ' precedence.
            If IsNumeric(Mid(WSREC.ChurbangPrtProg, 7, 1)) Then
                .prSheets = CDec(Mid(WSREC.ChurbangPrtProg, 7, 1))
            End If
            If .prSheets < 2 Then .prSheets = 1
            If Pages > 0 Then .prSheets = Pages

            .prInJusa = UCase(Mid(WSREC.ChurbangPrtProg, 9, 1))
            .prBoPrint = UCase(Mid(WSREC.ChurbangPrtProg, 11, 1))
            .prYoPrint = UCase(Mid(WSREC.ChurbangPrtProg, 13, 1))
            .prBarPrint = UCase(Mid(WSREC.ChurbangPrtProg, 15, 1))
            .prBarSite = Mid(WSREC.ChurbangPrtProg, 17, 1)
            ' This is a string comparison, so a blank, "0" or "1" becomes "1", and a value that
            ' sorts at or above "2" is kept.
            If Trim(.prBarSite) < "2" Then .prBarSite = "1"
            .prElecPrint = "" '' 전자처방에서 체크로 변경

            ' Position 19 is not read, and the electronic site at position 21 is clamped to "1" in
            ' the same way as the barcode site.
            .prElecSite = Mid(WSREC.ChurbangPrtProg, 21, 1)
            If Trim(.prElecSite) < "2" Then .prElecSite = "1"
            .prAddressPrint = Mid(WSREC.ChurbangPrtProg, 23, 1)

            ' Each table name is JinryoDir, then Saup, then the suffix, then the first six
            ' characters of Ymd, so visits sharing that prefix use the same tables.
            .jrTable = WSREC.JinryoDir + .Saup + ".jr" + Left(.Ymd, 6)
            .jcTable = WSREC.JinryoDir + .Saup + ".jc" + Left(.Ymd, 6)
            .jsTable = WSREC.JinryoDir + .Saup + ".js" + Left(.Ymd, 6)
            .jyTable = WSREC.JinryoDir + .Saup + ".jy" + Left(.Ymd, 6)
            .kbTable = WSREC.JinryoDir + .Saup + ".kb" + Left(.Ymd, 6)
            .boType = boType
            .isKiosk = oisKiosk
        End With
        TableExist(myCon, "", WSREC.DBDir, "electronicpreslist", True)
        Dim frm As New frmChPrint
        frm.cmbSaup.Text = CurrentRecord.Saup & " 사업자"

        ' When kbSeek finds no prescription, the method ends with or without the message, because
        ' all the remaining work sits in the Else branch.
        If kbSeek(frm.cmbGyobu) = False Then
            If ShowMessage = True Then
                MsgBox("처방전이 없습니다.!!", vbOKOnly + vbInformation, "샘 플 회 사")
                Exit Sub
            End If
        Else
            ' The number shown in the combo replaces the Gyobu argument, and CDec throws an
            ' exception if that text is not numeric.
            Gyobu = CDec(frm.cmbGyobu.Text)
            frm.YuhyungSet()
            frm.JinchalSet()
            frm.presLoad(Gyobu)
            frm.TxtPrintsu.Text = CurrentRecord.prSheets
            ' One sheet selects patient option 1, or option 2 when boType is "2"; three sheets
            ' select option 3; any other count, such as 2 or 4, selects option 0.
            Select Case CurrentRecord.prSheets
                Case 1
                    If boType = "2" Then
                        frm.cmbPatient.SelectedIndex = 2
                    Else
                        frm.cmbPatient.SelectedIndex = 1
                    End If
                Case 3
                    frm.cmbPatient.SelectedIndex = 3
                Case Else
                    frm.cmbPatient.SelectedIndex = 0
            End Select

            ' Any value other than Y or F, including a blank, is shown as "N".
            Select Case CurrentRecord.prSkPrinting
                Case "Y", "F"
                    frm.cmbSK.SelectedValue = CurrentRecord.prSkPrinting
                Case Else
                    frm.cmbSK.SelectedValue = "N"
            End Select

            If CurrentRecord.inShow = True Then
                frm.ShowDialog()
                frm.Dispose()
            Else
                ' In this path the form is never shown, and it prints using the preview flag,
                ' prtImg and the printer name supplied by the caller.
                frm.PrescriptionPrint(CurrentRecord.inPreview, prtImg, printerName)
                callFormUnload()
            End If

            frm = Nothing
        End If

    End Sub

    Sub ElecPresList(tmyCon As MySql.Data.MySqlClient.MySqlConnection,
        ByVal wSurec As pelnodexVarSetup.clsVarSetup.SuRec,
        ByVal wKSurec() As pelnodexVarSetup.clsVarSetup.KwaSuRec,
        Optional ByVal tUser As pelnodexVarSetup.clsVarSetup.userRecord = Nothing,
        Optional tappPath As String = ""
    )

    End Sub
    Sub ElecPresmyConsent(tmyCon As MySql.Data.MySqlClient.MySqlConnection,
        ByVal wSurec As pelnodexVarSetup.clsVarSetup.SuRec,
        ByVal wKSurec() As pelnodexVarSetup.clsVarSetup.KwaSuRec,
        Optional ByVal tUser As pelnodexVarSetup.clsVarSetup.userRecord = Nothing,
        Optional tappPath As String = "",
        Optional notMessage As Boolean = False
    )

    End Sub
    Sub ElecPresInstall(tmyCon As MySql.Data.MySqlClient.MySqlConnection,
        ByVal wSurec As pelnodexVarSetup.clsVarSetup.SuRec,
        ByVal wKSurec() As pelnodexVarSetup.clsVarSetup.KwaSuRec,
        Optional ByVal tUser As pelnodexVarSetup.clsVarSetup.userRecord = Nothing,
        Optional tappPath As String = "",
        Optional notMessage As Boolean = False
    )

    End Sub
End Class
