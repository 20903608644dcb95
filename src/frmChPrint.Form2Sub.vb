' Draws one printed page of a prescription-style form from CurrentRecord through _drawPrinter:
' header messages, insurance type marks, visit date, hospital and patient details, diagnosis codes
' and doctor details, then a page-sized slice of the medication rows (toyakR) and treatment rows
' (jusaR), the preparation notes, the day count and an optional barcode image. Which list rows
' appear depends on .nPages holding the number of the page being printed. Each Font call sets the
' style for every myCelText call after it until the next Font call, so moving a call between Font
' lines changes that field's look. Preparation notes and barcode print only on page 1.
Option Strict Off
Option Explicit On

Imports pelnodexDrawPrint.clsDrawPrint
Imports pelnodexModCommon.modCommon

Partial Public Class frmChPrint
    Inherits DevComponents.DotNetBar.OfficeForm


    ''' <summary>
    ''' In the list loops below the second and fourth numbers step by one per printed row, so they
    ''' act as the top and bottom of a one-row box on the form grid.
    ''' </summary>
    Private Sub CherbangPrint_Form2Sub(ByVal e As System.Drawing.Printing.PrintPageEventArgs)


        _drawPrinter.Font("바탕", 11, FontStyle.Bold)

        Dim X As Integer

        With CurrentRecord

            ' BoCnt selects which entry of boMessage is printed in the top band.
            _drawPrinter.myCelText(.boMessage(.BoCnt), 25, 1, 35, 2)
            _drawPrinter.myCelText(.rePrintMessage, 2, 1, 25, 2)

            ' The extra message is drawn only when it is non-empty, centred in its box.
            If .etcMessage <> "" Then
                _drawPrinter.myCelText(.etcMessage, 40, 1, 52, 2, "C")
            End If

            _drawPrinter.Font("바탕", 10, FontStyle.Bold)

            ' The accident-insurance block (care code, management number, accident date, company)
            ' prints only when the trimmed Yuhyung is exactly "08".
            If Trim(CurrentRecord.Yuhyung) = "08" Then
                _drawPrinter.myCelText("산재요양기호:", 2, 2, 9, 4, "R")
                _drawPrinter.myCelText((.sYoyangKiho), 9, 2, 15, 4)
                _drawPrinter.myCelText("관리번호:" & Trim(.Sungkiho), 16, 2, 27, 4)
                _drawPrinter.myCelText("사고일자:" & sFormat(.Sagoymd, "0000-00-00"), 28, 2, 39, 4)
                _drawPrinter.myCelText("업체명:" & Trim(.Upchemyung), 39, 2, 52, 4)
            End If
            _drawPrinter.myCelText("차트번호:", 2, 3, 9, 5, "R")
            _drawPrinter.myCelText(CurrentRecord.Chart, 9, 3, 20, 5)

            ' 보험유형
            _drawPrinter.Font("바탕", 17, FontStyle.Bold)
            ' Yu is read from index 1 to 5; each non-blank entry gets its own fixed box, so a
            ' blank entry leaves its box empty rather than shifting the others.
            If Trim(.Yu(1)) <> "" Then
                _drawPrinter.myCelText(Trim(.Yu(1)), 3, 9, 5, 10, , -3)
            End If
            If Trim(.Yu(2)) <> "" Then
                _drawPrinter.myCelText(Trim(.Yu(2)), 8, 9, 10, 10, , -3)
            End If
            If Trim(.Yu(3)) <> "" Then
                _drawPrinter.myCelText(Trim(.Yu(3)), 13, 9, 15, 10, , -3)
            End If
            If Trim(.Yu(4)) <> "" Then
                _drawPrinter.myCelText(Trim(.Yu(4)), 18, 9, 20, 10, , -3)
            End If
            If Trim(.Yu(5)) <> "" Then
                _drawPrinter.myCelText(Trim(.Yu(5)), 24, 9, 26, 10, , -3)
            End If
            _drawPrinter.Font("바탕", 10, FontStyle.Regular)
            If Trim(.yuMyung) <> "" Then
                _drawPrinter.myCelText(Trim(.yuMyung), 28, 9, 33, 10, , 0, 0, , 0)
            End If
            _drawPrinter.myCelText(Trim(.Yoyangkiho), 40, 9, 52, 10)

            ' Ymd is cut by position into characters 1-4, 5-6 and 7-8, e.g. "12345678" gives
            ' "1234", "56" and "78".
            _drawPrinter.myCelText(Mid(CurrentRecord.Ymd, 1, 4), 11, 11.5, 15, 12.5)
            _drawPrinter.myCelText(Mid(CurrentRecord.Ymd, 5, 2), 16, 11.5, 18, 12.5, "C")
            _drawPrinter.myCelText(Mid(CurrentRecord.Ymd, 7, 2), 19, 11.5, 21, 12.5, "C")

            _drawPrinter.myCelText(.Gyobu, 22, 11.5, 30, 12.5, "C")  '진료과목
            _drawPrinter.myCelText(.Sangho, 36, 11.5, 52, 12.5)      '병원명
            _drawPrinter.myCelText(.hosTel, 36, 13.5, 52, 14.5)
            _drawPrinter.myCelText(.hosFax, 36, 15.5, 52, 16.5)
            _drawPrinter.myCelText(.hosEmail, 36, 17.5, 52, 18.5)

            '환자성명,주민번호
            _drawPrinter.Font("바탕", 13, FontStyle.Bold)
            _drawPrinter.myCelText(.Suname, 13, 14, 25, 15, "C")
            _drawPrinter.myCelText(.pJumin, 13, 17, 25, 18, "C", , , , , CurrentRecord.sDistance)

            _drawPrinter.Font("바탕", 10, FontStyle.Regular)
            ' Only the first two diagnosis entries are printed, and only when the skR array
            ' exists.
            If Not .skR Is Nothing Then
                '상병명(코드)
                _drawPrinter.myCelText(.skR(1).skCode, 5, 20, 18, 21, , 3)
                _drawPrinter.myCelText(.skR(2).skCode, 5, 21.5, 18, 22.5, , 3)
            End If
            _drawPrinter.Font("바탕", 13, FontStyle.Regular)

            _drawPrinter.myCelText(.DoctorName, 24, 20, 35, 21, , 3)
            _drawPrinter.Font("바탕", 10, FontStyle.Regular)

            _drawPrinter.myCelText(.doctorJongbl, 40, 20, 52, 21)
            _drawPrinter.myCelText("제", 39, 22, 41, 24)
            _drawPrinter.myCelText(.doctorLicense, 41, 22, 50, 24, "C")
            _drawPrinter.myCelText("호", 50, 22, 52, 24, "R")

            ' *****************************************************************************
            ' 요양급여
            ' *****************************************************************************
            Dim firstRow As Long, LineCnt As Integer

            ' Rows for this page start after those of earlier pages, e.g. LinePerPage03 = 15 and
            ' nPages = 2 give firstRow = 16 and rows 16 to 30. The loop stops early at yCnt.
            firstRow = (.nPages - 1) * .LinePerPage03 + 1
            LineCnt = 1

            ' LineCnt grows only for rows with a non-empty pyCode, so blank entries leave no gap;
            ' the third printed row spans 31 to 32 because its top is 29 + (3 - 1).
            For X = firstRow To firstRow + .LinePerPage03 - 1
                If X > .yCnt Then Exit For
                If .toyakR(X).pyCode <> "" Then
                    ' sDistance is passed only for all-numeric codes and False otherwise, the same
                    ' value the resident number uses.
                    _drawPrinter.myCelText(.toyakR(X).pyCode, 2, 29 + (LineCnt - 1), 7, 29 + LineCnt, "L", 5, , , , IIf(IsNumeric(.toyakR(X).pyCode), CurrentRecord.sDistance, False))
                    _drawPrinter.myCelText(.toyakR(X).ysMyung, 8, 29 + (LineCnt - 1), 24, 29 + LineCnt, , , , , 1)
                    ' The format keeps two to four decimals with thousands separators, e.g. 1234.5
                    ' becomes "1,234.50" and 2.125 stays "2.125".
                    _drawPrinter.myCelText(Format(.toyakR(X).hToyak, "#,##0.00##"), 23, 29 + (LineCnt - 1), 29, 29 + LineCnt, "R", -3)
                    _drawPrinter.myCelText(.toyakR(X).Haesu, 29, 29 + (LineCnt - 1), 32, 29 + LineCnt, "C")
                    _drawPrinter.myCelText(.toyakR(X).Chongto, 32, 29 + (LineCnt - 1), 35, 29 + LineCnt, "C")
                    _drawPrinter.myCelText(.toyakR(X).yongbupName, 36, 29 + (LineCnt - 1), 52, 29 + LineCnt)
                    LineCnt = LineCnt + 1
                End If
            Next


            ' 진료내용
            _drawPrinter.Font("바탕", 10, FontStyle.Regular)
            ' Records whether this page printed any treatment row, which decides below whether the
            ' in/out marks appear.
            Dim jusaPrinted As Boolean : jusaPrinted = False
            ' Treatment rows are sliced per page like medication rows, but with LinePerPage04 and
            ' jCnt, starting at row 47.
            firstRow = (.nPages - 1) * .LinePerPage04 + 1
            LineCnt = 1
            For X = firstRow To firstRow + .LinePerPage04 - 1
                If X > .jCnt Then Exit For
                If .jusaR(X).pyCode <> "" Then
                    jusaPrinted = True
                    _drawPrinter.myCelText(.jusaR(X).pyCode, 2, 47 + (LineCnt - 1), 8, 47 + LineCnt, , 5, , , , IIf(IsNumeric(.jusaR(X).pyCode), CurrentRecord.sDistance, False))
                    _drawPrinter.myCelText(.jusaR(X).ysMyung, 7, 47 + (LineCnt - 1), 23, 47 + LineCnt, , , , , 1)
                    _drawPrinter.myCelText(Format(.jusaR(X).hToyak, "#,##0.00##"), 23, 47 + (LineCnt - 1), 29, 47 + LineCnt, "R", -3)
                    _drawPrinter.myCelText(.jusaR(X).Haesu, 29, 47 + (LineCnt - 1), 32, 47 + LineCnt, "C")
                    _drawPrinter.myCelText(.jusaR(X).Chongto, 32, 47 + (LineCnt - 1), 35, 47 + LineCnt, "C")
                    LineCnt = LineCnt + 1
                End If
            Next

            ' The in and out marks are drawn only when at least one treatment row was printed on
            ' this page.
            If jusaPrinted Then
                _drawPrinter.Font("바탕", 17, FontStyle.Bold)
                If Trim(.iIn) <> "" Then
                    _drawPrinter.myCelText(.iIn, 21, 44, 22, 46, "C")
                End If
                If Trim(.iOut) <> "" Then
                    _drawPrinter.myCelText(.iOut, 27, 44, 29, 46, "C", -2)
                End If
            End If

            ' 조제
            _drawPrinter.Font("바탕", 8, FontStyle.Regular)
            ' Preparation notes print only on page 1, at most nine entries from index 1.
            If .nPages = 1 Then
                LineCnt = 1
                For X = 1 To UBound(.jojeR)
                    If X > 9 Then Exit For
                    If Not .jojeR(X) Is Nothing Then
                        _drawPrinter.myCelText(Trim(.jojeR(X)), 36, 46 + (LineCnt - 1), 52, 46 + LineCnt)
                    End If
                    ' LineCnt advances even for empty entries, so entry X always lands in row 46 +
                    ' X - 1.
                    LineCnt = LineCnt + 1
                Next
            End If
            ' 통원일수
            _drawPrinter.Font("바탕", 11, FontStyle.Regular)
            ' The visit-day count is drawn on every page, unlike the notes and barcode.
            _drawPrinter.myCelText(.Gigan, 15, 55.5, 18, 56.5, "C")

            '바코드
            If CurrentRecord.nPages = 1 Then

                ' The barcode is drawn only on page 1 when prBarPrint is "Y" in either case; a
                ' prBarSite of "2" draws nothing here, and any other site draws the image when one
                ' is set.
                Select Case UCase(CurrentRecord.prBarPrint)
                    Case "Y"
                        Select Case Trim(CurrentRecord.prBarSite)
                            Case "2"

                            Case Else
                                If Not CurrentRecord.barCodeImg Is Nothing Then
                                    _drawPrinter.myDrawPic(CurrentRecord.barCodeImg, 41, 62, 48, 69)
                                End If
                        End Select
                End Select
            End If
        End With


    End Sub

End Class
