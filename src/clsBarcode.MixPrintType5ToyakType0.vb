' Prints patient medication labels by splitting a string array of fixed-width item records into
' pages and sending each page to the printer as its own label job. Both label routines skip index
' 0 and read items from index 1 up to the array's upper bound. They read the same record columns,
' but each drives a different set of printer calls. MedicineCardPrint does not lay out labels
' itself; it passes a record list to a separate print form.
Option Strict Off
Option Explicit On

Imports pelnodexVarSetup.modCspVarSetup
Imports pelnodexModels.clsLabel
Imports pelnodexModCommon
Imports pelnodexModCommon.JiwonRecords
Imports pelnodexModels.clsMed
Imports pelnodexModels.clsCommon
Imports pelnodexModels.clsSlip
Imports pelnodexModels

Partial Public Class clsBarcode

    ''' <summary>
    ''' Prints one label per group of rowOfLine items and repeats the header on each label. It
    ''' returns True once every page has been sent. It returns False as soon as the printer cannot
    ''' be connected, even if earlier pages have already printed.
    ''' </summary>
    Private Function MixPrintBarcodeType5(ByVal pMethod As String, ByVal pMaesu As String, ByVal pPrinter As String,
                                     ByVal Chart As String, ByVal Suname As String, ByVal Ymd As String, ByVal Sex As String,
                                     ByVal Age As String, ByVal bsCode As String, ByVal Jinchal As String, ByVal flCode As String, ByVal flMyung As String,
                                     ByVal codeRecord() As String, Optional ByVal Weibgu As String = "", Optional ByVal time As String = Nothing) As Boolean

        Dim jj, i, cMaxno As Integer
        Dim mdCode, mdCode2, birthDay As String
        Dim xStart2, xStart3 As Long
        Dim LabelWidth, LabelHeight As Long
        ' Three item rows fit on a label when the print time is shown, and four otherwise. The
        ' same setting later adds the time beside the birth date.
        Dim rowOfLine As Integer = If(modCommon.WSREC.DisplayBarcodeTime, 3, 4)
        Dim nextJ, rowNo As Integer

        Dim mChartExist As String

        xStart2 = 320
        xStart3 = 160
        LabelWidth = 400
        LabelHeight = 200

        cMaxno = UBound(codeRecord)
        ' The page count is the ceiling of cMaxno / rowOfLine. With cMaxno = 7 and four rows, (7 -
        ' 1) \ 4 + 1 = 2 pages, and the second page holds items 5 to 7. With cMaxno = 0 this gives
        ' one label with only the header.
        jj = (cMaxno - 1) \ rowOfLine + 1
        If jj = 0 Then
            jj = 1
        End If

        For i = 1 To jj

            ' The printer is connected, configured and disconnected around every page, so each
            ' page is an independent job.
            If ConnectPrinter(pPrinter) = False Then
                Return False
            End If
            StartLabel()
            ClearBuffer()
            SetConfigOfPrinter(SPEED_50, 20, 2, True, 0, True)
            SetPaper(0, 1, LabelWidth, LabelHeight, GAP, 0, 16)
            Dim sRow As Integer = 0
            ' Positions are counted in rows of 8 dots, and each text line advances sRow by 3, so
            ' consecutive lines are 24 dots apart.
            Dim rRow As Integer = 8      '한줄에 8도트

            PrintTrueFont(8, sRow * rRow, "돋움", 7, 0, False, True, False, "일자:", False)
            ' Characters 3 to 8 of Ymd go through Val and are formatted in dash-separated pairs.
            ' For example, "12345678" prints as "34-56-78". A leading zero is restored by the
            ' format.
            PrintTrueFont(56, sRow * rRow, "돋움", 7, 0, False, True, False, Format(modCommon.myVal(Mid(Ymd, 3, 6)), "00-00-00"), False)
            ' Weibgu "2" prints the outpatient text in place of the room label and number.
            If Trim(Weibgu) = "2" Then
                PrintTrueFont(160, sRow * rRow, "돋움", 7, 0, False, True, False, "외래환자", False)
            Else
                PrintTrueFont(160, sRow * rRow, "돋움", 7, 0, False, True, False, "병실:", False)
                If Trim(bsCode) <> "" Then
                    ' Characters 4 to 7 of bsCode are printed as a number, so leading zeros drop.
                    ' For example, "1010305" prints as 305 followed by the suffix.
                    PrintTrueFont(xStart3 + 48, sRow * rRow, "돋움", 7, 0, False, True, False, Val(Mid(bsCode, 4, 4)) & "호", False)
                End If
            End If
            PrintTrueFont(xStart2 - 48, sRow * rRow, "돋움", 7, 0, False, True, False, "진찰:", False)
            PrintTrueFont(xStart2, sRow * rRow, "돋움", 7, 0, False, True, False, Jinchal, False)
            PrintTrueFont(xStart2 + 32, sRow * rRow, "돋움", 7, 0, False, True, False, "P:" & i, False)

            sRow = sRow + 3
            PrintTrueFont(8, sRow * rRow, "돋움", 7, 0, False, True, False, "차트:", False)
            PrintTrueFont(56, sRow * rRow, "돋움", 7, 0, False, True, False, Chart, False)
            PrintTrueFont(xStart3, sRow * rRow, "돋움", 7, 0, False, True, False, "성명:", False)
            PrintTrueFont(xStart3 + 48, sRow * rRow, "돋움", 7, 0, False, True, False, Suname & " (" & Sex & "/" & Age & ")", False)
            sRow = sRow + 3
            mChartExist = Chart


            birthDay = ""
            mdCode = ""
            mdCode2 = ""
            ' The birth date is looked up by chart number. mdCode and mdCode2 are cleared before
            ' the call and are reassigned from each item record afterwards.
            birthDay = modCommon.wjBirthSeek(mChartExist, mdCode, mdCode2)
            PrintTrueFont(8, sRow * rRow, "돋움", 7, 0, False, True, False, "생년월일:", False)
            PrintTrueFont(112, sRow * rRow, "돋움", 7, 0, False, True, False, birthDay, False)
            If modCommon.WSREC.DisplayBarcodeTime Then
                PrintTrueFont(280, sRow * rRow, "돋움", 7, 0, False, True, False, String.Format("시간:{0:HH:mm}", modCommon.getDate(time, DateTime.MinValue)), False)
            End If
            sRow = sRow + 3

            PrintTrueFont(0, sRow * rRow, "돋움", 7, 0, False, True, False, "-------------------------------------------------", False)

            sRow = sRow + 3

            PrintTrueFont(8, sRow * rRow, "돋움", 7, 0, False, True, False, Left(flMyung, 18), False)
            PrintTrueFont(360, sRow * rRow, "돋움", 7, 0, False, True, False, "IV", False)

            ' nextJ is the index just before this page's first item. Page 2 with four rows starts
            ' at 4 and prints items 5 to 8, stopping early once cMaxno is passed.
            nextJ = (i - 1) * rowOfLine

            For rowNo = 1 To rowOfLine
                nextJ = nextJ + 1

                If nextJ > cMaxno Then
                    Exit For
                End If
                ' Each record is fixed-width: a 200-character name from column 9, an 8-character
                ' field from 209 and a 3-character amount from 217. Only the first 12 characters
                ' of the name are printed.
                mdCode = Trim(Mid(codeRecord(nextJ), 9, 200))
                mdCode2 = Trim(Mid(codeRecord(nextJ), 209, 8))
                Dim cML = Trim(Mid(codeRecord(nextJ), 217, 3))

                ' At this point sRow is 12, which puts the flMyung/IV line at y 96. Item row 1
                ' therefore lands at y 120 and row 4 at y 192 on the 200-dot label.
                PrintTrueFont(8, (rowNo * 3 + sRow) * rRow, "돋움", 7, 0, False, True, False, "===>", False)
                PrintTrueFont(64, (rowNo * 3 + sRow) * rRow, "돋움", 7, 0, False, True, False, Left(mdCode, 12), False)
                PrintTrueFont(312, (rowNo * 3 + sRow) * rRow, "돋움", 7, 0, False, True, False, mdCode2 & "/" & cML, False)
                PrintTrueFont(360, (rowNo * 3 + sRow) * rRow, "돋움", 7, 0, False, True, False, "MIX", False)
            Next rowNo
            Prints(1, pMaesu)
            EndLabel()
            DisconnectPrinter()
        Next i
        MixPrintBarcodeType5 = True
        On Error GoTo 0
    End Function


    ''' <summary>
    ''' Prints up to six items per label under the same header fields. It returns True after all
    ''' pages, or False through ErrHandle.
    ''' </summary>
    Private Function ToyakMixPrintBarcodeType0(ByVal pMethod As String, ByVal pMaesu As String, ByVal pPrinter As String,
                                     ByVal Chart As String, ByVal Suname As String, ByVal Ymd As String, ByVal Sex As String,
                                     ByVal Age As String, ByVal bsCode As String, ByVal Jinchal As String,
                                     ByVal codeRecord() As String, Optional ByVal Weibgu As String = "", Optional ByVal pMethodsub As String = "") As Boolean

        ' Any runtime error jumps to ErrHandle and returns False, even if some labels have
        ' already printed.
        On Error GoTo ErrHandle
        Dim i, ii, j, jj, maxno, nowrec As Integer
        Dim mdCode, mdCode2, mdML, mdCount, mdSom As String
        Dim wSuname, wkSom As String
        maxno = UBound(codeRecord)
        ' This is the ceiling of maxno / 6. For maxno 13, integer division gives 2 and the
        ' remainder adds 1, making 3 labels. For maxno 0 the result is 0, which is forced to 1, so
        ' a header-only label still prints.
        jj = maxno \ 6
        If maxno Mod 6 <> 0 Then
            jj = jj + 1
        End If
        If jj = 0 Then
            jj = 1
        End If
        For ii = 1 To jj

            wSuname = Suname
            TscOpenPort(pPrinter)
            ' When pMethod is "3", "25" is passed as the second setup argument; every other value
            ' passes "22".
            Select Case Trim(pMethod)
                Case "3"
                    setup("50", "25", "3", "13", "0", "3", "-2")
                Case Else
                    setup("50", "22", "3", "13", "0", "3", "-2")
            End Select
            ClearBuffer_tsc()
            windowsfont(2, 3, 18, 0, 2, 0, "돋움", "일자:")
            windowsfont(50, 3, 18, 0, 2, 0, "돋움", Format(Val(Mid(Ymd, 3, 6)), "00-00-00"))
            If Trim(Weibgu) = "2" Then
                windowsfont(143, 3, 18, 0, 2, 0, "돋움", "외래환자")
            Else
                windowsfont(143, 3, 18, 0, 2, 0, "돋움", "병실:")
                If Trim(bsCode) <> "" Then
                    ' The first seven characters of bsCode are printed as a 3-digit and a 4-digit
                    ' group, so "1010305" becomes "101/0305". MixPrintBarcodeType5 prints only
                    ' part of this code as a plain number.
                    windowsfont(188, 3, 18, 0, 2, 0, "돋움", Format(Val(Left(bsCode, 7)), "000/0000"))
                End If
            End If
            windowsfont(278, 3, 18, 0, 2, 0, "돋움", "진찰:")
            windowsfont(324, 3, 18, 0, 2, 0, "돋움", Jinchal)
            windowsfont(362, 3, 18, 0, 2, 0, "돋움", "P:" & ii)
            windowsfont(2, 24, 18, 0, 2, 0, "돋움", "차트:")
            windowsfont(50, 24, 18, 0, 2, 0, "돋움", Chart)
            windowsfont(143, 24, 18, 0, 2, 0, "돋움", "성명:")
            windowsfont(188, 24, 18, 0, 2, 0, "돋움", wSuname)
            windowsfont(278, 24, 18, 0, 2, 0, "돋움", "성/나이:")
            windowsfont(350, 24, 18, 0, 2, 0, "돋움", Sex & "/" & Age)
            windowsfont(2, 36, 18, 0, 2, 0, "돋움", "-------------------------------------------------")

            ' Item rows start at y 49 and step by 21, so the six rows sit at 49, 70, 91, 112, 133
            ' and 154.
            nowrec = 49
            For j = 1 To 6
                i = (ii - 1) * 6 + j
                If i > maxno Then
                    Exit For
                End If
                mdCode = Trim(Mid(codeRecord(i), 9, 200))
                mdCode2 = Trim(Mid(codeRecord(i), 209, 8))
                mdML = Trim(Mid(codeRecord(i), 217, 3))
                ' Besides the shared columns, this layout also reads a 6-character count from
                ' column 220 and the rest of the record from column 226.
                mdCount = Trim(Mid(codeRecord(i), 220, 6))
                mdSom = Trim(Mid(codeRecord(i), 226))
                windowsfont(2, nowrec, 18, 0, 2, 0, "돋움", Left(mdCode, 8))
                ' With pMethodsub "Y", the middle column shows the field at 209 divided by the
                ' amount at 217; for example, "100" and "4" print as 25.00, and an amount of "0"
                ' prints 0.00. Option Strict Off converts these strings implicitly, so non-numeric
                ' text, including an empty amount, raises an error that jumps to ErrHandle.
                If pMethodsub = "Y" Then
                    wkSom = 0
                    If mdML > 0 Then
                        wkSom = mdCode2 / mdML
                    End If
                    windowsfont(160, nowrec, 18, 0, 2, 0, "돋움", Format(Val(wkSom), "###,##0.00"))
                    windowsfont(233, nowrec, 18, 0, 2, 0, "돋움", mdCount)
                    windowsfont(295, nowrec, 18, 0, 2, 0, "돋움", mdSom)
                Else
                    windowsfont(160, nowrec, 18, 0, 2, 0, "돋움", mdCode2 & "/" & mdML)
                    windowsfont(233, nowrec, 18, 0, 2, 0, "돋움", mdCount)
                End If

                nowrec = nowrec + 21
            Next j
            ' printlabel and closeport end this page's job before the next page reopens the port.
            Call printlabel("1", pMaesu)
            Call closeport()

        Next ii
        ToyakMixPrintBarcodeType0 = True
        On Error GoTo 0
        Exit Function
ErrHandle:
        closeport()
        ToyakMixPrintBarcodeType0 = False
        On Error GoTo 0
    End Function

    '================Cdp860 추가 시작===============
    Public Function MedicineCardPrint(mpRL As List(Of MixPrintRecord)) As Boolean

        ' An empty list returns False without creating the print form. Otherwise the result is
        ' whatever MedicinePrint returns for the whole list.
        If mpRL.Count > 0 Then
            Dim f As New userMedicineCardPrint
            Return f.MedicinePrint(mpRL)
        Else
            Return False
        End If

    End Function
    '================Cdp860 추가 끝=================

End Class
