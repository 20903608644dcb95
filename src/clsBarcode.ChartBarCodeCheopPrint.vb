' Prints patient labels on thermal label printers from two entry points. ChartBarCode reads the
' printer settings and either hands the job to PrintCustomCartBarcode or loads the patient model.
' It then prints each copy as a separate open, setup, clear, draw, print and close cycle on the
' port. CheopPrint takes the prescription fields in its constructor and reads a client setting for
' an enabled flag, a layout, a copy count and a printer name. PrintBarCode then picks one layout
' method by the layout value. Every layout method sends its commands in a fixed order: connect,
' set up the label, clear the buffer, draw text, print, then disconnect.
Option Explicit On

Imports pelnodexModCommon

Partial Public Class clsBarcode

    ''' <summary>
    ''' 듀얼 바코드 출력
    ''' </summary>
    ''' <param name="Chart">차트번호</param>
    ''' <param name="Suname">*환자이름* (한글(OK), 영어(NG))</param>
    ''' <param name="bsCode">병실코드</param>
    ''' <param name="maesu">출력매수</param>
    Public Function ChartBarCode(Chart As String, Suname As String, bsCode As String, Optional maesu As Integer = 0) As Boolean
        ' Any exception raised while printing makes the function return False.
        Try
            Dim Label_Speed As String
            Dim Label_Port As String
            Dim printQty As Integer
            ' The settings tuple holds the speed or layout selector (Item1), the port (Item2) and
            ' the default quantity (Item3). An empty port returns False before anything is
            ' printed.
            With GetChartBarcodeSettings()
                If String.IsNullOrEmpty(.Item2) Then Return False
                Label_Speed = .Item1
                Label_Port = .Item2
                printQty = .Item3
                ' A selector of "3" sends the whole job to PrintCustomCartBarcode with the
                ' caller's maesu and skips the patient lookup.
                If Label_Speed = "3" Then
                    Return PrintCustomCartBarcode(Chart, maesu)
                End If
            End With


            ' The ward flag decides whether the ward line is drawn. Without it, 병동여백 13 moves the
            ' two lines down on the small label, so the chart goes to y 23 and the name to y 83.
            Dim 병동추가 As Boolean = clsBaseList.Exists("병동", "환자바코드병동추가")
            Dim 병동여백 As Integer = If(병동추가, 0, 13)
            With WjData.GetModel(Chart, " * ", Nothing, False)
                ' Age is computed from today's date as yyyyMMdd and the model's birthday.
                Dim 나이 As Integer = AgeCalculate2(Now.ToString("yyyyMMdd"), .birthday)

                ' A positive maesu overrides the configured quantity. If the quantity ends up 0,
                ' the loop never runs and True is returned with nothing printed.
                If maesu > 0 Then
                    printQty = maesu
                End If
                ' Each copy reopens and closes the port, so N copies become N separate one-label
                ' jobs.
                For loopNo As Integer = 1 To printQty   '//출력수량


                    ''//1. 환자 명 한글
                    Dim kor환자 As String = Suname

                    ''//환자정보 조합
                    Dim kor환자정보 As String = $"{kor환자}/{ .sex}/{나이}"
                    Dim bsCodeStr = clsIt.GetBsCodeStr_DongSil(bsCode)

                    '//3.포트 Open
                    TscOpenPort(Label_Port)

                    ' "1" and "2" select the 60x40 label. Any other value reaching here uses the
                    ' 50x25 label.
                    Select Case Label_Speed
                        Case "1", "2"
                            setup("60", "40", "3", "13", "0", "3", "0")

                            ' The buffer is cleared after setup and before drawing, so no earlier
                            ' label content is printed with this one.
                            ClearBuffer_tsc()
                            ''//1. 차트번호 출력
                            windowsfont(100, 60, 60, 0, 2, 0, "돋움", Chart)


                            '//한글이름
                            windowsfont(67, 135, 60, 0, 2, 0, "돋움", kor환자정보)
                            ' The ward line is drawn only when the ward flag is on and bsCode is
                            ' not blank.
                            If 병동추가 AndAlso Not String.IsNullOrWhiteSpace(bsCode) Then '//병동추가 할 경우
                                windowsfont(67, 210, 50, 0, 2, 0, "돋움", bsCodeStr)
                            End If

                            ' Each call prints one label. Repeated copies come from the loop.
                            printlabel("1", "1")
                        Case Else
                            setup("50", "25", "3", "13", "0", "3", "0")

                            ClearBuffer_tsc()


                            ''1. 차트번호 출력
                            windowsfont(75, 10 + 병동여백, 50, 0, 2, 0, "돋움", Chart)


                            ''//한글이름
                            windowsfont(40, 70 + 병동여백, 50, 0, 2, 0, "돋움", $"{kor환자}/{ .sex}/{나이}")
                            If 병동추가 AndAlso Not String.IsNullOrWhiteSpace(bsCode) Then  '//병동추가 할 경우
                                ' The fixed y of 130 is not offset because 병동여백 is always 0 when
                                ' the ward flag is on.
                                windowsfont(45, 130, 45, 0, 2, 0, "돋움", bsCodeStr)
                            End If


                            printlabel("1", "1")
                    End Select

                    ' The port is closed after every copy, before the next iteration reopens it.
                    closeport()

                Next
            End With

            Return True
        Catch
            Return False
        End Try
    End Function


    Partial Public Class CheopPrint
        ''' <summary>
        ''' Set from the first setting field being "Y". PrintBarCode does not check it.
        ''' </summary>
        Public ReadOnly use As Boolean

        Private ReadOnly chart As String
        Private ReadOnly suname As String
        Private ReadOnly ymd As String
        Private ReadOnly sex As String
        Private ReadOnly age As String

        Private ReadOnly bscode As String '병동코드
        Private ReadOnly Jinchal As String '진찰과
        Private ReadOnly ChoepMyung As String
        Private ReadOnly ilto As Double, Haesu As Integer, Yongbup As String
        ''' <summary>
        ''' The layout selector read from the second setting field. PrintBarCode trims it before
        ''' matching.
        ''' </summary>
        Private ReadOnly pMethod As String
        ''' <summary>
        ''' The copy count passed to every layout's print call. The constructor forces it to at
        ''' least 1.
        ''' </summary>
        Private ReadOnly pMaesu As Integer
        Private ReadOnly pPrinter As String
        Public Sub New(chart As String, suname As String, ymd As String, sex As String, age As String, bscode As String, Jinchal As String, ChoepMyung As String, ilto As Double, Haesu As Integer, Yongbup As String)
            Me.chart = chart
            Me.suname = suname
            Me.ymd = ymd
            Me.sex = sex
            Me.age = age

            Me.bscode = bscode
            Me.Jinchal = Jinchal
            Me.ChoepMyung = ChoepMyung
            Me.ilto = ilto
            Me.Haesu = Haesu
            Me.Yongbup = Yongbup

            ' The setting is comma-separated as flag, layout, copies, printer. For example,
            ' "Y,1,2,LBL" gives use True, Type1, 2 copies and printer LBL.
            Dim sValue() = Split(clientSetupRead("0002", "100"), ",")
            Me.use = (sValue(0) = "Y")
            Me.pMethod = [get](sValue, 1)
            Me.pMaesu = Val([get](sValue, 2))
            ' Val of an empty or non-numeric field is 0, which is raised to 1 here.
            If Me.pMaesu < 1 Then Me.pMaesu = 1
            Me.pPrinter = [get](sValue, 3)
            ' A blank printer name falls back to DefaultPrtName.
            If Me.pPrinter = "" Then
                Me.pPrinter = DefaultPrtName
            End If

        End Sub
        Public Function PrintBarCode() As Boolean
            ' Trimming lets " 2" select Type2. Any unmatched value, including an empty one, prints
            ' with Type0.
            Select Case Trim(pMethod)
                Case "1" '//Type 1
                    Return Type1()
                Case "2" '//Type 2
                    Return Type2()
                Case "3" '//Type 3
                    Return Type3()
                Case "4" '//Type 4
                    Return Type4()
                Case Else '//Type 0(Default)
                    Return Type0()
            End Select
        End Function
        Private Function Type0() As Boolean
            ' Any runtime error jumps to ErrorHandle, which returns False.
            On Error GoTo ErrorHandle
            Dim Y_Value As Integer
            Dim 성명 As String

            TscOpenPort(pPrinter)

            setup("50", "25", "3", "13", "0", "3", "-2")
            ClearBuffer_tsc()
            '//일자
            windowsfont(2, 3, 18, 0, 2, 0, "돋움", "일자:")
            ' Mid drops the first two characters of ymd and keeps six. For example, "12345678"
            ' becomes 345678, which prints as "34-56-78".
            windowsfont(50, 3, 18, 0, 2, 0, "돋움", Format(Val(Mid(ymd, 3, 6)), "00-00-00"))
            '//병실
            windowsfont(143, 3, 18, 0, 2, 0, "돋움", "병실:")
            If Trim(bscode) <> "" Then
                ' The first seven characters are formatted as "000/0000". For example, "1230456"
                ' prints "123/0456", and a non-numeric code prints "000/0000".
                windowsfont(188, 3, 18, 0, 2, 0, "돋움", Format(Val(Left(bscode, 7)), "000/0000"))
            End If
            '//진찰
            windowsfont(278, 3, 18, 0, 2, 0, "돋움", "진찰:")
            windowsfont(324, 3, 18, 0, 2, 0, "돋움", Jinchal)

            '//차트번호
            windowsfont(2, 24, 18, 0, 2, 0, "돋움", "차트:")
            windowsfont(50, 24, 18, 0, 2, 0, "돋움", chart)

            '//성명
            windowsfont(143, 24, 18, 0, 2, 0, "돋움", "성명:")
            windowsfont(188, 24, 18, 0, 2, 0, "돋움", suname)

            '//성/나이
            windowsfont(278, 24, 18, 0, 2, 0, "돋움", "성/나이:")
            windowsfont(350, 24, 18, 0, 2, 0, "돋움", $"{sex}/{age}")

            windowsfont(2, 36, 18, 0, 2, 0, "돋움", "-------------------------------------------------")

            Y_Value = 49
            ' The prescription name is cut to 12 characters. The dose is shown with two decimals
            ' before the count, so 1.5 and 3 print "1.50/3".
            windowsfont(2, Y_Value, 18, 0, 2, 0, "돋움", Left(ChoepMyung, 12))
            windowsfont(160, Y_Value, 18, 0, 2, 0, "돋움", Format(ilto, "#,##0.00") & "/" & Haesu)
            windowsfont(233, Y_Value, 18, 0, 2, 0, "돋움", Yongbup)

