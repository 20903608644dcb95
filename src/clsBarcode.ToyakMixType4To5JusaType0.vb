' Prints patient medication labels in three layouts: two mixed-dispensing lists through one set of
' label-printer calls, and an injection list through a second set of port calls. Each function
' splits the records of codeRecord from index 1 up to its upper bound into pages with a fixed
' number of records. For every page it opens the printer and draws a header (date, room or
' outpatient marker, exam value, page number, chart, name, sex/age), a dashed line, and one row
' per record. Each row is cut from fixed character positions. Every page is sent and the
' connection closed before the next page opens it again, and True is returned only after all pages
' finish.
Imports pelnodexModCommon.modCommon
Imports pelnodexModCommon.clsCommon
Imports pelnodexVarSetup.VarSetup
Imports System.Runtime.InteropServices
Imports System.IO.Ports

Partial Public Class clsBarcode

    ''' <summary>
    ''' Type4 layout: a 480 by 320 label, font size 8, up to nine records per page.
    ''' </summary>
    Private Function ToyakMixPrintBarcodeType4(pMethod As String, pMaesu As String, pPrinter As String,
                                            Chart As String, Suname As String, Ymd As String, Sex As String, Age As String,
                                            bsCode As String, Jinchal As String, codeRecord() As String,
                              Optional Weibgu As String = "", Optional pMethodsub As String = "", Optional appPath As String = "") As Boolean

        'pMaesu: 매수
        'pPrinter: 프린터

        'Chart: 차트
        'Suname: 수혜자이름
        'Ymd: 일자

        'Sex: 성별
        'Age: 나이

        'bsCode: 과-병실
        'Jinchal: 진찰객체

        On Error GoTo ErrorHandler

        Dim LineCount As Integer, TotRecord As Integer
        Dim RecCount As Integer
        Dim Cnt As Integer, RecIndex As Integer
        Dim vName As String
        Dim vQty As String, vUnit As String, vDv As String, vTime As String

        Dim LabelWidth As Long, LabelHeight As Long

        Dim vSusilLoad As String

        LabelWidth = 480
        LabelHeight = 320

        ' UBound serves as the record count, so records are read from index 1 and element 0 never
        ' prints.
        TotRecord = UBound(codeRecord)

        ' Ceiling division into pages of nine, e.g. UBound 20 gives 20 \ 9 = 2, and the remainder
        ' 2 adds a third page that holds indices 19 and 20.
        LineCount = TotRecord \ 9
        If TotRecord Mod 9 <> 0 Then LineCount = LineCount + 1

        ' UBound 0 gives 0 pages, which is raised to 1 here; an empty array (UBound -1) gives 0
        ' with remainder -1, so it also becomes 1. Either way one header-only page prints, because
        ' the record loop exits at once.
        If LineCount = 0 Then LineCount = 1

        For RecCount = 1 To LineCount

            ' Reset on every page because the record loop overwrites vName with drug names, while
            ' the header prints vName as the patient name.
            vName = Suname

            ' The connection is opened per page; on failure the function returns False at once,
            ' and pages already sent stay printed.
            If ConnectPrinter(pPrinter) = False Then Return False

            Call StartLabel()
            Call ClearBuffer()
            Call SetConfigOfPrinter(SPEED_50, 20, 2, True, 0, True) ' 길이
            Call SetPaper(0, 1, LabelWidth, LabelHeight, GAP, 0, 4 * 4)

            Call PrintTrueFont(8, 0, "돋움", 8, 0, False, True, False, "일자:", False)
            ' Mid(Ymd, 3, 6) drops the first two characters, so an eight-digit value keeps its
            ' last six digits, printed as nn-nn-nn.
            Call PrintTrueFont(64, 0, "돋움", 8, 0, False, True, False, Format(myVal(Mid(Ymd, 3, 6)), "00-00-00"), False)

            ' Weibgu "2" prints the outpatient marker in place of the room label and value.
            If Trim(Weibgu) = "2" Then
                Call PrintTrueFont(168, 0, "돋움", 8, 0, False, True, False, "외래환자", False)
            Else
                Call PrintTrueFont(168, 0, "돋움", 8, 0, False, True, False, "병실:", False)
                ' The first seven characters of bsCode print as a number split 3/4, e.g. "1234567"
                ' becomes 123/4567.
                If Trim(bsCode) <> "" Then Call PrintTrueFont(232, 0, "돋움", 8, 0, False, True, False, Format(myVal(Left(bsCode, 7)), "000/0000"), False)
            End If

            Call PrintTrueFont(336, 0, "돋움", 8, 0, False, True, False, "진찰:", False)
            Call PrintTrueFont(392, 0, "돋움", 8, 0, False, True, False, Jinchal, False)
            Call PrintTrueFont(424, 0, "돋움", 8, 0, False, True, False, "P:" & RecCount, False)

            Call PrintTrueFont(8, 24, "돋움", 8, 0, False, True, False, "차트:", False)
            Call PrintTrueFont(64, 24, "돋움", 8, 0, False, True, False, Chart, False)

            Call PrintTrueFont(168, 24, "돋움", 8, 0, False, True, False, "성명:", False)
            Call PrintTrueFont(224, 24, "돋움", 8, 0, False, True, False, vName, False)

            Call PrintTrueFont(320, 24, "돋움", 8, 0, False, True, False, "성/나이:", False)
            Call PrintTrueFont(408, 24, "돋움", 8, 0, False, True, False, Sex & "/" & Age, False)

            Call PrintTrueFont(0, 48, "돋움", 8, 0, False, True, False, "-------------------------------------------------", False)


            ' Page RecCount starts after (RecCount - 1) * 9 records; on the last page the inner
            ' loop stops once the index passes TotRecord.
            RecIndex = (RecCount - 1) * 9
            For Cnt = 1 To 9

                RecIndex = RecIndex + 1
                If RecIndex > TotRecord Then Exit For

                ' 약이름 스페이스 제거
                vName = Trim(Left(Mid(codeRecord(RecIndex), 9, 200), 8))
                ' The record is fixed-position: the name field takes the 200 characters from
                ' position 9, so quantity starts at 209, unit at 217, route at 220 and time at 230.
                ' Only the first 8 name characters print.
                vQty = Trim(Mid(codeRecord(RecIndex), 209, 8))
                vUnit = Trim(Mid(codeRecord(RecIndex), 217, 3))
                vDv = Trim(Mid(codeRecord(RecIndex), 220, 10))
                vTime = Trim(Mid(codeRecord(RecIndex), 230))

                ' ((Cnt - 1) * 3 + 9) * 8 equals the (Cnt * 3 + 6) * 8 used by the other columns:
                ' Cnt 1 gives y 72 and Cnt 9 gives 264, with rows 24 dots apart below the dashed
                ' line at 48.
                Call PrintTrueFont(8, ((Cnt - 1) * 3 + 9) * 8, "돋움", 8, 0, False, True, False, vName, False)


                ' With pMethodsub "Y" the row shows quantity divided by unit, plus route and time;
                ' otherwise it shows the raw "qty/unit" text. The string fields convert
                ' implicitly, e.g. qty "10" and unit "4" give 2.5, printed "2.50". A unit not
                ' above zero leaves 0.00, and non-numeric text raises a runtime error that goes to
                ' the handler.
                If pMethodsub = "Y" Then
                    vSusilLoad = 0
                    If vUnit > 0 Then
                        vSusilLoad = vQty / vUnit
                    End If
                    Call PrintTrueFont(200, (Cnt * 3 + 6) * 8, "돋움", 8, 0, False, True, False, Format(myVal(vSusilLoad), "###,##0.00"), False)
                    Call PrintTrueFont(280, (Cnt * 3 + 6) * 8, "돋움", 8, 0, False, True, False, vDv, False)
                    Call PrintTrueFont(400, (Cnt * 3 + 6) * 8, "돋움", 8, 0, False, True, False, vTime, False)
                Else
                    Call PrintTrueFont(200, (Cnt * 3 + 6) * 8, "돋움", 8, 0, False, True, False, vQty & "/" & vUnit, False)
                    Call PrintTrueFont(280, (Cnt * 3 + 6) * 8, "돋움", 8, 0, False, True, False, vDv, False)
                End If

            Next
            ' pMaesu is passed to Prints with 1, then the label is closed and the printer
            ' disconnected before the next page reconnects.
            Call Prints(1, pMaesu)
            Call EndLabel()
            Call DisconnectPrinter()

        Next RecCount

        ToyakMixPrintBarcodeType4 = True
        On Error GoTo 0
        Exit Function

ErrorHandler:
        ' Closes the label and the connection so an error mid-page does not leave the printer
        ' open, then reports False.
        Call EndLabel()
        Call DisconnectPrinter()
        ToyakMixPrintBarcodeType4 = False
        On Error GoTo 0

    End Function

    ''' <summary>
    ''' Type5 layout: a 400 by 200 label, font size 7, five records per page, with the same page
    ''' count rules and record positions as Type4.
    ''' </summary>
    Private Function ToyakMixPrintBarcodeType5(pMethod As String, pMaesu As String, pPrinter As String,
                                            Chart As String, Suname As String, Ymd As String, Sex As String, Age As String,
                                            bsCode As String, Jinchal As String, codeRecord() As String,
                                Optional Weibgu As String = "", Optional pMethodsub As String = "") As Boolean

        'pMaesu: 매수
        'pPrinter: 프린터

        'Chart: 차트
        'Suname: 수혜자이름
        'Ymd: 일자

        'Sex: 성별
        'Age: 나이

        'bsCode: 과-병실
        'Jinchal: 진찰객체

        On Error GoTo ErrorHandler

        Dim LineCount As Integer, TotRecord As Integer
        Dim RecCount As Integer
        Dim Cnt As Integer, RecIndex As Integer
        Dim vName As String
        Dim vQty As String, vUnit As String, vDv As String, vTime As String

        Dim LabelWidth As Long, LabelHeight As Long

        Dim vSusilLoad As String

        LabelWidth = 400
        LabelHeight = 200

        TotRecord = UBound(codeRecord)

        ' Five per page, e.g. UBound 12 gives 12 \ 5 = 2 plus one for remainder 2, so 3 pages,
        ' with the last holding indices 11 and 12.
        LineCount = TotRecord \ 5
        If TotRecord Mod 5 <> 0 Then LineCount = LineCount + 1

        If LineCount = 0 Then LineCount = 1

        For RecCount = 1 To LineCount

            vName = Suname

            If ConnectPrinter(pPrinter) = False Then Return False

            Call StartLabel()
            Call ClearBuffer()
            Call SetConfigOfPrinter(SPEED_50, 20, 2, True, 0, True) ' 길이
            Call SetPaper(0, 1, LabelWidth, LabelHeight, GAP, 0, 4 * 4)


            Call PrintTrueFont(8, 0, "돋움", 7, 0, False, True, False, "일자:", False)
            Call PrintTrueFont(56, 0, "돋움", 7, 0, False, True, False, Format(myVal(Mid(Ymd, 3, 6)), "00-00-00"), False)

            If Trim(Weibgu) = "2" Then
                Call PrintTrueFont(160, 0, "돋움", 7, 0, False, True, False, "외래환자", False)
            Else
                Call PrintTrueFont(160, 0, "돋움", 7, 0, False, True, False, "병실:", False)
                ' Only characters 4 to 7 of bsCode print, as a number followed by 호, e.g.
                ' "1230405" takes "0405" and prints 405호.
                If Trim(bsCode) <> "" Then Call PrintTrueFont(208, 0, "돋움", 7, 0, False, True, False, Val(Mid(bsCode, 4, 4)) & "호", False)
            End If

            Call PrintTrueFont(272, 0, "돋움", 7, 0, False, True, False, "진찰:", False)
            Call PrintTrueFont(320, 0, "돋움", 7, 0, False, True, False, Jinchal, False)
            Call PrintTrueFont(352, 0, "돋움", 7, 0, False, True, False, "P:" & RecCount, False)

            Call PrintTrueFont(8, 24, "돋움", 7, 0, False, True, False, "차트:", False)
            Call PrintTrueFont(56, 24, "돋움", 7, 0, False, True, False, Chart, False)

            Call PrintTrueFont(160, 24, "돋움", 7, 0, False, True, False, "성명:", False)
            ' Name and sex/age share one field here, unlike Type4, which prints them in separate
            ' columns.
            Call PrintTrueFont(208, 24, "돋움", 7, 0, False, True, False, Suname & " (" & Sex & "/" & Age & ")", False)

            Call PrintTrueFont(0, 48, "돋움", 7, 0, False, True, False, "-------------------------------------------------", False)


            RecIndex = (RecCount - 1) * 5
            For Cnt = 1 To 5

                RecIndex = RecIndex + 1
                If RecIndex > TotRecord Then Exit For

                ' 약이름 스페이스 제거
                vName = Trim(Left(Mid(codeRecord(RecIndex), 9, 200), 8))
                ' Same fixed positions as Type4: quantity at 209, unit at 217, route at 220, and
                ' time from 230 to the end.
                vQty = Trim(Mid(codeRecord(RecIndex), 209, 8))
                vUnit = Trim(Mid(codeRecord(RecIndex), 217, 3))
                vDv = Trim(Mid(codeRecord(RecIndex), 220, 10))
                vTime = Trim(Mid(codeRecord(RecIndex), 230))

                ' Rows fall at (Cnt * 3 + 6) * 8, i.e. 72, 96, 120, 144 and 168, so all five fit
                ' under the 200-dot height.
                Call PrintTrueFont(8, (Cnt * 3 + 6) * 8, "돋움", 7, 0, False, True, False, vName, False)


                If pMethodsub = "Y" Then
                    vSusilLoad = 0
                    If vUnit > 0 Then
                        vSusilLoad = vQty / vUnit
                    End If
                    Call PrintTrueFont(200, (Cnt * 3 + 6) * 8, "돋움", 7, 0, False, True, False, Format(myVal(vSusilLoad), "###,##0.00"), False)
                    Call PrintTrueFont(280, (Cnt * 3 + 6) * 8, "돋움", 7, 0, False, True, False, vDv, False)
                    ' Time moves to x 352 on this narrower label, against 400 in Type4.
                    Call PrintTrueFont(352, (Cnt * 3 + 6) * 8, "돋움", 7, 0, False, True, False, vTime, False)
                Else
                    Call PrintTrueFont(200, (Cnt * 3 + 6) * 8, "돋움", 7, 0, False, True, False, vQty & "/" & vUnit, False)
                    Call PrintTrueFont(280, (Cnt * 3 + 6) * 8, "돋움", 7, 0, False, True, False, vDv, False)
                End If


            Next
            Call Prints(1, pMaesu)
            Call EndLabel()
            Call DisconnectPrinter()

        Next RecCount

        ToyakMixPrintBarcodeType5 = True
        On Error GoTo 0
        Exit Function

ErrorHandler:
        Call EndLabel()
        Call DisconnectPrinter()
        ToyakMixPrintBarcodeType5 = False
        On Error GoTo 0

    End Function

    ''' <summary>
    ''' Injection label through the port-based calls; how many records fit on a page depends on
    ''' WSREC.DisplayBarcodeTime.
    ''' </summary>
    Private Function JusaPrintBarcodeType0(pMethod As String, pMaesu As String, pPrinter As String,
                                            Chart As String, Suname As String, Ymd As String, Sex As String, Age As String,
                                            bsCode As String, Jinchal As String, flCode As String, flMyung As String, codeRecord() As String,
                              Optional Weibgu As String = "", Optional time As String = Nothing) As Boolean

        'pMaesu: 매수
        'pPrinter: 프린터

        'Chart: 차트
        'Suname: 수혜자이름
        'Ymd: 일자

        'Sex: 성별
        'Age: 나이

        'bsCode: 과-병실
        'Jinchal: 진찰객체

        Dim LineCount As Integer, TotRecord As Integer
        Dim RecCount As Integer
        Dim Cnt As Integer, RecIndex As Integer
        Dim vName As String, vOrde As String, vUnit As String, vQty As String

        Dim LineCpm As Integer

        Dim mycntProcess As Integer

        ' The extra time row takes one record slot, so a page holds 5 records when time is shown
        ' and 6 when it is not.
        If WSREC.DisplayBarcodeTime = True Then
            LineCpm = 5
        Else
            LineCpm = 6
        End If

        On Error GoTo ErrorHandler

        TotRecord = UBound(codeRecord)
        ' Same ceiling division as the other layouts, using LineCpm, and again at least one page
        ' prints.
        LineCount = TotRecord \ LineCpm
        If TotRecord Mod LineCpm <> 0 Then LineCount = LineCount + 1

        If LineCount = 0 Then LineCount = 1

        For RecCount = 1 To LineCount

            vName = Suname

            TscOpenPort(pPrinter)

            Dim am As Integer

            ' pMethod "3" passes 25 as the second setup argument instead of 22; all other
            ' arguments are the same.
            If Trim(pMethod) = "3" Then  ' 진단파트
                Call setup("50", "25", "3", "13", "0", "3", "-2")
            Else
                Call setup("50", "22", "3", "13", "0", "3", "-2")
            End If

            Call ClearBuffer_tsc()

            ' am tracks the header y position, moving 21 dots per header row.
            am = 3
            Call windowsfont(2, am, 18, 0, 2, 0, "돋움", "일자:")
            Call windowsfont(50, am, 18, 0, 2, 0, "돋움", Format(Val(Mid(Ymd, 3, 6)), "00-00-00"))

            If Trim(Weibgu) = "2" Then
                Call windowsfont(143, am, 18, 0, 2, 0, "돋움", "외래환자")
            Else
                Call windowsfont(143, am, 18, 0, 2, 0, "돋움", "병실:")
                If Trim(bsCode) <> "" Then Call windowsfont(188, 3, 18, 0, 2, 0, "돋움", Format(Val(Left(bsCode, 7)), "000/0000"))
            End If

            Call windowsfont(278, am, 18, 0, 2, 0, "돋움", "진찰:")
            Call windowsfont(324, am, 18, 0, 2, 0, "돋움", Jinchal)
            Call windowsfont(362, am, 18, 0, 2, 0, "돋움", "P:" & RecCount)

            am = am + 21
            Call windowsfont(2, am, 18, 0, 2, 0, "돋움", "차트:")
            Call windowsfont(50, am, 18, 0, 2, 0, "돋움", Chart)
            Call windowsfont(143, am, 18, 0, 2, 0, "돋움", "성명:")
            Call windowsfont(188, am, 18, 0, 2, 0, "돋움", vName)

            Call windowsfont(278, am, 18, 0, 2, 0, "돋움", "성/나이:")
            Call windowsfont(350, am, 18, 0, 2, 0, "돋움", Sex & "/" & Age)

            If WSREC.DisplayBarcodeTime Then
                am = am + 21
                ' The time row formats the result of getDate, called with DateTime.MinValue as its
                ' second argument, as HH:mm.
                Call windowsfont(300, am, 18, 0, 2, 0, "돋움", String.Format("시간:{0:HH:mm}", getDate(time, DateTime.MinValue)))
            End If

            am = am + 12
            Call windowsfont(2, am, 18, 0, 2, 0, "돋움", "-------------------------------------------------")

            ' Records start 13 dots below the dashed line and step 21. Without time the line is at
            ' 36 and six rows run 49 to 154; with time the line is at 57 and five rows run 70 to
            ' 154, so the last row lands at 154 either way.
            mycntProcess = am + 13
            For Cnt = 1 To LineCpm

                RecIndex = (RecCount - 1) * LineCpm + Cnt
                If RecIndex > TotRecord Then Exit For

                '약이름 스페이스 제거
                vName = Trim(Mid(codeRecord(RecIndex), 9, 200))
                vOrde = Trim(Mid(codeRecord(RecIndex), 209, 8))
                vUnit = Trim(Mid(codeRecord(RecIndex), 217, 3))
                vQty = Trim(Mid(codeRecord(RecIndex), 220, 10))

                Call windowsfont(2, mycntProcess, 18, 0, 2, 0, "돋움", Microsoft.VisualBasic.Left(vName, 12))
                Call windowsfont(250, mycntProcess, 18, 0, 2, 0, "돋움", vOrde & "/" & vUnit)
                Call windowsfont(340, mycntProcess, 18, 0, 2, 0, "돋움", vQty)

                mycntProcess = mycntProcess + 21

            Next Cnt

            ' printlabel receives "1" and pMaesu, and the port is closed before the next page
            ' opens it again.
            Call printlabel("1", pMaesu)
            Call closeport()


        Next RecCount

        JusaPrintBarcodeType0 = True
        On Error GoTo 0
        Exit Function
ErrorHandler:
        JusaPrintBarcodeType0 = False
        On Error GoTo 0
    End Function

End Class
