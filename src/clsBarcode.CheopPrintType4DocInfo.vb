' Prints one fixed-layout text label through a sequence of printer calls: connect, start the
' label, clear the buffer, set speed and paper, place each text field, print the copies, end the
' label, then disconnect. Fields sit on an 8-dot grid, with rows at y 0, 24, 48 and 72.
Imports pelnodexModels
Imports pelnodexModCommon
Imports ConvenientLib

Partial Public Class clsBarcode
    Partial Public Class CheopPrint

        ''' <summary>
        ''' Returns False if the connection fails or any step raises an error, and True after
        ''' printing pMaesu copies.
        ''' </summary>
        Private Function Type4() As Boolean
            On Error GoTo ErrHandle
            Const pmmWid As Integer = 480
            Const pmmHei As Integer = 320
            If ConnectPrinter(pPrinter) = False Then Return False
            StartLabel()
            ClearBuffer()
            SetConfigOfPrinter(SPEED_50, 20, 2, True, 0, True)
            SetPaper(0, 1, pmmWid, pmmHei, GAP, 0, 16)
            PrintTrueFont(8, 0, "돋움", 8, 0, False, True, False, "일자:", False)
            ' Characters 3 to 8 of ymd are formatted as 00-00-00, so 123456 prints as 12-34-56.
            PrintTrueFont(8 * 8, 0, "돋움", 8, 0, False, True, False, Format(myVal(Mid(ymd, 3, 6)), "00-00-00"), False)
            PrintTrueFont(8 * 21, 0, "돋움", 8, 0, False, True, False, "병실:", False)
            If Trim(bscode) <> "" Then
                ' The room value is printed only when bscode is not blank; its first 7 characters,
                ' such as 1012345, print as 101/2345.
                PrintTrueFont(8 * 29, 0, "돋움", 8, 0, False, True, False, Format(myVal(Left(bscode, 7)), "000/0000"), False)
            End If
            PrintTrueFont(8 * 42, 0, "돋움", 8, 0, False, True, False, "진찰:", False)
            PrintTrueFont(8 * 49, 0, "돋움", 8, 0, False, True, False, Jinchal, False)
            PrintTrueFont(8, 3 * 8, "돋움", 8, 0, False, True, False, "차트:", False)
            PrintTrueFont(8 * 8, 3 * 8, "돋움", 8, 0, False, True, False, chart, False)
            PrintTrueFont(8 * 21, 3 * 8, "돋움", 8, 0, False, True, False, "성명:", False)
            PrintTrueFont(8 * 28, 3 * 8, "돋움", 8, 0, False, True, False, suname, False)
            PrintTrueFont(8 * 40, 3 * 8, "돋움", 8, 0, False, True, False, "성/나이:", False)
            PrintTrueFont(8 * 51, 3 * 8, "돋움", 8, 0, False, True, False, sex & "/" & age, False)
            PrintTrueFont(0, 6 * 8, "돋움", 8, 0, False, True, False, "-------------------------------------------------", False)
            ' Cut to 12 characters so the text stays clear of the amount that starts at x 280.
            PrintTrueFont(8, 9 * 8, "돋움", 8, 0, False, True, False, Left(ChoepMyung, 12), False)
            ' For example, ilto 1234.5 prints as 1,234.50 followed by "/" and Haesu.
            PrintTrueFont(8 * 35, 9 * 8, "돋움", 8, 0, False, True, False, Format(ilto, "#,##0.00") & "/" & Haesu, False)
            PrintTrueFont(8 * 45, 9 * 8, "돋움", 8, 0, False, True, False, Yongbup, False)
            Prints(1, pMaesu)
            EndLabel()
            DisconnectPrinter()
            On Error GoTo 0
            Return True
ErrHandle:
            EndLabel()
            DisconnectPrinter()
            On Error GoTo 0
            Return False
        End Function
    End Class

    Public Structure DOCINFO
        Public pDocName As String
        Public pOutputFile As String
        Public pDatatype As String
    End Structure
End Class
