' Draws one page of a prescription form from the fields of CurrentRecord: header messages,
' patient, clinic and doctor details, a page-sized slice of the drug and injection lists, and a
' barcode. Each _drawPrinter.Font call sets the face and size for the text calls that follow it,
' so moving a text call past a Font call changes how it prints. .nPages chooses which rows of
' toyakR and jusaR appear. The adjustment codes and the barcode appear only when .nPages is 1. The
' graphic argument is used only for the barcode drawn at explicit coordinates.
Option Explicit On

Imports System.Drawing
Imports pelnodexModCommon.modCommon

Partial Public Class frmChPrint
    Inherits DevComponents.DotNetBar.OfficeForm

    Private Sub CherbangPrint_Form2Sub_2019(graphic As Drawing.Graphics)
        Dim i, g, firstRow As Integer

        With CurrentRecord
            _drawPrinter.Font("돋움체", 11, FontStyle.Bold)
            '문구출력
            Call _drawPrinter.myText_ForVB(.boMessage(.BoCnt), 1, 2, 25, 35, "L", )
            Call _drawPrinter.myText_ForVB(.rePrintMessage, 1, 2, 2, 20, "L", )
            ' The extra message is drawn only when it is not empty, so a blank etcMessage leaves
            ' that area untouched.
            If .etcMessage <> "" Then
                Call _drawPrinter.myCelText(.etcMessage, 40, 1, 52, 2, "C", , )
            End If

            _drawPrinter.Font("돋움체", 10, FontStyle.Bold)
            '산재요양기호관리번호출력
            If Trim(CurrentRecord.Yuhyung) = "08" Then
                ' This whole block runs only when Yuhyung, after trimming, is "08"; for other
                ' types these header fields are left blank.
                Call _drawPrinter.myText_ForVB("산재요양기호:", 2, 4, 2, 9, "R", )
                Call _drawPrinter.myText_ForVB(.sYoyangKiho, 2, 4, 9, 15, "L", )

                Call _drawPrinter.myText_ForVB("관리번호:" & Trim(.Sungkiho), 2, 4, 16, 27, "L", )
                Call _drawPrinter.myText_ForVB("사고일자:" & sFormat(.Sagoymd, "0000-00-00"), 2, 4, 28, 39, "L", )
                Call _drawPrinter.myText_ForVB("업체명:" & Trim(.Upchemyung), 2, 4, 39, 52, "L", )
            End If

            '차트번호, 동등..
            Call _drawPrinter.myText_ForVB("차트번호:", 3, 5, 0, 7, "R", )
            Call _drawPrinter.myText_ForVB(CurrentRecord.Chart, 3, 5, 7, 12, "L", )
            ' The contact line is printed only when telephonePrint is True.
            If .telephonePrint = True Then
                Call _drawPrinter.myCelText_ForVB("연락처 :", 3, 5, 12, 16, "R", )

                ' This picks which numbers to show: a blank Tel prints hpTel alone, and a blank
                ' hpTel prints Tel alone. With both filled in, it prints Tel followed by hpTel in
                ' parentheses.
                Call _drawPrinter.myCelText_ForVB(If(Trim(.Tel) = "", .hpTel,
                                                If(Trim(.hpTel) = "", .Tel, .Tel & "(" & .hpTel & ")")), 3, 5, 16, 29, "L", , , , 0)
            End If

            _drawPrinter.Font("돋움체", 10)
            ' The clinic address prints when a drug exists or prAddressPrint is "Y" in either case.
            If .DrugExist = True Or UCase(.prAddressPrint) = "Y" Then Call _drawPrinter.myText_ForVB("병원소재지:" & Trim(.hosJuso), 3, 5, 29, 52, "L", )

            _drawPrinter.Font("돋움체", 15, FontStyle.Bold)

            ' Each of the five Yu slots has its own column and is skipped when blank, so a missing
            ' entry leaves its box empty without shifting the others.
            If Trim(.Yu(1)) <> "" Then Call _drawPrinter.myText_ForVB(Trim(.Yu(1)), 9, 10, 3, 5, "L", )
            If Trim(.Yu(2)) <> "" Then Call _drawPrinter.myText_ForVB(Trim(.Yu(2)), 9, 10, 8, 10, "L", )
            If Trim(.Yu(3)) <> "" Then Call _drawPrinter.myText_ForVB(Trim(.Yu(3)), 9, 10, 13, 15, "L", )
            If Trim(.Yu(4)) <> "" Then Call _drawPrinter.myText_ForVB(Trim(.Yu(4)), 9, 10, 18, 20, "L", )
            If Trim(.Yu(5)) <> "" Then Call _drawPrinter.myText_ForVB(Trim(.Yu(5)), 9, 10, 24, 26, "C", )

            _drawPrinter.Font("돋움체", 11, FontStyle.Bold)
            If Trim(.yuMyung) <> "" Then Call _drawPrinter.myText_ForVB(Trim(.yuMyung), 9, 10, 28, 40, "L", )
            Call _drawPrinter.myText_ForVB(Trim(.Yoyangkiho), 9, 10, 40, 52, "L", )

            _drawPrinter.Font("돋움체", 11, FontStyle.Regular)
            '년 월 일
            Call _drawPrinter.myText_ForVB(Strings.Left(CurrentRecord.Ymd, 4), 11, 13, 11, 15, "L", )
            ' Ymd is read as eight digits: the first four give the year, characters 5–6 the month
            ' and 7–8 the day.
            Call _drawPrinter.myText_ForVB(Mid(CurrentRecord.Ymd, 5, 2), 11, 13, 16, 18, "C", )
            Call _drawPrinter.myText_ForVB(Mid(CurrentRecord.Ymd, 7, 2), 11, 13, 19, 21, "C", )

            Call _drawPrinter.myText_ForVB(.Gyobu, 11, 13, 22, 30, "C", )
            Call _drawPrinter.myText_ForVB(.Sangho, 11, 13, 35, 52, "L", )

            Call _drawPrinter.myText_ForVB(.hosTel, 13, 15, 35, 52, "L", )
            Call _drawPrinter.myText_ForVB(.hosFax, 15, 17, 35, 52, "L", )

            _drawPrinter.Font("돋움체", 14)
            Call _drawPrinter.myText_ForVB(.Suname, 13, 15, 13, 25, "C", )
            Call _drawPrinter.myText_ForVB(.pJumin, 15, 17, 13, 25, "C", IIf(CurrentRecord.sDistance = True, -1, 0), )

            _drawPrinter.Font("돋움체", 11)
            Call _drawPrinter.myText_ForVB(.skR(1).skCode, 17, 19, 6, 18, "C", )
            Call _drawPrinter.myText_ForVB(.skR(2).skCode, 19, 21, 6, 18, "C", )

            'dr명
            _drawPrinter.Font("돋움체", 12)
            Call _drawPrinter.myText_ForVB(.DoctorName, 17, 19, 24, 32, "C", )

            _drawPrinter.Font("돋움체", 11)
            Call _drawPrinter.myText_ForVB(.doctorJongbl, 17, 19, 40, 52, "L", )
            Call _drawPrinter.myText_ForVB(.doctorLicense, 19, 21, 40, 52, "L", )

            ' Paging for drug rows: with LinePerPage03 = 10 and nPages = 2, firstRow is 11 and the
            ' loop covers rows 11 through 20.
            firstRow = (.nPages - 1) * CurrentRecord.LinePerPage03 + 1
            g = 1
            For i = firstRow To firstRow + (CurrentRecord.LinePerPage03 - 1)
                ' The last page stops at yCnt and may print fewer rows. It prints none when yCnt
                ' is below firstRow.
                If i > .yCnt Then Exit For
                ' The first two position arguments grow with g, so each drug row sits one band
                ' below the previous one, starting at 26–27.
                Call _drawPrinter.myText_ForVB(.toyakR(i).pyCode, 26 + (g - 1), 26 + g, 2, 9, "L", IIf(CurrentRecord.sDistance = True, -1, 0), )
                ' Drug names are cut to their first 16 characters so they stay inside their
                ' column.
                Call _drawPrinter.myText_ForVB(Strings.Left(.toyakR(i).ysMyung, 16), 26 + (g - 1), 26 + g, 7, 23, "L", )
                ' The amount shows at least two and at most four decimals with thousands
                ' separators: 1234.5 gives "1,234.50" and 0.3333 gives "0.3333".
                Call _drawPrinter.myText_ForVB(Format(.toyakR(i).hToyak, "#,##0.00##"), 26 + (g - 1), 26 + g, 23, 28, "R", )
                Call _drawPrinter.myText_ForVB(.toyakR(i).Haesu, 26 + (g - 1), 26 + g, 28, 30, "R", )
                Call _drawPrinter.myText_ForVB(.toyakR(i).Chongto, 26 + (g - 1), 26 + g, 30, 32, "R", )
                Call _drawPrinter.myText_ForVB(.toyakR(i).BonGubun, 26 + (g - 1), 26 + g, 32, 35, "C", )
                Call _drawPrinter.myText_ForVB(.toyakR(i).yongbupName, 26 + (g - 1), 26 + g, 35, 52, "L", )
                ' g is an Integer, so g + 1.4 is rounded back on assignment: 1 becomes 2.4, then
                ' 2; 2 becomes 3.4, then 3. In effect g steps by one per row.
                g = g + 1.4
            Next

            '입원
            _drawPrinter.Font("돋움체", 15, FontStyle.Bold)
            If Trim(.iIn) <> "" Then Call _drawPrinter.myText_ForVB(.iIn, 39, 41, 21, 23, "C", )
            If Trim(.iOut) <> "" Then Call _drawPrinter.myText_ForVB(.iOut, 39, 41, 28.5, 29.5, "C", )


            '주사
            _drawPrinter.Font("돋움체", 11)
            ' Injections are paged the same way, using LinePerPage04 and stopping at jCnt. They
            ' start at band 42 and have no usage column.
            firstRow = (.nPages - 1) * CurrentRecord.LinePerPage04 + 1
            g = 1
            For i = firstRow To firstRow + (CurrentRecord.LinePerPage04 - 1)
                If i > .jCnt Then Exit For
                Call _drawPrinter.myText_ForVB(.jusaR(i).pyCode, 42 + (g - 1), 42 + g, 2, 9, "L", IIf(CurrentRecord.sDistance = True, -1, 0), )
                Call _drawPrinter.myText_ForVB(Strings.Left(.jusaR(i).ysMyung, 16), 42 + (g - 1), 42 + g, 7, 23, "L", )
                Call _drawPrinter.myText_ForVB(Format(.jusaR(i).hToyak, "#,##0.00##"), 42 + (g - 1), 42 + g, 23, 28, "R", )
                Call _drawPrinter.myText_ForVB(.jusaR(i).Haesu, 42 + (g - 1), 42 + g, 28, 30, "R", )
                Call _drawPrinter.myText_ForVB(.jusaR(i).Chongto, 42 + (g - 1), 42 + g, 30, 32, "R", )
                Call _drawPrinter.myText_ForVB(.jusaR(i).BonGubun, 42 + (g - 1), 42 + g, 32, 35, "C", )
                g = g + 1.4
            Next

            _drawPrinter.Font("돋움체", 10)
            ' The adjustment texts and their codes print only on the first page.
            If .nPages = 1 Then
                g = 1
                ' Index 0 is skipped, and at most nine entries print. When UBound is below 1, the
                ' loop does not run.
                For i = 1 To UBound(.jojeR)
                    If i > 9 Then Exit For

                    Call _drawPrinter.myText_ForVB(Trim(.jojeR(i)), 41 + (g - 1), 41 + g, 35, 48, "L", )
                    g = g + 1.4
                Next

                g = 1
                For i = 1 To UBound(.vCodeR)
                    If i > 9 Then Exit For
                    Call _drawPrinter.myText_ForVB(Trim(.vCodeR(i)), 41 + (g - 1), 41 + g, 48, 52, "C", )
                    g = g + 1.4
                Next
            End If

            _drawPrinter.Font("돋움체", 11)
            '기간
            Call _drawPrinter.myText_ForVB(.Gigan, 49, 51, 16, 19, "C", )

            'Barcode
            If CurrentRecord.barCodeImg IsNot Nothing Then
                ' A barcode is drawn only if an image exists, this is page 1, and prBarPrint is
                ' "Y" in any letter case.
                If CurrentRecord.nPages = 1 Then
                    If UCase(.prBarPrint) = "Y" Then
                        Select Case Trim(.prBarSite)
                            ' A trimmed prBarSite of "2" leaves the barcode out on this form.
                            Case "2"
                            Case Else
                                If .barcodeH > 0 Then
                                    ' When barcodeH is positive, the image is drawn straight onto
                                    ' graphic. Any other positive setting replaces its default.
                                    ' For example, barcodeH = 120 with barcodeL = 0 gives x = 620
                                    ' and a height of 120.
                                    Dim cX As Single = 620
                                    If .barcodeL > 0 Then cX = .barcodeL
                                    Dim cY As Single = 850
                                    If .barcodeT > 0 Then cY = .barcodeT
                                    Dim cW As Single = 110
                                    If .barcodeW > 0 Then cW = .barcodeW
                                    Dim cH As Single = 110
                                    If .barcodeH > 0 Then cH = .barcodeH
                                    graphic.DrawImage(CurrentRecord.barCodeImg, cX, cY, cW, cH)
                                Else
                                    ' With no height set, the barcode is placed through the
                                    ' printer's own grid instead of at explicit coordinates.
                                    Call _drawPrinter.myDrawPic(CurrentRecord.barCodeImg, 41, 56, 48, 63, 0, -8)
                                End If
                        End Select
                    End If
                End If
            End If
        End With

    End Sub



End Class
