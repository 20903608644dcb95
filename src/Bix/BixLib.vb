' Drives a label printer through modBixolon calls. Connect opens the printer and starts a cleared
' label. SetConfig and SetPaper then set up the page, and DrawText and Draw1DBarcode fill it.
' DisConnect prints the label and closes the printer. The kind and pMethod fields pick the paper
' size and barcode position, and fontSize carries over into each DrawText call.
Imports cspLibrary
Imports pelnodexModels

Namespace Bix

''' <summary>
''' 병원 -> 바코드 프린트 설정
''' </summary>
Friend Class BixLib
    ''' <summary>
    ''' Only "5" selects the larger layout, and any other value selects the smaller one. This
    ''' applies only when kind is 검사실.
    ''' </summary>
    ReadOnly pMethod As String
    ReadOnly kind As BixKind

    ''' <summary>
    ''' DrawText uses 9 until SetFontSize changes it.
    ''' </summary>
    Private fontSize As Integer = 9
    Public Sub New(pMethod As String, kind As BixKind)
        Me.pMethod = pMethod
        Me.kind = kind
    End Sub

    Public Function Connect(printerName As String) As Boolean
        Dim result = modBixolon.ConnectPrinter(printerName)
        ' Starting the label and clearing the buffer happen only after a successful connection.
        If result Then
            modBixolon.StartLabel()
            modBixolon.ClearBuffer()
        End If

        Return result
    End Function

    Public Function SetConfig(nOrientation As Integer)
        '용지설정
        Return modBixolon.SetConfigOfPrinter(modBixolon.SPEED_50, 20, nOrientation, True, 0, True)
    End Function

    Public Function SetPaper()
        '라벨용지
        If kind = BixKind.검사실 Then
            Dim nWidth As Integer, nLength As Integer
            ' For example, "5" gives 480 by 320, and anything else gives 400 by 200.
            If pMethod = "5" Then
                nWidth = 480
                nLength = 320
            Else
                nWidth = 400
                nLength = 200
            End If

            Return modBixolon.SetPaper(0, 1, nWidth, nLength, modBixolon.GAP, 0, 16)
        End If

        Return Nothing
    End Function

    Public Sub SetFontSize(fontSize As Integer)
        Me.fontSize = fontSize
    End Sub

    ''' <summary>
    ''' 텍스트 출력
    ''' </summary>
    Public Function DrawText(x As Integer, y As Integer, text As String)
        Return modBixolon.PrintTrueFont(x, y, "돋움", fontSize, 0, False, True, False, text, False)
    End Function

    ''' <summary>
    ''' 바코드 출력
    ''' </summary>
    Public Function Draw1DBarcode(barNumber As String)
        If kind = BixKind.검사실 Then
            ' The large layout puts the barcode at (150,20) and the small one at (96,4). Other
            ' kinds draw no barcode.
            If pMethod = "5" Then
                modBixolon.Print1DBarcode(150, 20, modBixolon.CODE128, 2, 100, 80, modBixolon.ROTATE_0, True, barNumber)
            Else
                modBixolon.Print1DBarcode(96, 4, modBixolon.CODE128, 2, 100, 80, modBixolon.ROTATE_0, True, barNumber)
            End If
        End If
    End Function


    Public Function Draw1DBarcode(nHorizontalPos As Integer, nVerticalPos As Integer, nBarcodeType As Integer, nNarrowBarWidth As Integer, nWideBarWidth As Integer, nBarcodeHeight As Integer, nRotation As Integer, bHRI As Boolean, pData As String)
        Return modBixolon.Print1DBarcode(nHorizontalPos, nVerticalPos, nBarcodeType, nNarrowBarWidth, nWideBarWidth, nBarcodeHeight, nRotation, bHRI, pData)
    End Function

    Public Function DisConnect() As Boolean
        ' Output is printed here, so every draw call must come before DisConnect.
        modBixolon.Prints(1, 1)
        modBixolon.EndLabel()

        Return modBixolon.DisconnectPrinter()
    End Function

End Class
End Namespace
