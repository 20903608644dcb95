Namespace Tsc
    Class TscLib
        ''' <summary>
        ''' Set once by the constructor and never changed, this value picks both the label size in
        ''' SetSetup and the barcode layout in DrawBarcode, so one instance always prints one label
        ''' layout.
        ''' </summary>
        Private ReadOnly pMethod As String
        Public Sub New(pMethod As String)
            Me.pMethod = pMethod
        End Sub

        ''' <summary>
        ''' Only text drawn after a SetFontHeight call uses the new height, because DrawText reads
        ''' this field each time it runs.
        ''' </summary>
        Private fontHeight As Integer = 24

        Public Sub SetFontHeight(fontHeight As Integer)
            Me.fontHeight = fontHeight
        End Sub

        ''' <summary>
        ''' Clearing the buffer right after opening keeps earlier drawing commands off the new
        ''' label.
        ''' </summary>
        Public Sub Open(printerName As String)
            ' The port has to be opened before ClearBuffer_tsc and every draw call, since those
            ' calls all go to the printer opened here.
            openport(printerName)
            Call ClearBuffer_tsc()
        End Sub

        Public Sub Close()
            ' Everything drawn since Open is printed here as one set of one copy. Call Open,
            ' SetSetup and the draws, then Close.
            printlabel("1", "1")
            ' The port is released only after printlabel, so the buffered label is sent before the
            ' connection closes.
            closeport()
        End Sub

        Public Sub SetSetup(kind As TscKind)
            Select Case kind
                ' Only this kind is handled here. DrawBarcode tests the same kind, so other kinds
                ' get neither a setup nor a barcode.
                Case TscKind.검사실
                    With Me
                        ' pMethod is a string compared with numbers, so it must hold a numeric
                        ' value or the comparison fails.
                        Select Case Me.pMethod
                            ' A pMethod of "3" converts to 3 and matches this case, giving a label
                            ' 50 wide and 25 high.
                            Case 2, 3, 4
                                ' Width and height are in millimetres. Methods 2, 3 and 4 use a
                                ' 50×25 label, and method 6 a larger 60×40 one.
                                Call .setup("50", "25", "3", "13", "0", "3", "0")
                            Case 6
                                Call .setup("60", "40", "3", "13", "0", "3", "0")
                            Case Else
                                ' Any other number, such as "1" or "5", lands here. The label
                                ' keeps the 50 width but is 22 high, and Speed is given as "-3".
                                Call .setup("50", "22", "-3", "13", "0", "3", "0")
                        End Select
                    End With
                ' Other kinds send no setup, so the printer keeps its previous label settings.
                Case Else
            End Select
        End Sub

        Public Sub DrawBarcode(kind As TscKind, barNumber As String)
            ' This Select has no Case Else, so for any kind other than 검사실 DrawBarcode draws
            ' nothing and gives no error.
            Select Case kind
                Case TscKind.검사실
                    With Me
                        ' The layouts share Height "63", Readable "2", Rotation "0", Narrow "2"
                        ' and Wide "5". Only X, Y and CodeType change between them.
                        Select Case Me.pMethod
                            ' A pMethod of "4" places a Code 128 barcode at x 100, y 15. Method 6
                            ' moves it to x 150, y 30 to fit its larger label.
                            Case 4
                                ' Only methods 4 and 6 print Code 128; every other method prints
                                ' Code 39 starting at x 25.
                                Call .barcode("100", "15", "128", "63", "2", "0", "2", "5", barNumber)
                            Case 6
                                Call .barcode("150", "30", "128", "63", "2", "0", "2", "5", barNumber)
                            Case Else
                                Call .barcode("25", "15", "39", "63", "2", "0", "2", "5", barNumber)
                        End Select
                    End With
            End Select
        End Sub

        ''' <summary>
        ''' x and y go to the DLL unchanged as integers, in the same units as the X and Y strings
        ''' that DrawBarcode sends.
        ''' </summary>
        Public Sub DrawText(x As Integer, y As Integer, text As String)
            ' Uses the height set last by SetFontHeight (default 24), no rotation, style 2 and no
            ' underline.
            Call windowsfont(x, y, Me.fontHeight, 0, 2, 0, "돋움", text)
        End Sub

        ''' ************************************************************************************
        'APIs
        Private Declare Sub openport Lib "tsclib.dll" (<System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPStr)> ByVal PrinterName As String)
        Private Declare Sub closeport Lib "tsclib.dll" ()
        ''' <summary>
        ''' This Declare has no MarshalAs attributes, but a VB Declare without a charset modifier
        ''' already marshals strings as ANSI, like the LPStr parameters around it.
        ''' </summary>
        Private Declare Sub sendcommand Lib "tsclib.dll" (ByVal command As String)
        Private Declare Sub setup Lib "tsclib.dll" (<System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPStr)> ByVal LabelWidth As String, <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPStr)> ByVal LabelHeight As String, <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPStr)> ByVal Speed As String, <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPStr)> ByVal Density As String, <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPStr)> ByVal Sensor As String, <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPStr)> ByVal Vertical As String, <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPStr)> ByVal Offset As String)
        Private Declare Sub downloadpcx Lib "tsclib.dll" (ByVal Filename As String, ByVal ImageName As String)
        Private Declare Sub barcode Lib "tsclib.dll" (<System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPStr)> ByVal X As String, <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPStr)> ByVal Y As String, <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPStr)> ByVal CodeType As String, <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPStr)> ByVal Height As String, <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPStr)> ByVal Readable As String, <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPStr)> ByVal Rotation As String, <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPStr)> ByVal Narrow As String, <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPStr)> ByVal Wide As String, <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPStr)> ByVal Code As String)
        Private Declare Sub printerfont Lib "tsclib.dll" (ByVal X As String, ByVal Y As String, ByVal FontName As String, ByVal Rotation As String, ByVal Xmul As String, ByVal Ymul As String, ByVal Content As String)
        ''' <summary>
        ''' The Alias maps the managed name ClearBuffer_tsc to the DLL export clearbuffer, so Open's
        ''' call reaches that function.
        ''' </summary>
        Private Declare Sub ClearBuffer_tsc Lib "tsclib.dll" Alias "clearbuffer" ()
        Private Declare Sub printlabel Lib "tsclib.dll" (<System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPStr)> ByVal NumberOfSet As String, <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPStr)> ByVal NumberOfCopy As String)
        Private Declare Sub formfeed Lib "tsclib.dll" ()
        Private Declare Sub nobackfeed Lib "tsclib.dll" ()
        ''' <summary>
        ''' This import takes its position, height, rotation, style and underline as integers,
        ''' unlike setup and barcode, which take every value as a string. The face name and the text
        ''' are passed as LPStr, so they are converted with the system's ANSI code page before
        ''' reaching the DLL.
        ''' </summary>
        Private Declare Sub windowsfont Lib "tsclib.dll" (ByVal X As Integer, ByVal Y As Integer, ByVal FontHeight As Integer, ByVal Rotation As Integer, ByVal fontstyle As Integer, ByVal fontunderline As Integer, <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPStr)> ByVal FaceName As String, <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPStr)> ByVal TextContent As String)
    End Class

End Namespace
