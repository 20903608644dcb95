' Holds the shared prescription-print state and the record shapes used to print prescriptions,
' plus a few small helpers. Callers fill CurrentRecord before calling kbSeek, because kbSeek
' builds its MySQL query from CurrentRecord's table name and key fields. kbSeek then loads the
' matching kb_gyobu numbers into a combo box. The digit helpers test or strip characters one at a
' time. callFormUnload closes a loading window through its stored handle. The two classes at the
' end carry a printer name, patient fields and drug lines for barcode printing.
Option Strict Off
Option Explicit On

Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports System.Runtime.InteropServices
Imports pelnodexModCommon.modCommon
Imports pelnodexModComSpread.ModComSpread
Imports pelnodexModComSpread.ModComSpread.SpreadRecord
Imports pelnodexVarSetup.clsVarSetup
Imports System.Drawing.Printing
Imports GrapeCity.Spreadsheet
Imports ConvenientLib
Imports MySql.Data.MySqlClient
Imports DevExpress.Utils
Imports pelnodexModels.Model
Imports pelnodexDrawPrint.DrawForm
Imports GrapeCity.Spreadsheet.Constants
Imports GrapeCity.Spreadsheet.Data

Partial Public Class frmChPrint
	Inherits DevComponents.DotNetBar.OfficeForm

	''' <summary>
	''' Keeps every per-drug value as a string. It is declared inside the form class as Private, so
	''' only that class's code can use it.
	''' </summary>
	Private Structure EdbYakData
		Public YakGubun As String
		Public Category As String
		Public Nebok As String
		Public ysCode As String
		Public hToyak As String
		Public Haesu As String
		Public Chongto As String
		Public YongbupCode As String
		Public Yongbup As String
	End Structure
End Class

