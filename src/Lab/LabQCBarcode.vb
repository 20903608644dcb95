Namespace Lab
''' <summary>
''' QC 라벨: the barcode number as a barcode and midMyung under it, placed and routed as the specimen label
''' (LabBarcode.PrintLabel).
''' </summary>
Class LabQCBarcode
    Private ReadOnly pMethod As String, pPrinter As String, barNumber As String, midMyung As String

    Public Sub New(pMethod As String, pPrinter As String, barNumber As String, midMyung As String)
        Me.pMethod = pMethod
        Me.pPrinter = pPrinter
        Me.barNumber = barNumber
        Me.midMyung = midMyung
    End Sub

    Public Sub Print()
        LabBarcode.PrintLabel(pMethod, pPrinter, barNumber, {midMyung})
    End Sub
End Class
End Namespace
