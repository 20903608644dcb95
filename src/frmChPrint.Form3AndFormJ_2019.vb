' Two page handlers lay out one form each, one page per call, reading every value from the shared
' CurrentRecord through _drawPrinter. Each handler writes fixed header fields, then a slice of the
' toyakR and jusaR rows chosen by the page number, then the jojeR column. CurrentRecord.nPages
' counts pages within the current copy, and BoCnt picks the boMessage entry for that copy. When
' nPages reaches Pages, nPages goes back to 0 and another copy is requested until BoCnt reaches
' UBound(boMessage). The two layouts differ in their coordinates and fonts, and FormJ_2019 adds
' BonGubun and vCodeR columns.
Imports soldaRia.modCherbang
Imports soldaRia.modHanbang
Imports pelnodexCalculateStructure.ModuleOrderCalc
Imports soldaRia.modCherbangBill
Imports pelnodexDrawPrint.clsDrawPrint
Imports pelnodexModCommon.modCommon
Imports System.Drawing.Printing

Partial Public Class frmChPrint
    Inherits DevComponents.DotNetBar.OfficeForm

#Region "약봉투 관련"
    ''' <summary>
    ''' Draws one page of the first layout. For prForm "9" it can also add a signature image and
    ''' spaced digits, and for prForm "6" it adds fixed rule lines.
    ''' </summary>
    Private Sub CherbangPrint_Form3(ByVal Sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim yuIndex, HUb, yakOffset, signX As Integer, iSaved As Integer, firstRow As Integer, jusaRow As Integer, yakRow As Integer, jusaOffset As Integer
        Dim jusaPrinted, pyDist As Boolean
        jusaPrinted = False

        With CurrentRecord
            ' Each call is one page, so nPages is 1 on the first page of a copy, and only then
            ' does BoCnt move on to the next boMessage entry.
            .nPages += 1
            If .nPages = 1 Then .BoCnt += 1

            Call _drawPrinter.Set_Position(e, 75, 110, .dX, .dY)

            ' pyDist is set only here, for prForm "9". Below it is passed for pJumin and for
            ' numeric pyCode values only.
            If .prForm = "9" Then pyDist = .sDistance

            ' The jojeR loop below reads indexes 1 to 8. Growing the array to at least 9 keeps a
            ' shorter array from throwing, and the added slots print as empty text.
            If UBound(.jojeR) < 9 Then ReDim Preserve .jojeR(9)

            Call _drawPrinter.Font(, 14, FontStyle.Bold)
            Call _drawPrinter.myCelText(.rePrintMessage, 1, 3, 17, 5)
            If .etcMessage <> "" Then Call _drawPrinter.myCelText(.etcMessage, 61, 2, 75, 3)


            Call _drawPrinter.Font(, 12, FontStyle.Regular)
            ' The boMessage entry for the current copy heads the page, followed by three spaces
            ' and the chart value.
            Call _drawPrinter.myCelText(.boMessage(.BoCnt) & Space(3) & .Chart, 0, 8, 22, 10)

            ' The address prints when DrugExist is set or when prAddressPrint is "y" or "Y",
            ' because UCase makes the check ignore case.
            If .DrugExist Or UCase(.prAddressPrint) = "Y" Then
                Call _drawPrinter.myCelText("병원소재지 : " & .hosJuso, 24, 8, 74, 10)
            End If

            Call _drawPrinter.Font(, 15, FontStyle.Bold)

            ' The two inline arrays give the left and right column of each check box, and index 0
            ' is never used. For example, yuIndex = 3 prints between columns 14 and 17.
            For yuIndex = 1 To 5
                ' A box is marked only when its entry is exactly the "√" character, and yuMyung is
                ' printed only when the fifth box is marked.
                If .Yu(yuIndex) = "√" Then
                    Call _drawPrinter.myCelText(.Yu(yuIndex), (New Integer() {0, 0, 7, 14, 22, 29})(yuIndex), _
                                    18, (New Integer() {0, 3, 10, 17, 24, 31})(yuIndex), 20, "c")
                    If yuIndex = 5 Then
                        Call _drawPrinter.Font(, 11)
                        Call _drawPrinter.myCelText(.yuMyung, 34, 18, 45, 20, , , 2)
                    End If
                End If
            Next

            Call _drawPrinter.Font(, 11)
            Call _drawPrinter.myCelText(.Yoyangkiho, 58, 18, 66, 20, , , 2)

            ' Ymd is cut into its first four characters, the next two and the next two, and each
            ' piece is right-aligned in its own cell.
            Call _drawPrinter.myCelText(Mid(CurrentRecord.Ymd, 1, 4), 10, 22, 15, 24, "R", , -6)
            Call _drawPrinter.myCelText(Mid(CurrentRecord.Ymd, 5, 2), 17, 22, 20, 24, "R", , -6)
            Call _drawPrinter.myCelText(Mid(CurrentRecord.Ymd, 7, 2), 22, 22, 25, 24, "R", , -6)
            Call _drawPrinter.myCelText(.Gyobu, 31, 22, 35, 24, "c", 2, -6)

            Call _drawPrinter.Font(, 13, FontStyle.Bold)
            Call _drawPrinter.myCelText(.Suname, 9, 25, 38, 29, "c")
            Call _drawPrinter.myCelText(.pJumin, 9, 30, 38, 34, "c", , , , , pyDist)

            Call _drawPrinter.Font(, 11)
            Call _drawPrinter.myCelText(GetStr(.Sangho, 0), 50, 22, 74, 24, "L", , -6)
            Call _drawPrinter.myCelText(.hosTel, 50, 25, 74, 27, , , -1)
            Call _drawPrinter.myCelText(.hosFax, 50, 28, 74, 30, , , 2)
            Call _drawPrinter.myCelText(.hosEmail, 50, 32, 74, 34, , , -2)

            Call _drawPrinter.myCelText(.skR(1).skCode, 4, 35, 24, 38)
            Call _drawPrinter.myCelText(.skR(2).skCode, 4, 38, 24, 41)

            Call _drawPrinter.Font(, 13)
            Call _drawPrinter.myCelText(.DoctorName, 31, 35, 48, 39)

            Call _drawPrinter.Font(, 11)
            ' prForm "6" draws a run of "========" on three stacked lines, at y 39, 40 and 41.
            ' prForm "9" may place the signature image.
            Select Case .prForm
                Case "6"
                    For HUb = 0 To 2
                        Call _drawPrinter.myCelText("========", 42, 39 + HUb, 49, 40 + HUb, "c")
                    Next
                Case "9" ' "약봉투3" 출력
                    ' The image is drawn only if the first character of Setup29 is "Y" and an
                    ' image is loaded.
                    If Mid$(WSREC.Setup29, 1, 1) = "Y" Then
                        If Not CurrentRecord.signImage Is Nothing Then
                            '인지위치 가져온다.
                            Call PageSetupRead(1, signX, iSaved, 0, 0)

                            '자료가 없으면 값을 설정
                            If Val(signX) = 0 Then signX = 425
                            ' iSaved holds the image's y position here. The jojeR loop reuses it
                            ' as a counter later, so the image must be drawn before that loop.
                            If Val(iSaved) = 0 Then iSaved = 375

                            ' The image is drawn straight onto the page graphics at a fixed 75 by
                            ' 45 size, outside the myCelText cell grid.
                            e.Graphics.DrawImage(CurrentRecord.signImage, signX, iSaved, 75, 45)
                        End If
                    End If
            End Select

            Call _drawPrinter.myCelText(.doctorJongbl, 57, 35, 73, 38)
            Call _drawPrinter.myCelText(.doctorLicense, 59, 38, 72, 41, "c", , 2)

            Call _drawPrinter.Font(, 10)

            ' firstRow is the first drug row for this page. For example, with LinePerPage03 = 10, page 2
            ' prints rows 11 to 20.
            firstRow = (.nPages - 1) * .LinePerPage03 + 1

            ' yakOffset is a local that starts at 0 on every call, so each page's first drug row
            ' prints at y 50 whatever its index is.
            For yakRow = firstRow To firstRow + .LinePerPage03 - 1
                ' The last page stops early once the index passes yCnt. For example, with yCnt =
                ' 13 and 10 lines per page, page 2 prints rows 11 to 13 only.
                If yakRow > .yCnt Then Exit For
                ' The adjustment argument falls by 6 for each row, as yakOffset grows by 2. The
                ' first row passes 2, the second -4, the third -10.
                Call _drawPrinter.myCelText(.toyakR(yakRow).pyCode, 0, 50 + yakOffset, 9, 52 + yakOffset, , , -yakOffset * 3 + 2, , , IIf(IsNumeric(.toyakR(yakRow).pyCode), pyDist, False))
                Call _drawPrinter.myCelText(.toyakR(yakRow).ysMyung, 9, 50 + yakOffset, 32, 52 + yakOffset, , , -yakOffset * 3 + 2, , 1)
                ' The amount always shows at least two decimals and at most four, with thousands
                ' separators. For example, 2.5 prints as "2.50" and 1234.125 as "1,234.125".
                Call _drawPrinter.myCelText(Format(.toyakR(yakRow).hToyak, "#,##0.00##"), 33, 50 + yakOffset, 39, 52 + yakOffset, "r", , -yakOffset * 3 + 2)
                Call _drawPrinter.myCelText(.toyakR(yakRow).Haesu, 40, 50 + yakOffset, 46, 52 + yakOffset, "c", , -yakOffset * 3 + 2)
                Call _drawPrinter.myCelText(.toyakR(yakRow).Chongto, 47, 50 + yakOffset, 50, 52 + yakOffset, "c", 2, -yakOffset * 3 + 2)
                Call _drawPrinter.myCelText(.toyakR(yakRow).yongbupName, 51, 50 + yakOffset, 75, 52 + yakOffset, , , -yakOffset * 3 + 2, , 1)
                yakOffset = yakOffset + 2
            Next

            Call _drawPrinter.Font(, 10)
            ' Exactly eight jojeR lines print on every page, from y 73 to y 89, whatever the drug
            ' and jusa row counts are.
            For iSaved = 1 To 8
                Call _drawPrinter.myCelText(.jojeR(iSaved), 51, 71 + 2 * iSaved, 75, 73 + 2 * iSaved, , , -iSaved * 3, , 1)
            Next

            ' The jusa rows are paged on their own with LinePerPage04, but both row kinds share
            ' the same nPages. A page therefore ends up with no jusa rows once jCnt runs out
            ' before yCnt does.
            firstRow = (.nPages - 1) * .LinePerPage04 + 1
            For jusaRow = firstRow To firstRow + .LinePerPage04 - 1
                If jusaRow > .jCnt Then Exit For
                ' jusaPrinted is true only if this page drew at least one jusa row, and it decides
                ' whether iIn and iOut appear.
                jusaPrinted = True
                Call _drawPrinter.myCelText(.jusaR(jusaRow).pyCode, 0, 77 + jusaOffset, 9, 79 + jusaOffset, , , -jusaOffset * 3, , , IIf(IsNumeric(.jusaR(jusaRow).pyCode), pyDist, False))
                Call _drawPrinter.myCelText(.jusaR(jusaRow).ysMyung, 9, 77 + jusaOffset, 32, 79 + jusaOffset, , , -jusaOffset * 3, , 1)
                Call _drawPrinter.myCelText(Format(.jusaR(jusaRow).hToyak, "#,##0.00##"), 33, 77 + jusaOffset, 39, 79 + jusaOffset, "r", , -jusaOffset * 3)
                Call _drawPrinter.myCelText(.jusaR(jusaRow).Haesu, 40, 77 + jusaOffset, 46, 79 + jusaOffset, "c", , -jusaOffset * 3)
                Call _drawPrinter.myCelText(.jusaR(jusaRow).Chongto, 47, 77 + jusaOffset, 50, 79 + jusaOffset, "c", 2, -jusaOffset * 3)
                jusaOffset = jusaOffset + 2
            Next

            If jusaPrinted = True Then
                Call _drawPrinter.Font(, 15, FontStyle.Bold)
                Call _drawPrinter.myCelText(.iIn, 28, 73, 30, 75, "c", 3)
                Call _drawPrinter.myCelText(.iOut, 39, 73, 41, 75, "c", 3)
            End If

            Call _drawPrinter.Font(, 11)
            Call _drawPrinter.myCelText(.Gigan, 18, 87, 27, 89, "c", , -3)

            ' Once the last page of a copy is drawn, the counter resets for the next copy. For
            ' example, with Pages = 2 and UBound(boMessage) = 2, the printout ends after four
            ' pages, when BoCnt reaches 2.
            If CurrentRecord.Pages <= CurrentRecord.nPages Then
                CurrentRecord.nPages = 0
                e.HasMorePages = IIf(CurrentRecord.BoCnt < UBound(CurrentRecord.boMessage), True, False)
            Else
                ' Pages remain in the current copy, so printing continues with the same BoCnt.
                e.HasMorePages = True
            End If
        End With
    End Sub
#End Region

#Region "7종 서식 출력(약봉투 포함)"
    ''' <summary>
    ''' Draws one page of the second layout. It uses the same paging as CherbangPrint_Form3, with
    ''' tighter rows, extra BonGubun and vCodeR columns, a fixed 바탕체 font, and no signature image or
    ''' prForm branch.
    ''' </summary>
    Private Sub CherbangPrint_FormJ_2019(ByVal Sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim yuIndex, yakOffset, iSaved As Integer, firstRow As Integer, jusaRow As Integer, yakRow As Integer, jusaOffset As Integer
        ' pyDist is never assigned in this handler, so it stays False and spaced digits are never
        ' requested here.
        Dim jusaPrinted, pyDist As Boolean
        jusaPrinted = False

        With CurrentRecord
            .nPages += 1
            If .nPages = 1 Then .BoCnt += 1

            Call _drawPrinter.Set_Position(e, 75, 110, .dX, .dY)

            ' The loop below reads jojeR and vCodeR at indexes 1 to 6. Growing both arrays to at
            ' least 7 prevents an out-of-range read.
            If UBound(.jojeR) < 7 Then ReDim Preserve .jojeR(7)
            If UBound(.vCodeR) < 7 Then ReDim Preserve .vCodeR(7)

            Call _drawPrinter.Font("바탕체", 14, FontStyle.Bold)
            Call _drawPrinter.myCelText(.rePrintMessage, 1, 2, 17, 4)
            If .etcMessage <> "" Then Call _drawPrinter.myCelText(.etcMessage, 61, 2, 75, 3)

            Call _drawPrinter.Font("바탕체", 12, FontStyle.Regular)
            Call _drawPrinter.myCelText(.boMessage(.BoCnt) & Space(3) & .Chart, 1, 4, 23, 6)

            Call _drawPrinter.Font("바탕체", 11, FontStyle.Regular)
            If .DrugExist Or UCase(.prAddressPrint) = "Y" Then
                Call _drawPrinter.myCelText("병원소재지:" & Trim(.hosJuso), 10, 7, 74, 9)
            End If

            Call _drawPrinter.Font("바탕체", 15, FontStyle.Bold)

            For yuIndex = 1 To 5
                If .Yu(yuIndex) = "√" Then
                    Call _drawPrinter.myCelText(.Yu(yuIndex), (New Integer() {0, 0, 7, 14, 22, 29})(yuIndex), _
                                    12, (New Integer() {0, 3, 10, 17, 24, 31})(yuIndex), 14, "c")
                    If yuIndex = 5 Then
                        Call _drawPrinter.Font("바탕체", 11)
                        Call _drawPrinter.myCelText(.yuMyung, 34, 12, 45, 14)
                    End If
                End If
            Next

            Call _drawPrinter.Font("바탕체", 11)
            Call _drawPrinter.myCelText(.Yoyangkiho, 58, 12, 66, 14)

            Call _drawPrinter.myCelText(Mid(CurrentRecord.Ymd, 1, 4), 10, 15, 15, 18, "R")
            Call _drawPrinter.myCelText(Mid(CurrentRecord.Ymd, 5, 2), 17, 15, 20, 18, "R")
            Call _drawPrinter.myCelText(Mid(CurrentRecord.Ymd, 7, 2), 22, 15, 25, 18, "R")
            Call _drawPrinter.myCelText(.Gyobu, 31, 15, 35, 18, "c")

            Call _drawPrinter.Font("바탕체", 13, FontStyle.Bold)
            Call _drawPrinter.myCelText(.Suname, 9, 19, 38, 21, "c")
            Call _drawPrinter.myCelText(.pJumin, 9, 22, 38, 25, "c", , , , , pyDist)

            Call _drawPrinter.Font("바탕체", 11)
            Call _drawPrinter.myCelText(GetStr(.Sangho, 0), 50, 15, 74, 18)
            Call _drawPrinter.myCelText(.hosTel, 50, 19, 74, 21)
            Call _drawPrinter.myCelText(.hosFax, 50, 22, 74, 25)

            Call _drawPrinter.myCelText(.skR(1).skCode, 4, 25, 24, 29)
            Call _drawPrinter.myCelText(.skR(2).skCode, 4, 29, 24, 30)

            Call _drawPrinter.Font("바탕체", 13)
            Call _drawPrinter.myCelText(.DoctorName, 32, 25, 48, 29)

            Call _drawPrinter.Font("바탕체", 11)

            Call _drawPrinter.myCelText(.doctorJongbl, 57, 25, 73, 29)
            Call _drawPrinter.myCelText(.doctorLicense, 59, 29, 72, 31, "c")

            Call _drawPrinter.Font("바탕체", 11)

            firstRow = (.nPages - 1) * .LinePerPage03 + 1

            ' The drug rows step by 2 in y, but each cell is three units tall, so neighbouring
            ' cells overlap by one unit. The adjustment argument falls by 4 for each row: 2, -2,
            ' -6.
            For yakRow = firstRow To firstRow + .LinePerPage03 - 1
                If yakRow > .yCnt Then Exit For
                Call _drawPrinter.myCelText(.toyakR(yakRow).pyCode, 0, 39 + yakOffset, 9, 42 + yakOffset, , , -yakOffset * 2 + 2, , , IIf(IsNumeric(.toyakR(yakRow).pyCode), pyDist, False))
                Call _drawPrinter.myCelText(.toyakR(yakRow).ysMyung, 9, 39 + yakOffset, 32, 42 + yakOffset, , , -yakOffset * 2 + 2, , 1)
                Call _drawPrinter.myCelText(Format(.toyakR(yakRow).hToyak, "#,##0.00##"), 33, 39 + yakOffset, 38, 42 + yakOffset, "r", , -yakOffset * 2 + 2)
                Call _drawPrinter.myCelText(.toyakR(yakRow).Haesu, 40, 39 + yakOffset, 43, 42 + yakOffset, "c", 3, -yakOffset * 2 + 2)
                Call _drawPrinter.myCelText(.toyakR(yakRow).Chongto, 43, 39 + yakOffset, 47, 42 + yakOffset, "c", 5, -yakOffset * 2 + 2)
                ' BonGubun fills the 47 to 51 band that the first layout gives to Chongto. This is
                ' why Haesu and Chongto are narrower here.
                Call _drawPrinter.myCelText(.toyakR(yakRow).BonGubun, 47, 39 + yakOffset, 51, 42 + yakOffset, "c", , -yakOffset * 2 + 2, , 1)

                Call _drawPrinter.myCelText(.toyakR(yakRow).yongbupName, 51, 39 + yakOffset, 75, 42 + yakOffset, , , -yakOffset * 2 + 2, , 1)
                yakOffset = yakOffset + 2
            Next

            Call _drawPrinter.Font("바탕체", 11)
            ' Six jojeR and vCodeR pairs print side by side on every page, at y 65 to 77.
            For iSaved = 1 To 6
                Call _drawPrinter.myCelText(.jojeR(iSaved), 51, 63 + 2 * iSaved, 70, 65 + 2 * iSaved, , , -iSaved * 2)
                Call _drawPrinter.myCelText(.vCodeR(iSaved), 70, 63 + 2 * iSaved, 75, 65 + 2 * iSaved, , , -iSaved * 2)
            Next

            firstRow = (.nPages - 1) * .LinePerPage04 + 1
            ' The jusa rows start at y 65, in the same y band as the jojeR lines but left of
            ' column 51.
            For jusaRow = firstRow To firstRow + .LinePerPage04 - 1
                If jusaRow > .jCnt Then Exit For
                jusaPrinted = True
                Call _drawPrinter.myCelText(.jusaR(jusaRow).pyCode, 0, 65 + jusaOffset, 9, 67 + jusaOffset, , , -jusaOffset * 2 + 2, , , IIf(IsNumeric(.jusaR(jusaRow).pyCode), pyDist, False))
                Call _drawPrinter.myCelText(.jusaR(jusaRow).ysMyung, 9, 65 + jusaOffset, 32, 67 + jusaOffset, , , -jusaOffset * 2 + 2, , 1)
                Call _drawPrinter.myCelText(Format(.jusaR(jusaRow).hToyak, "#,##0.00##"), 33, 65 + jusaOffset, 38, 67 + jusaOffset, "r", , -jusaOffset * 2 + 2)
                Call _drawPrinter.myCelText(.jusaR(jusaRow).Haesu, 40, 65 + jusaOffset, 43, 67 + jusaOffset, "c", 3, -jusaOffset * 2 + 2)
                Call _drawPrinter.myCelText(.jusaR(jusaRow).Chongto, 43, 65 + jusaOffset, 47, 67 + jusaOffset, "c", 5, -jusaOffset * 2 + 2)
                Call _drawPrinter.myCelText(.jusaR(jusaRow).BonGubun, 47, 65 + jusaOffset, 51, 67 + jusaOffset, "c", 2, -jusaOffset * 2 + 2)
                ' The jusa rows step by 3, not by 2 as the drug rows do. The adjustment argument
                ' still falls by only 2 per unit of offset: 2, -4, -10.
                jusaOffset = jusaOffset + 3
            Next

            If jusaPrinted = True Then
                Call _drawPrinter.Font("바탕체", 15, FontStyle.Bold)
                Call _drawPrinter.myCelText(.iIn, 28, 60, 30, 65, "c", 3)
                Call _drawPrinter.myCelText(.iOut, 39, 60, 41, 65, "c", 3)
            End If

            Call _drawPrinter.Font("바탕체", 11)
            Call _drawPrinter.myCelText(.Gigan, 18, 76, 27, 79, "c", , -3)

            ' The end-of-copy logic is the same as in CherbangPrint_Form3, so both handlers need
            ' CurrentRecord.Pages and boMessage set the same way.
            If CurrentRecord.Pages <= CurrentRecord.nPages Then
                CurrentRecord.nPages = 0
                e.HasMorePages = IIf(CurrentRecord.BoCnt < UBound(CurrentRecord.boMessage), True, False)
            Else
                e.HasMorePages = True
            End If
        End With
    End Sub
#End Region
End Class