Escape:
            ' Prints one set with pMaesu copies.
            printlabel("1", pMaesu)

            closeport()

            ' The handler is switched off before returning so later errors are not routed here.
            On Error GoTo 0
            Return True
ErrorHandle:
            On Error GoTo 0
            Return False
        End Function

        Private Function Type1() As Boolean

            ' Same fields as Type0 on a 60x40 label with a larger font, plus the usage name after
            ' the usage code.
            On Error GoTo ErrorHandle
            Dim Y_Value As Integer, 용법명 As String
            TscOpenPort(pPrinter)

            setup("60", "40", "3", "13", "0", "3", "-2")
            ClearBuffer_tsc()
            '//일자
            windowsfont(2, 3, 23, 0, 2, 0, "돋움", "일자:")
            windowsfont(60, 3, 23, 0, 2, 0, "돋움", Format(Val(Mid(ymd, 3, 6)), "00-00-00"))
            '//병실
            windowsfont(164, 3, 23, 0, 2, 0, "돋움", "병실:")
            If Trim(bscode) <> "" Then
                windowsfont(222, 3, 23, 0, 2, 0, "돋움", Format(Val(Left(bscode, 7)), "000/0000"))
            End If
            '//진찰
            windowsfont(325, 3, 23, 0, 2, 0, "돋움", "진찰:")
            windowsfont(382, 3, 23, 0, 2, 0, "돋움", Jinchal)

            '//차트번호
            windowsfont(2, 27, 23, 0, 2, 0, "돋움", "차트:")
            windowsfont(60, 27, 23, 0, 2, 0, "돋움", chart)

            '//성명
            windowsfont(164, 27, 23, 0, 2, 0, "돋움", "성명:")
            windowsfont(222, 27, 23, 0, 2, 0, "돋움", suname)

            '//성/나이
            windowsfont(325, 27, 23, 0, 2, 0, "돋움", "성/나이:")
            windowsfont(418, 27, 23, 0, 2, 0, "돋움", $"{sex}/{age}")
            '//한줄
            windowsfont(2, 42, 23, 0, 2, 0, "돋움", "-------------------------------------------------")

            '//처방명 및  용법
            Y_Value = 60
            windowsfont(2, Y_Value, 23, 0, 2, 0, "돋움", Left(ChoepMyung, 12))
            windowsfont(198, Y_Value, 23, 0, 2, 0, "돋움", Format(ilto, "#,##0.00") & "/" & Haesu)
            windowsfont(275, Y_Value, 23, 0, 2, 0, "돋움", Yongbup) ''//용법 코드

            용법명 = YongbupNameSeek(myCon, "03", Yongbup, Trans:=True)
            windowsfont(340, Y_Value, 23, 0, 2, 0, "돋움", 용법명) '_______//Default 용법지시 코드