Module modCherbang

	Public Const WM_CLOSE As Integer = &H10
	''' <summary>
	''' Module-wide state that kbSeek reads for its table name and filter values, so it must be
	''' filled before kbSeek is called.
	''' </summary>
	Public CurrentRecord As CherbangRecord
	Public PrintSetting As PrescriptionSetting
	''' <summary>
	''' These are the ANSI INI-file APIs. GetPrivateProfileString writes into lpReturnedString, so
	''' the caller must pass a string already padded to at least nSize characters.
	''' </summary>
	Public Declare Function WritePrivateProfileString Lib "kernel32" Alias "WritePrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Integer
	Public Declare Function GetPrivateProfileString Lib "kernel32" Alias "GetPrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As String, ByVal nSize As Integer, ByVal lpFileName As String) As Integer
	Declare Function SendMessage Lib "user32" Alias "SendMessageA" (ByVal hwnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As IntPtr
	''' <summary>
	''' Zero means no loading window is open, and callFormUnload then does nothing.
	''' </summary>
	Public LoadingHwnd As Long
	Public CurrentUserRecord As pelnodexVarSetup.clsVarSetup.userRecord

	''' <summary>
	''' Turns Nothing into an empty string, so the query gets '' rather than failing on
	''' concatenation. Other text is escaped so that it can sit between the single quotes of the SQL
	''' built in kbSeek.
	''' </summary>
	Private Function SqlText(ByVal value As String) As String
		If value Is Nothing Then Return ""
		Return MySqlHelper.EscapeString(value)
	End Function

	''' <summary>
	''' Returns False without touching the control when it is not one of the two combo types.
	''' Otherwise it clears the items first, so a query with no rows leaves the combo empty. With
	''' rows, it adds each trimmed kb_gyobu in ascending order and selects the first. The table name
	''' is inserted as-is from kbTable, so that field must hold a valid table name.
	''' </summary>
	Public Function kbSeek(ByVal cmbObj As Object) As Boolean
		Dim dt As System.Data.DataTable
		Dim sql As String

		If Not TypeOf cmbObj Is System.Windows.Forms.ComboBox And Not TypeOf cmbObj Is DevComponents.DotNetBar.Controls.ComboBoxEx Then
			kbSeek = False
		Else
			cmbObj.Items.Clear()

			sql = " SELECT * FROM " & CurrentRecord.kbTable
			sql = sql & " WHERE kb_saup = '" & SqlText(CurrentRecord.Saup) & "' "
			sql = sql & " AND kb_chart= '" & SqlText(CurrentRecord.Chart) & "' "
			' When inShow is set, the division, type, visit and gyobu filters are all skipped.
			' Every kb row for the same business, chart and date is then listed.
			If Not CurrentRecord.inShow Then
				sql = sql & " AND kb_weibgu = '" & SqlText(CurrentRecord.Weibgu) & "' "
				sql = sql & " AND kb_yuhyung = '" & SqlText(CurrentRecord.Yuhyung) & "' "
				sql = sql & " AND kb_jinchal  = '" & SqlText(CurrentRecord.Jinchal) & "' "
				' A Gyobu of zero or less adds no gyobu filter, so all gyobu numbers are listed.
				' The value is numeric, so it goes into the query unquoted.
				If CurrentRecord.Gyobu > 0 Then
					sql = sql & " AND kb_gyobu = " & CStr(CurrentRecord.Gyobu) & " "
				End If
			End If
			sql = sql & " AND kb_ymd = '" & SqlText(CurrentRecord.Ymd) & "' "
			sql = sql & " ORDER BY kb_gyobu ASC "

			dt = pelnodexModCommon.modCommon.My_SELECT(pelnodexModCommon.modCommon.myCon, sql, pelnodexModCommon.modCommon.WSREC.DBDir)
			If dt.Rows.Count = 0 Then
				kbSeek = False
				dt = Nothing
			Else
				kbSeek = True
				For Each row As System.Data.DataRow In dt.Rows
					cmbObj.Items.Add(Trim(CStr(row("kb_gyobu"))))
				Next
				dt = Nothing
				' Index 0 is the lowest kb_gyobu because of the ORDER BY above.
				cmbObj.SelectedIndex = 0
				If IsNumeric(cmbObj.Text) Then
					kbSeek = True
				End If
			End If
		End If
	End Function

	''' <summary>
	''' Checks one character at a time and stops at the first non-digit. For example, "12a" fails at
	''' the third character. An empty string returns True, because the loop never runs.
	''' </summary>
	Public Function NumericString(ByVal uString As String) As Boolean
		Dim allNumeric As Boolean = True

		For i As Integer = 1 To Len(uString)
			If Not IsNumeric(Mid(uString, i, 1)) Then
				allNumeric = False
				Exit For
			End If
		Next

		NumericString = allNumeric
	End Function

	''' <summary>
	''' Keeps only the characters that pass IsNumeric, in their original order. For example,
	''' "010-1234" becomes "0101234", and an empty input returns "".
	''' </summary>
	Public Function NumericmyConcat(ByVal uString As String) As String
		Dim i As Integer
		Dim digits As String = ""

		For i = 1 To Len(uString)
			If IsNumeric(Mid(uString, i, 1)) Then
				digits = digits & Mid(uString, i, 1)
			End If
		Next

		NumericmyConcat = digits
	End Function

	''' <summary>
	''' SendMessage waits until the target window has handled WM_CLOSE, so the window is already
	''' closing when this returns.
	''' </summary>
	Public Sub callFormUnload()
		If LoadingHwnd <> 0 Then
			SendMessage(LoadingHwnd, WM_CLOSE, 0, 0)
		End If
	End Sub

	''' <summary>
	''' A fresh instance has all its arrays (toyakR, jusaR, jojeR, vCodeR, skR, Yu, boMessage) set
	''' to Nothing until they are sized. The jr/jc/js/jy/kb Table fields hold table names, and
	''' kbTable is what kbSeek queries.
	''' </summary>
	Public Structure CherbangRecord
		Public Saup As String
		Public Weibgu As String
		Public Chart As String
		Public Yuhyung As String
		Public Jinchal As String
		Public Ymd As String
		Public Gyobu As Long
		Public Gigan As Integer
		Public Kwamok As String
		Public KwaMyung As String
		Public Suname As String
		Public Jumin As String
		Public Sex As String
		Public Age As String
		Public pJumin As String
		Public Kwangye As String
		Public piboName As String
		Public piboJumin As String
		Public Saupkiho As String
		Public saupMyung As String
		Public Jungno As String
		Public Jongbl As String
		Public Gongsang As String
		Public sjHuhyu As String
		Public bohunIndex As String
		Public bohunNO As String
		Public Sagoymd As String
		Public Sungkiho As String
		Public Upchemyung As String
		'핸드폰번호
		Public hpTel As String
		Public Tel As String
		Public Post As String
		Public Juso As String
		Public Yoyangkiho As String
		Public sYoyangKiho As String
		Public Sangho As String
		Public SaupNO As String
		Public hosTel As String
		Public hosFax As String
		Public hosEmail As String
		Public hosJuso As String
		Public DoctorName As String
		Public doctorJongbl As String
		Public doctorLicense As String
		''' <summary>
		''' One jyRecord per drug line: toyakR for dispensed drugs and jusaR for injections.
		''' </summary>
		Public toyakR() As jyRecord
		Public jusaR() As jyRecord
		Public jojeR() As String
		Public vCodeR() As String
		Public skR() As skRecord
		Public inPreview As Boolean
		Public inShow As Boolean
		Public prForm As String
		Public prSkPrinting As String
		Public prSheets As Integer
		Public prInJusa As String '처방전 안에 주사약 처방 인쇄
		Public prBoPrint As String '처방전 보험 출력
		Public prYoPrint As String '처방전 요양 출력
		Public prBarPrint As String '처방전 바코드 출력
		Public prBarSite  As String '처방전 바코드 출력 위치
		Public prElecPrint As String '처방전 전자처방번호 출력
		Public prElecSite As String '처방전 전자처방전 출력 위치
		Public prAddressPrint As String
		Public jrTable As String
		Public jcTable As String
		Public jsTable As String
		Public jyTable As String
		Public kbTable As String

		Public allPrinted As Boolean
		Public Chojae As String
		Public Yu() As String
		Public yuMyung As String
		Public rePrintMessage As String
		Public boMessage() As String

		Public yCnt As Long 'db에서 조회되는 약품 전체 수효
		Public jCnt As Long
		Public LinePerPage03 As Integer
		Public LinePerPage04 As Integer
		Public yPage As Integer 'db에서 조회되는 약품 전체 페이지 수(spBill_Sheet max)
		Public jPage As Integer
		Public Pages As Integer

		Public nPages As Integer '처방조제전 매수
		Public signFile As String
		Public signImage As System.Drawing.Image
		Public barcodeFile As String
		Public barCodeImg As System.Drawing.Image

		Public injIn As Boolean
		Public injOut As Boolean
		Public iIn As String
		Public iOut As String
		Public sDistance As Boolean
		Public elecNO As String
		Public elecMessage As String
		Public elecNOMessage As String
		Public elecBarcode As String
		Public Restrict As String
		Public barcodeW As Integer
		Public barcodeH As Integer
		Public barcodeL As Integer
		Public barcodeT As Integer
		Public dX As Integer
		Public dY As Integer
		Public BoCnt As Integer
		Public Pulv As String
		Public DrugExist As Boolean

		Public boType As String
		Public isKiosk As Boolean

		Public jrGubun As String
		Public jrConsult As String
		Public otherOrder As Boolean

		Public telephonePrint As Boolean
		Public etcMessage As String
		Public pregnant As String
		Public onlyDayDisease As Boolean

	End Structure

	''' <summary>
	''' Mirrors the pr* fields of CherbangRecord but keeps every value as a String. prSheets is
	''' Integer in CherbangRecord, so copying it across relies on the implicit conversion that
	''' Option Strict Off allows.
	''' </summary>
	Public Structure PrescriptionSetting
		Public prPrint As String
		Public prForm As String
		Public prSkPrinting As String
		Public prSheets As String
		Public prInJusa As String
		Public prBoPrint As String
		Public prYoPrint As String
		Public prBarPrint As String
		Public prBarSite As String
		Public prElecPrint As String
		Public prElecSite As String
	End Structure

	''' <summary>
	''' Ilto and hToyak are Double, so they can hold fractional doses. Haesu and Chongto are
	''' whole-number Long values.
	''' </summary>
	Public Structure jyRecord
		Public ysCode As String
		Public yCode As String
		Public ysMyung As String
		Public Gu As String
		Public Ilto As Double
		Public Haesu As Long
		Public Chongto As Long
		Public hToyak As Double
		Public Yongbup As String
		Public yongbupName As String
		Public Chamgo As String
		Public hCode As String
		Public mCode As String
		Public Wecode As String
		Public Toyeo As String
		Public pyCode As String
		Public BonGubun As String
		Public notPulv As String
		Public gubun As String
	End Structure

	Public Structure skRecord
		Public skCode As String

		Public SpecialCode As String
	End Structure

End Module

''' <summary>
''' Maesu starts at 1. Records starts as Nothing and must be assigned a list before items are added.
''' </summary>
Public Class YakgukPrintBarcodeArgs

	Public Property PrinterName As String

	Public Property Chart As String

	Public Property Suname As String

	Public Property Sex As String

	Public Property Age As String

	Public Property Weibgu As String

	Public Property Jinchal As String

	Public Property Ymd As String

	Public Property BsCode As String

	Public Property Maesu As Integer = 1

	Public Property Records As List(Of YakgukBarcodeRecord)

	Public Property PMethod As String

	Public Property PMethodSub As String

End Class


''' <summary>
''' Haesu is Integer and Chongto is Double here, while jyRecord uses Long for both. Filling this
''' class from a jyRecord therefore converts those types.
''' </summary>
Public Class YakgukBarcodeRecord
	Public Property YsMyung As String
	Public Property Ilto As Double
	Public Property Haesu As Integer
	Public Property Ymd As String
	Public Property Chongto As Double
	Public Property Yongbup As String
	Public Property HCode As String
End Class
