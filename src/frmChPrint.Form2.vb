' Draws one page of a prescription form (처방전) onto a print page: a ruled grid of boxes and Korean
' captions, placed in coordinates set up by Set_Position, plus an optional signature image. The
' handler reads and updates the shared CurrentRecord counters, counting pages within each record
' and records within the print job, and sets HasMorePages so the print event keeps firing. The
' fixed layout is drawn first, then CherbangPrint_Form2Sub runs with the same event args, and only
' after that is paging decided. Option Strict Off lets IIf's Object result be assigned to the
' Boolean HasMorePages.
Option Strict Off
Option Explicit On
Imports FarPoint.Win.Spread
Imports CoreLib = ConvenientLib.CoreLib
Imports DrawLib = ConvenientLib.DrawLib
Imports FileLib = ConvenientLib.FileLib
Imports pelnodexDrawPrint
Imports pelnodexVarSetup.modVarSetup
Imports FpSpreadLib = ConvenientLib.FpSpreadLib
Imports pelnodexModCommon
Imports GrapeCity.Spreadsheet
Imports pelnodexModComSpread.modComSpread
Imports pelnodexCalculateStructure

Partial Public Class frmChPrint
    Inherits DevComponents.DotNetBar.OfficeForm
#Region "처방전지 프린트 새로운형식"
    ''' <summary>
    ''' 처방전지 프린트 새로운형식
    ''' </summary>
    Private Sub CherbangPrint_Form2(Sender As Object, e As System.Drawing.Printing.PrintPageEventArgs)

        ' nPages counts pages within the current record and is reset to 0 below once that record's
        ' Pages are printed, so a value of 1 here marks the first page of a new record.
        CurrentRecord.nPages += 1
        ' BoCnt advances once per record, on its first page only, and is later compared with the
        ' upper bound of boMessage to decide whether another record follows.
        If CurrentRecord.nPages = 1 Then CurrentRecord.BoCnt += 1

        ' Every coordinate below lies within columns 2 to 52 and rows 5 to 70, inside the 53 by 74
        ' extent given here together with CurrentRecord's dX and dY.
        _drawPrinter.Set_Position(e, 53, 74, CurrentRecord.dX, CurrentRecord.dY)   '출력지 인쇄영역

        ' One 1-point solid black pen is set here and never changed, so every box and rule on the
        ' page shares it.
        _drawPrinter.Pen(Brushes.Black, 1.0F, Drawing2D.DashStyle.Solid)
        _drawPrinter.myDrawBox(2, 5, 52, 70)

        ' The 18-point bold title font is replaced right after the title, so the rest of the form
        ' starts from 10-point regular text.
        _drawPrinter.Font("바탕", 18, FontStyle.Bold, GraphicsUnit.Point, 1, False)
        _drawPrinter.myCelText("처        방        전", 2, 5.7F, 52, 7.7F, "C")

        _drawPrinter.Font("바탕", 10, FontStyle.Regular, GraphicsUnit.Point, 1, False)

        ' The signature is drawn only when the first character of Setup29 is "Y" and Dir finds the
        ' sign file; Dir returns an empty string when nothing matches.
        If Mid(WSREC.Setup29, 1, 1) = "Y" And Dir(CurrentRecord.signFile) <> "" Then
            Dim signFileImage As Image = Image.FromFile(CurrentRecord.signFile)
            ' Image.FromFile keeps the file open until the image is disposed, so both the loaded
            ' image and its Bitmap copy are disposed as soon as the picture has been drawn.
            Using signFileImage
                Using sign As New Bitmap(signFileImage)
                    ' The signature lands at 29 to 34 across rows 21 to 24, inside the band
                    ' between rows 19 and 24 that holds the prescriber caption and "(서명또는날인)".
                    _drawPrinter.myDrawPic(sign, 29, 21, 34, 24)
                End Using
            End Using
        End If

        _drawPrinter.myDrawBox(2, 8, 52, 8)

        ' Options 1 to 5 each get a small one-unit box at x 3, 8, 13, 18 and 24 on row 9 to 10,
        ' with the option's caption in the space to the right of its box.
        _drawPrinter.myDrawBox(3, 9, 4, 10)
        _drawPrinter.myCelText("1", 3, 9, 4, 10, "C")
        _drawPrinter.myCelText("건강보험", 4, 9, 8, 10, "C")
        _drawPrinter.myDrawBox(8, 9, 9, 10)
        _drawPrinter.myCelText("2", 8, 9, 9, 10, "C")
        _drawPrinter.myCelText("의료급여", 9, 9, 13, 10, "C")
        _drawPrinter.myDrawBox(13, 9, 14, 10)
        _drawPrinter.myCelText("3", 13, 9, 14, 10, "C")
        _drawPrinter.myCelText("산재보험", 14, 9, 18, 10, "C")
        _drawPrinter.myDrawBox(18, 9, 19, 10)
        _drawPrinter.myCelText("4", 18, 9, 19, 10, "C")
        _drawPrinter.myCelText("자동차보험", 19, 9, 24, 10, "C")
        _drawPrinter.myDrawBox(24, 9, 25, 10)
        _drawPrinter.myCelText("5", 24, 9, 25, 10, "C")
        _drawPrinter.myCelText("기타(                  )요양기관기호:", 25, 9, 40, 10, "L")

        _drawPrinter.myDrawBox(2, 8, 52, 8)
        _drawPrinter.myDrawBox(2, 8, 52, 11)

        _drawPrinter.myCelText("교부년월일 및", 2, 11, 10, 12, "C")
        _drawPrinter.myDrawBox(9.5, 11, 9.5, 19)
        _drawPrinter.myCelText("번             호", 2, 12, 10, 13, "C")

        _drawPrinter.myDrawBox(2, 13, 28, 13)

        _drawPrinter.myCelText("년", 11, 11.5, 15, 12.5, "R")
        _drawPrinter.myCelText("월", 16, 11.5, 19, 12.5, "R")
        _drawPrinter.myCelText("일", 19, 11.5, 22, 12.5, "R")
        _drawPrinter.myCelText("제", 22, 11.5, 24, 12.5, "R")
        _drawPrinter.myCelText("호", 25, 11.5, 28, 12.5, "R")

        _drawPrinter.myDrawBox(28, 11, 28, 19)

        ' The four characters of this vertical caption are stacked 1.5 units apart, at rows 12,
        ' 13.5, 15 and 16.5, in the narrow column between 28 and 30.
        _drawPrinter.myCelText("의", 28, 12, 30, 13, "C")
        _drawPrinter.myCelText("료", 28, 13.5, 30, 14.5, "C")
        _drawPrinter.myCelText("기", 28, 15, 30, 16, "C")
        _drawPrinter.myCelText("관", 28, 16.5, 30, 17.5, "C")

        _drawPrinter.myDrawBox(30, 11, 30, 19)

        _drawPrinter.myCelText("명       칭", 30, 11.5, 35, 12.5, "C")
        _drawPrinter.myDrawBox(30, 13, 52, 13)
        _drawPrinter.myDrawBox(35, 11, 35, 24)
        _drawPrinter.myCelText("환", 2, 14, 5, 15, "C")
        _drawPrinter.myDrawBox(5, 13, 5, 24)
        _drawPrinter.myCelText("성      명", 5, 14, 10, 15, "C")
        _drawPrinter.myDrawBox(5, 16.5, 28, 16.5)

        _drawPrinter.myCelText("전화 번호", 30, 13.5, 35, 14.5, "C")
        _drawPrinter.myDrawBox(30, 15, 52, 15)
        _drawPrinter.myCelText("팩스 번호", 30, 15.5, 35, 16.5, "C")
        _drawPrinter.myDrawBox(30, 17, 52, 17)
        _drawPrinter.myCelText("E-mail주소", 30, 17.5, 35, 18.5, "C", 0, 0, Nothing, 0)
        _drawPrinter.myCelText("주민등록", 5, 16.5, 10, 17.5, "C")
        _drawPrinter.myCelText("자", 2, 16.5, 5, 17.5, "C")
        _drawPrinter.myCelText("번      호", 5, 18, 10, 18.5, "C")

        _drawPrinter.myDrawBox(2, 19, 52, 19)

        _drawPrinter.myCelText("질병", 2, 20, 5, 21, "C")
        _drawPrinter.myCelText("처      방", 19, 20, 24, 21, "C")
        _drawPrinter.myDrawBox(19, 19, 19, 24)
        _drawPrinter.myDrawBox(24, 19, 24, 24)
        _drawPrinter.myCelText("분류", 2, 21, 5, 22, "C")
        _drawPrinter.myCelText("의료인의", 19, 21, 24, 22, "C")
        _drawPrinter.myCelText("기호", 2, 22, 5, 23, "C")
        _drawPrinter.myCelText("성      명", 19, 22, 24, 23, "C")
        ' The font drops to 9 points only for the "(서명또는날인)" caption and is restored to 10 points
        ' immediately, because later captions are drawn in whatever font was set last.
        _drawPrinter.Font("바탕", 9, FontStyle.Regular, GraphicsUnit.Point, 1, False)
        _drawPrinter.myCelText("(서명또는날인)", 27, 22, 36, 23, "C")
        _drawPrinter.Font("바탕", 10, FontStyle.Regular, GraphicsUnit.Point, 1, False)
        _drawPrinter.myCelText("면허종별", 35, 20, 39, 20.8F, "C")
        _drawPrinter.myCelText("면허번호", 35, 22.5F, 39, 23.5F, "C")
        _drawPrinter.myDrawBox(39, 19, 39, 24)
        _drawPrinter.myDrawBox(35, 21.5F, 52, 21.5F)
        _drawPrinter.myDrawBox(2, 24, 52, 24)
        _drawPrinter.myCelText("※환자의 요구가 있는 때에는 질병분류기호를 기재하지 아니합니다.", 3, 24.5F, 52, 25.5F, "L")

        _drawPrinter.myDrawBox(2, 26, 52, 26)

        ' The drug table header takes rows 26 to 28, and its body runs down to row 44, where the
        ' column dividers at 23, 29, 32.5 and 35 end.
        _drawPrinter.myCelText("처  방  의  약  품  의  명  칭", 5, 26.5F, 22, 27.5F, "C")

        _drawPrinter.myDrawBox(23, 26, 23, 44)

        _drawPrinter.myCelText("1회투약량", 23, 26.5F, 29, 27.5F, "C")

        _drawPrinter.myDrawBox(29, 26, 29, 44)
        _drawPrinter.myCelText("1일투", 29, 26, 32, 27, "C")
        _drawPrinter.myCelText("여횟수", 29, 27, 32, 28, "C")

        _drawPrinter.myDrawBox(32.5F, 26, 32.5F, 44)
        _drawPrinter.myCelText("총투약", 32, 26, 35, 27, "C")
        _drawPrinter.myCelText("일  수", 32, 27, 35, 28, "C")
        _drawPrinter.myDrawBox(35, 26, 35, 47)

        _drawPrinter.myCelText("용                    법", 35, 26, 52, 27, "C")
        _drawPrinter.myDrawBox(35, 27, 52, 27)
        _drawPrinter.myCelText("매식(전,간,후)     시    분  복용", 35, 27, 52, 28, "C")

        _drawPrinter.myDrawBox(2, 28, 52, 28)
        _drawPrinter.myDrawBox(2, 44, 52, 44)
        _drawPrinter.myCelText("조 제 시  참 고 사 항", 35.5F, 44.5F, 52, 45.5F, "C")
        _drawPrinter.myCelText("주사제 처방내역 ( 원내조제  □ , 원외처방  □ )", 2, 44.5F, 35.5F, 45.5F, "C")
        _drawPrinter.myDrawBox(2, 46, 52, 46)
        ' The injection table below repeats the drug table's column dividers at 23, 29, 32.5 and
        ' 35, this time between rows 46 and 55.
        _drawPrinter.myDrawBox(23, 46, 23, 57)
        _drawPrinter.myDrawBox(29, 46, 29, 55)
        _drawPrinter.myDrawBox(32.5F, 46, 32.5F, 55)
        _drawPrinter.myDrawBox(35, 46, 35, 55)
        _drawPrinter.myDrawBox(2, 55, 52, 55)
        ' The usage-period row from 55 to 57 closes the prescription part of the form; the
        ' dispensing record section starts below row 57.
        _drawPrinter.myCelText("사용기간", 2, 55.5F, 6.5F, 56.5F, "C")
        _drawPrinter.myDrawBox(7, 55.5F, 7, 56.5F)
        _drawPrinter.myCelText("교부일부터 (          ) 일간", 7, 55.5F, 23, 56.5F, "C")
        _drawPrinter.myCelText("사용기간내에 약국에 제출하여야 합니다.", 25, 55.5F, 52, 56.5F, "L")
        _drawPrinter.myDrawBox(2, 57, 52, 57)

        ' Bold is used only for the dispensing-section heading, and regular 10-point text is
        ' restored on the next call for the remaining captions.
        _drawPrinter.Font("바탕", 10, FontStyle.Bold, GraphicsUnit.Point, 1, False)
        _drawPrinter.myCelText("의    약    품    조    제    내    역", 2, 57.5F, 52, 58.4F, "C")
        _drawPrinter.Font("바탕", 10, FontStyle.Regular, GraphicsUnit.Point, 1, False)

        _drawPrinter.myDrawBox(2, 59, 52, 59)
        _drawPrinter.myCelText("조제기관의", 6, 59, 12, 60, "C")
        _drawPrinter.myCelText("명        칭", 6, 60, 12, 61, "C")
        _drawPrinter.myDrawBox(6, 61, 52, 61)
        _drawPrinter.myCelText("처방의 변경,수정,확인,대체시 그 내용 등", 31, 59.5F, 52, 60, "C")
        ' The dispensing section is split by dividers at 6, 12 and 31, which run from row 59 down
        ' to the bottom edge at 70.
        _drawPrinter.myDrawBox(31, 59, 31, 70)
        _drawPrinter.myCelText("조", 2, 60, 6, 61, "C")
        _drawPrinter.myCelText("제", 2, 61.5F, 6, 62.5F, "C")
        _drawPrinter.myCelText("내", 2, 63, 6, 64, "C")
        _drawPrinter.myCelText("역", 2, 64.5F, 6, 65.5F, "C")
        _drawPrinter.myDrawBox(6, 59, 6, 70)
        _drawPrinter.myCelText("조제약사", 6, 61.5F, 12, 62.5F, "C")
        _drawPrinter.myCelText("(서명또는날인)", 25, 61.5F, 31, 62.5F, "C", 0, 0, Nothing, 0)
        _drawPrinter.myDrawBox(15, 61, 15, 63)
        _drawPrinter.myDrawBox(6, 63, 31, 63)
        _drawPrinter.myDrawBox(12, 59, 12, 70)
        _drawPrinter.myCelText("성명", 12, 61.5F, 15, 62.5F, "C")
        _drawPrinter.myCelText("조  제  량", 6, 63, 12, 65, "C")
        _drawPrinter.myCelText("(조제일수)", 6, 64, 12, 66, "C")
        _drawPrinter.myDrawBox(6, 65.5F, 31, 65.5F)
        _drawPrinter.myCelText("조제년월일", 6, 66.5F, 12, 68, "C")
        ' This runs after the whole fixed layout has been drawn and before the paging decision,
        ' and it receives the same event args.
        CherbangPrint_Form2Sub(e)
        ' When nPages reaches the record's Pages, the record is finished; otherwise the Else
        ' branch requests another page of the same record. For example, with Pages = 2, the first
        ' call sets nPages to 1 and asks for more, and the second sets it to 2, resets it to 0 and
        ' leaves the decision to BoCnt.
        If CurrentRecord.Pages <= CurrentRecord.nPages Then
            CurrentRecord.nPages = 0
            ' Another record follows only while BoCnt is below the upper bound of boMessage; for
            ' example, with an upper bound of 3, the record that raises BoCnt to 3 ends the job.
            e.HasMorePages = IIf(CurrentRecord.BoCnt < UBound(CurrentRecord.boMessage), True, False)
        Else
            e.HasMorePages = True
        End If

    End Sub

#End Region
End Class