Escape:
            printlabel("1", pMaesu)

            closeport()

            On Error GoTo 0
            Return True
ErrorHandle:
            ' On error the port is closed before False is returned.
            closeport()
            On Error GoTo 0
            Return False
        End Function


        Private Function Type2() As Boolean
            On Error GoTo ErrorHandle

            Dim Y_Value As Integer
            TscOpenPort(pPrinter)

            setup("60", "40", "3", "13", "0", "3", "-2")
            ClearBuffer_tsc()
            '//일자
            windowsfont(3, 3, 30, 0, 2, 0, "돋움", Format(Val(ymd), "0000-00-00"))
            '//병실
            If Trim(bscode) <> "" Then
                windowsfont(205, 3, 30, 0, 2, 0, "돋움", Format(Val(Left(bscode, 7)), "000/0000"))
            End If

            '//진찰
            windowsfont(370, 3, 30, 0, 2, 0, "돋움", Jinchal)

            '//성/나이
            windowsfont(3, 30, 30, 0, 2, 0, "돋움", chart)
            windowsfont(205, 30, 30, 0, 2, 0, "돋움", suname)
            windowsfont(370, 30, 30, 0, 2, 0, "돋움", $"{sex}/{age}")

            windowsfont(2, 46, 30, 0, 2, 0, "돋움", "-------------------------------------------------")

            Y_Value = 65
            ' The name is cut to 8 characters here because the font is larger at size 30.
            windowsfont(3, Y_Value, 30, 0, 2, 0, "돋움", Left(ChoepMyung, 8))
            windowsfont(260, Y_Value, 30, 0, 2, 0, "돋움", Format(ilto, "#,##0.00") & "/" & Haesu)
            windowsfont(370, Y_Value, 30, 0, 2, 0, "돋움", Yongbup)

