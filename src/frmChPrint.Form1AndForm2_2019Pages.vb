' Draws a prescription form onto printed pages or into bitmaps, using the fields of CurrentRecord
' and the cell-placement calls of _drawPrinter. CherbangPrint_Form1 handles one print page at a
' time and lays out the header, patient, clinic, medicine, injection and barcode blocks. Its
' paging depends on counters kept on CurrentRecord between calls: nPages counts pages within one
' copy and BoCnt picks the notice printed on that copy. The 2019 Form2 entry points both hand
' drawing to a Graphics-based overload and rely on its Boolean result to know whether another page
' follows.
Imports pelnodexModCommon
Imports pelnodexDrawPrint

Partial Public Class frmChPrint
    Inherits DevComponents.DotNetBar.OfficeForm

    ''' <summary>
    ''' Runs once for every page the print engine asks for. It returns nothing; instead it signals
    ''' whether to continue through e.HasMorePages, which is why nPages and BoCnt must stay on
    ''' CurrentRecord between calls.
    ''' </summary>
    Private Sub CherbangPrint_Form1(Sender As Object, e As Printing.PrintPageEventArgs)
        Dim k As Integer, l As Integer, nTo As Integer
        Dim nowRow As Long
        Dim signX As Integer, signY As Integer
        Dim L1 As Single, T1 As Single, W1 As Single, H1 As Single
        Dim ky As Integer
        Dim sBarSite As String
        Dim bJusa As Boolean

        With CurrentRecord
            Call _drawPrinter.Set_Position(e, 53, 74, .dX, .dY)

            ' nPages is the 1-based page number within the current copy; it goes back to 0 after
            ' the copy's last page.
            .nPages = .nPages + 1

            ' BoCnt moves forward only on the first page of a copy, so every page of that copy
            ' prints the same boMessage entry.
            If .nPages = 1 Then .BoCnt = .BoCnt + 1
            '안내문출력
            Call _drawPrinter.Font("돋움", 11, FontStyle.Bold)
            _drawPrinter.myCelText(.boMessage(.BoCnt), 25, 1, 35, 2, "L")
            _drawPrinter.myCelText(.rePrintMessage, 2, 1, 20, 2, "L")

            If .etcMessage <> "" Then
                _drawPrinter.myCelText(.etcMessage, 40, 1, 52, 2, "C")
            End If

            '환자정보
            Call _drawPrinter.Font("돋움", 10, FontStyle.Bold)
            If Trim(CurrentRecord.Yuhyung) = "08" Then
                _drawPrinter.myCelText("산재요양기호:", 2, 2, 9, 4, "R")
                _drawPrinter.myCelText(.sYoyangKiho, 9, 2, 15, 4)
                _drawPrinter.myCelText("관리번호:" & .Sungkiho, 16, 2, 27, 4)
                _drawPrinter.myCelText("사고일자:" & sFormat(.Sagoymd, "0000-00-00"), 28, 2, 39, 4)
                _drawPrinter.myCelText("업체명:" & Trim(.Upchemyung), 39, 2, 52, 4)
            End If
            _drawPrinter.myCelText(CurrentRecord.Chart, 12, 4, 17, 5, , , -3)

            '질병기호
            Call _drawPrinter.Font("돋움", 17, FontStyle.Bold)
            _drawPrinter.myCelText(.Yu(1), 3, 9, 4, 11, , -2)
            _drawPrinter.myCelText(.Yu(2), 8, 9, 9, 11, , -2)
            _drawPrinter.myCelText(.Yu(3), 13, 9, 14, 11, , -3)
            _drawPrinter.myCelText(.Yu(4), 17, 9, 18, 11)
            _drawPrinter.myCelText(.Yu(5), 22, 9, 23, 11)

            '질병명
            Call _drawPrinter.Font("돋움", 10, FontStyle.Regular)
            _drawPrinter.myCelText(.yuMyung, 26, 9, 36, 11)

            ' The signature image is drawn on every page, but only when the first character of
            ' Setup29 is "Y" and an image has been loaded.
            If Mid(WSREC.Setup29, 1, 1) = "Y" Then
                If Not .signImage Is Nothing Then
                    Call PageSetupRead("1", signX, signY, 0, 0)
                    ' If PageSetupRead leaves a coordinate at 0, the image falls back to 435 or
                    ' 365; the image is always drawn at 75 by 45.
                    If Val(signX) = 0 Then
                        signX = 435
                    End If
                    If Val(signY) = 0 Then
                        signY = 365
                    End If
                    e.Graphics.DrawImage(.signImage, signX, signY, 75, 45)
                End If
            End If

            ' "Y" skips the doctor and clinic blocks, "M" prints the doctor block but jumps past
            ' the clinic block, and any other value prints both. The value is upper-cased first,
            ' so lower-case input gives the same result.
            Select Case UCase(.prYoPrint)
                Case "Y"
                Case Else
                    '의사명
                    Call _drawPrinter.Font("돋움", 13)
                    _drawPrinter.myCelText(.DoctorName, 24, 22, 33, 24)

                    '과목 및 면허
                    Call _drawPrinter.Font("돋움", 10)
                    _drawPrinter.myCelText(.doctorJongbl, 41, 22, 52, 24, "L", , -3)
                    _drawPrinter.myCelText(.doctorLicense, 41, 24, 49, 26, "C", , 2)

                    If UCase(.prYoPrint) = "M" Then
                        GoTo AfterClinic
                    End If

                    '요양기관기호 및 병원명
                    If UCase(.prForm) = "D" Then
                        _drawPrinter.myCelText(.Yoyangkiho, 42, 8, 52, 11)
                        _drawPrinter.myCelText(.Sangho, 35, 11, 52, 14, , , -3)
                    Else
                        _drawPrinter.myCelText(.Yoyangkiho, 43, 9, 52, 11)
                        _drawPrinter.myCelText(.Sangho, 36, 12, 52, 14, , , -3)
                    End If

                    _drawPrinter.myCelText(.hosTel, 36, 14, 52, 16, , , 2)
                    _drawPrinter.myCelText(.hosFax, 36, 17, 52, 19, , , -2)
                    _drawPrinter.myCelText(.hosEmail, 36, 19, 52, 21, , , 3)
            End Select
AfterClinic:


            Call _drawPrinter.Font("돋움", 10)

            '교부 연월일 및 번호
            If UCase(.prForm) = "D" Then
                _drawPrinter.myCelText(Mid(.Ymd, 1, 4), 8, 12, 12, 14, "R", 2, -3)
                _drawPrinter.myCelText(Mid(.Ymd, 5, 2), 13, 12, 16, 14, "R", 4, -3)
                _drawPrinter.myCelText(Mid(.Ymd, 7, 2), 17, 12, 20, 14, "R", 4, -3)
                _drawPrinter.myCelText(.Gyobu, 23, 12, 28, 14, "C", , -3)
            Else
                _drawPrinter.myCelText(Mid(.Ymd, 1, 4), 9, 12, 12, 14, "R", 2, -3)
                _drawPrinter.myCelText(Mid(.Ymd, 5, 2), 14, 12, 16, 14, "R", 4, -3)
                _drawPrinter.myCelText(Mid(.Ymd, 7, 2), 18, 12, 20, 14, "R", 4, -3)
                _drawPrinter.myCelText(.Gyobu, 24, 12, 28, 14, "C", , -3)
            End If

            '수진자명
            Call _drawPrinter.Font("돋움", 13, FontStyle.Bold)
            _drawPrinter.myCelText(.Suname, 11, 14, 25, 18, "C", -2)
            _drawPrinter.myCelText(.pJumin, 11, 18, 25, 22, "C", 2, -1, , , CurrentRecord.sDistance)

            Call _drawPrinter.Font("돋움", 10)
            ' Reads indexes 1 and 2 without checking, so a non-null skR has to reach index 2.
            If .skR Is Nothing = False Then
                _drawPrinter.myCelText(.skR(1).skCode, 6, 23, 18, 24, "L")
                _drawPrinter.myCelText(.skR(2).skCode, 6, 25, 18, 26, "L")
            End If
            '처방제 시작
            Call _drawPrinter.Font("돋움", 10)
            ' Picks out this page's slice of the medicine list. For example, with LinePerPage03 =
            ' 10, page 2 covers entries 11 to 20, and the loop stops early once it passes yCnt.
            ky = (CurrentRecord.nPages - 1) * .LinePerPage03 + 1
            nowRow = 1
            l = ky
            nTo = ky + .LinePerPage03 - 1

            For k = l To nTo
                If k > .yCnt Then Exit For

                ' A line with an empty code is skipped without using up a printed row, because
                ' nowRow only moves on after a line is drawn.
                If .toyakR(k).pyCode <> "" Then
                    ' The sDistance setting is only passed for purely numeric codes; any other
                    ' code gets False.
                    _drawPrinter.myCelText(.toyakR(k).pyCode, 3, 31 + nowRow - 1, 7, 31 + nowRow, "L", -3, , , , IIf(IsNumeric(.toyakR(k).pyCode), CurrentRecord.sDistance, False))
                    _drawPrinter.myCelText(.toyakR(k).ysMyung, 7, 31 + nowRow - 1, 24, 31 + nowRow, "L", , , , 1)
                    _drawPrinter.myCelText(Format(.toyakR(k).hToyak, "#,##0.00##"), 24, 31 + nowRow - 1, 29, 31 + nowRow, "R")
                    _drawPrinter.myCelText(.toyakR(k).Haesu, 30, 31 + nowRow - 1, 32, 31 + nowRow, "C")
                    _drawPrinter.myCelText(.toyakR(k).Chongto, 32, 31 + nowRow - 1, 36, 31 + nowRow, "C")
                    _drawPrinter.myCelText(.toyakR(k).yongbupName, 36, 31 + nowRow - 1, 52, 31 + nowRow, "L", , , , 1)
                    nowRow = nowRow + 1
                End If
            Next

            '주사제
            Call _drawPrinter.Font("돋움", 10)
            bJusa = False
            ' Injections are paged in the same way with their own LinePerPage04 and jCnt, and are
            ' drawn starting at row 50.
            ky = (CurrentRecord.nPages - 1) * .LinePerPage04 + 1
            nowRow = 1
            l = ky
            nTo = ky + .LinePerPage04 - 1

            For k = l To nTo
                If k > .jCnt Then Exit For

                If .jusaR(k).pyCode <> "" Then
                    bJusa = True
                    _drawPrinter.myCelText(.jusaR(k).pyCode, 3, 50 + nowRow - 1, 8, 50 + nowRow, "L", -3, , , , IIf(IsNumeric(.jusaR(k).pyCode), CurrentRecord.sDistance, False))
                    ' The injection name is cut to its first 16 characters before it is drawn.
                    _drawPrinter.myCelText(Mid(.jusaR(k).ysMyung, 1, 16), 7, 50 + nowRow - 1, 24, 50 + nowRow)
                    _drawPrinter.myCelText(Format(.jusaR(k).hToyak, "#,##0.00##"), 24, 50 + nowRow - 1, 29, 50 + nowRow, "R")
                    _drawPrinter.myCelText(.jusaR(k).Haesu, 30, 50 + nowRow - 1, 32, 50 + nowRow, "C")
                    _drawPrinter.myCelText(.jusaR(k).Chongto, 32, 50 + nowRow - 1, 36, 50 + nowRow, "C")
                    nowRow = nowRow + 1
                End If
            Next
            ' iIn and iOut are printed only when this page drew at least one injection line, so a
            ' page with no injections leaves those cells empty.
            If bJusa = True Then
                '입,내,사
                Call _drawPrinter.Font("돋움", 17, FontStyle.Bold)
                _drawPrinter.myCelText(.iIn, 22, 47, 23, 49, , -3)
                _drawPrinter.myCelText(.iOut, 28, 47, 30, 49, , 2)
            End If
            '조제후 주의사항출력
            Call _drawPrinter.Font("돋움", 8)
            If CurrentRecord.nPages = 1 Then
                nowRow = 1

                ' The loop starts at index 1, so element 0 is never printed. A null jojeR gives an
                ' upper bound of 0 and the loop does not run, and the Exit For limits the output
                ' to nine lines.
                For k = 1 To If(.jojeR Is Nothing, 0, UBound(.jojeR))
                    If k > 9 Then Exit For

                    If Not .jojeR Is Nothing Then
                        _drawPrinter.myCelText(Trim(.jojeR(k)), 36, 47 + nowRow - 1, 52, 47 + nowRow, "L", , 3, , 1)
                        nowRow = nowRow + 1
                    End If
                Next

            End If

            '조제 기간
            Call _drawPrinter.Font("돋움", 11)
            _drawPrinter.myCelText(.Gigan, 13, 57, 20, 58, "C", , -3)

            ' The barcode is drawn only on the first page of each copy. Its default position
            ' depends on the bar site and the form, its default size is 80 by 80, and any positive
            ' barcodeW, barcodeH, barcodeL or barcodeT replaces the matching default.
            If CurrentRecord.nPages = 1 Then
                If UCase(.prBarPrint) = "Y" Then
                    sBarSite = Trim(.prBarSite)

                    ' Site "2" starts 4 units further left and 4 units higher than the other
                    ' sites. Form "F" starts 18 units higher than the other forms, for example 968
                    ' rather than 986.
                    If sBarSite = "2" Then
                        If UCase(.prForm) = "F" Then
                            L1 = 616
                            T1 = 968
                        Else
                            L1 = 616
                            T1 = 986
                        End If
                        W1 = 80
                        If .barcodeW > 0 Then
                            W1 = .barcodeW
                        End If
                        H1 = 80
                        If .barcodeH > 0 Then
                            H1 = .barcodeH
                        End If
                        If .barcodeL > 0 Then
                            L1 = .barcodeL
                        End If
                        If .barcodeT > 0 Then
                            T1 = .barcodeT
                        End If
                        If CurrentRecord.barCodeImg Is Nothing = False Then
                            e.Graphics.DrawImage(CurrentRecord.barCodeImg, L1, T1, W1, H1)
                        End If
                    Else
                        If UCase(.prForm) = "F" Then
                            L1 = 620
                            T1 = 972
                        Else
                            L1 = 620
                            T1 = 990
                        End If

                        W1 = 80
                        If .barcodeW > 0 Then
                            W1 = .barcodeW
                        End If
                        H1 = 80
                        If .barcodeH > 0 Then
                            H1 = .barcodeH
                        End If
                        If .barcodeL > 0 Then
                            L1 = .barcodeL
                        End If
                        If .barcodeT > 0 Then
                            T1 = .barcodeT
                        End If
                        If CurrentRecord.barCodeImg Is Nothing = False Then
                            e.Graphics.DrawImage(CurrentRecord.barCodeImg, L1, T1, W1, H1)
                        End If
                    End If
                End If
            End If

            ' Once the last page of a copy has been drawn, nPages is reset so the next copy begins
            ' again at page 1, and printing goes on only while BoCnt is below the upper bound of
            ' boMessage. For example, with Pages = 2 the first call sets e.HasMorePages to True,
            ' and the second call resets nPages and checks BoCnt.
            If CurrentRecord.Pages <= CurrentRecord.nPages Then
                CurrentRecord.nPages = 0
                e.HasMorePages = IIf(CurrentRecord.BoCnt < UBound(CurrentRecord.boMessage), True, False)
            Else
                e.HasMorePages = True
            End If
        End With
    End Sub

    ''' <summary>
    ''' Renders the 2019 Form2 layout into bitmaps instead of sending it to a printer. Each pass of
    ''' the loop prepares an A4 drawing surface and draws one page into it. The loop stops once the
    ''' Graphics overload returns False.
    ''' </summary>
    Private Function CherbangPrint_Form2_2019_ToBmpList() As List(Of Bitmap)
        Dim RetList As New List(Of Bitmap)
        Dim HasMorePages As Boolean

        Do
            Call _drawPrinter.Set_Position_Bmp(KindOfPrintPage.A4, 53, 74, False)

            HasMorePages = CherbangPrint_Form2_2019(_drawPrinter.g)

            ' Adds whatever bitmap _drawPrinter holds after the page has been drawn, so the list
            ' has one entry for each pass of the loop.
            RetList.Add(_drawPrinter.Bmp)

        Loop While (HasMorePages)

        Return RetList
    End Function
    ''' <summary>
    ''' PrintPage handler for the 2019 Form2. Unlike the bitmap path, it places output using the
    ''' record's dX and dY offsets.
    ''' </summary>
    Private Sub CherbangPrint_Form2_2019(Sender As Object, e As Printing.PrintPageEventArgs)
        Call _drawPrinter.Set_Position(e, 53, 74, CurrentRecord.dX, CurrentRecord.dY)

        ' The overload's result decides whether the print engine requests another page.
        e.HasMorePages = CherbangPrint_Form2_2019(e.Graphics)

    End Sub

End Class