Escape:
            printlabel("1", pMaesu)

            closeport()

            On Error GoTo 0
            Return True
ErrorHandle:
            On Error GoTo 0
            Return False

        End Function

        ''' <summary>
        ''' Uses a different printer command set from the other layouts: connect by name, start the
        ''' label, configure, draw, print, end the label and disconnect.
        ''' </summary>
        Private Function Type3() As Boolean

            On Error GoTo ErrorHandle
            Dim compWidth As Integer = 400, compHeight As Integer = 200

            ' If the connection fails, False is returned before any label commands are sent.
            If Not modBixolon.ConnectPrinter(pPrinter) Then Return False


            StartLabel()
            ClearBuffer()


            SetConfigOfPrinter(SPEED_50, 20, 2, True, 0, True)
            ' The label area is 400 by 200, taken from compWidth and compHeight.
            SetPaper(0, 1, compWidth, compHeight, GAP, 0, 16)


            PrintTrueFont(8, 0, "돋움", 7, 0, False, True, False, "일자:", False)
            PrintTrueFont(56, 0, "돋움", 7, 0, False, True, False, Format(myVal(Mid(ymd, 3, 6)), "00-00-00"), False)

            PrintTrueFont(160, 0, "돋움", 7, 0, False, True, False, "병실:", False)
            If Trim(bscode) <> "" Then
                ' Only the four characters from position 4 are printed, as a number followed by 호.
                ' For example, "1230456" gives "0456", which prints "456호".
                PrintTrueFont(208, 0, "돋움", 7, 0, False, True, False, Val(Mid(bscode, 4, 4)) & "호", False)
            End If

            PrintTrueFont(272, 0, "돋움", 7, 0, False, True, False, "진찰:", False)
            PrintTrueFont(320, 0, "돋움", 7, 0, False, True, False, Jinchal, False)

            '//차트번호

            PrintTrueFont(8, 24, "돋움", 7, 0, False, True, False, "차트:", False)
            PrintTrueFont(56, 24, "돋움", 7, 0, False, True, False, chart, False)

            PrintTrueFont(160, 24, "돋움", 7, 0, False, True, False, "성명:", False)
            ' Sex and age share the name line in parentheses, because this layout has no separate
            ' sex/age field.
            PrintTrueFont(208, 24, "돋움", 7, 0, False, True, False, $"{suname} ({sex}/{age})", False)

            PrintTrueFont(0, 48, "돋움", 7, 0, False, True, False, "-------------------------------------------------", False)


            PrintTrueFont(8, 72, "돋움", 7, 0, False, True, False, Left(ChoepMyung, 12), False)

            PrintTrueFont(280, 72, "돋움", 7, 0, False, True, False, Format(ilto, "#,##0.00") & "/" & Haesu, False)

            PrintTrueFont(360, 72, "돋움", 7, 0, False, True, False, Yongbup, False)


            ' Prints one set with pMaesu copies. EndLabel and DisconnectPrinter must follow it to
            ' finish the job.
            Prints(1, pMaesu)
            EndLabel()
            DisconnectPrinter()


            On Error GoTo 0
            Return True
ErrorHandle:
            On Error GoTo 0
            Return False

        End Function

    End Class
End Class
