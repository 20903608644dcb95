' Prints a prescription for CurrentRecord. It builds a PrintDocument, picks the printer, attaches
' a page handler chosen by the upper-cased form code pvForm, and fills CurrentRecord.boMessage
' with copy labels. The labels are shaped first by cmbPatient, then by boType and pMaesu, and are
' blanked when prBoPrint is not "Y". The document is then previewed or printed, and the print is
' logged. pDoc_BeginPrint resets CurrentRecord's page and copy counters at the start of each print
' run.
Imports System.Drawing.Printing
Imports System.Windows.Forms
Imports pelnodexDrawPrint.modDrawPrint
Imports soldaRia.modCherbang
Imports pelnodexModCommon.modCommon
Imports pelnodexModCommon
Imports pelnodexModels.modelJaewon
Imports pelnodexModels.commonModels

Partial Public Class frmChPrint
    Inherits DevComponents.DotNetBar.OfficeForm

    Private Sub CherbangPrint(ByVal pMaesu As Integer, ByVal pvForm As String, ByVal PrinterDev As String, Optional ByVal prtImg As Boolean = False, Optional printerName As String = "")

        Dim pDoc As Printing.PrintDocument = New Printing.PrintDocument

        ' The standard controller sends pages straight to the printer instead of the default
        ' controller that shows a progress dialog.
        pDoc.PrintController = New StandardPrintController()      '사용자가 출력버튼 클릭시 나오는 프린터창 죽임


        ' A stored PrintDocSetting replaces the printer choice entirely, so the form-specific
        ' printer lookup below only runs when no settings are held.
        If PrintDocSetting Is Nothing Then
            Select Case UCase(pvForm)
                Case "3", "6", "9", "B"
                    pDoc.PrinterSettings.PrinterName = GetPrintName(PrinterDev, False)
                Case Else
                    If PrinterDev = "" Then
                        pDoc.PrinterSettings.PrinterName = GetDefaultPrinter()
                    Else
                        pDoc.PrinterSettings.PrinterName = Get_PrinterName(PrinterDev,
                            Win32_PrinterObj, False)
                    End If
            End Select
        Else
            pDoc.PrinterSettings = PrintDocSetting
        End If

        ' Every form is laid out in portrait, whatever the chosen printer's default is.
        pDoc.DefaultPageSettings.Landscape = False

        Select Case UCase(pvForm)
            Case "1", "8", "A", "D", "F"
                AddHandler pDoc.PrintPage, AddressOf CherbangPrint_Form1
            Case "2", "I"
                ' With an insurance claim company set and prtImg requested, this path prints
                ' immediately to printerName with two labels. It skips the BeginPrint handler, the
                ' combo-based labels, preview, disposal and logging below.
                If BaseListR.실손보험청구.CIcorpName <> "" And prtImg Then
                    ReDim CurrentRecord.boMessage(1)
                    CurrentRecord.boMessage(0) = "[ 약국보관용 ]"
                    CurrentRecord.boMessage(1) = "[ 환자보관용 ]"

                    If UCase(CurrentRecord.prBoPrint) <> "Y" Then
                        For i As Integer = 0 To UBound(CurrentRecord.boMessage)
                            CurrentRecord.boMessage(i) = "         "
                        Next
                    End If
                    AddHandler pDoc.PrintPage, AddressOf CherbangPrint_Form2_2019
                    ' This overrides any printer picked above, including the one from
                    ' PrintDocSetting, even when printerName is left at its empty default.
                    pDoc.PrinterSettings.PrinterName = printerName
                    pDoc.Print()
                    Exit Sub
                Else
                    AddHandler pDoc.PrintPage, AddressOf CherbangPrint_Form2_2019
                End If
            Case "3", "6", "9", "B"
                ' PaperSize units are hundredths of an inch, so 750 by 1100 is a 7.5 by 11 inch
                ' sheet.
                pDoc.DefaultPageSettings.PaperSize = New PaperSize("dot", 750, 1100)
                AddHandler pDoc.PrintPage, AddressOf CherbangPrint_Form3
            Case "J", "K"
                pDoc.DefaultPageSettings.PaperSize = New PaperSize("dot", 750, 1100)
                AddHandler pDoc.PrintPage, AddressOf CherbangPrint_FormJ_2019
            Case "H"
                AddHandler pDoc.PrintPage, AddressOf CherbangPrint_FormH_2019
        End Select

        AddHandler pDoc.BeginPrint, AddressOf pDoc_BeginPrint

        ' Index 1 or 2 gives a single label, index 3 gives three, and any other index, including 0
        ' or -1, gives the pharmacy and patient pair.
        Select Case cmbPatient.SelectedIndex
            Case 1
                ReDim CurrentRecord.boMessage(0)
                CurrentRecord.boMessage(0) = "[ 약국보관용 ]"
            Case 2
                ReDim CurrentRecord.boMessage(0)
                CurrentRecord.boMessage(0) = "[ 환자보관용 ]"
            Case 3
                ReDim CurrentRecord.boMessage(2)
                CurrentRecord.boMessage(0) = "[ 약국보관용 ]"
                CurrentRecord.boMessage(1) = "[ 환자보관용 ]"
                CurrentRecord.boMessage(2) = "[ 병원보관용 ]"
            Case Else
                ReDim CurrentRecord.boMessage(1)
                CurrentRecord.boMessage(0) = "[ 약국보관용 ]"
                CurrentRecord.boMessage(1) = "[ 환자보관용 ]"
        End Select
        ' This is a string comparison, so "1" passes while an empty or "0" type skips the
        ' overrides. Only the first one or two slots are relabelled and the array keeps its size,
        ' so index 3 with boType "2" yields patient, patient, hospital.
        If Trim(CurrentRecord.boType) > "0" Then
            Select Case Trim(CurrentRecord.boType)
                Case "1"
                    If UBound(CurrentRecord.boMessage) >= 0 Then CurrentRecord.boMessage(0) = "[ 약국보관용 ]"
                Case "2"
                    If UBound(CurrentRecord.boMessage) >= 0 Then CurrentRecord.boMessage(0) = "[ 환자보관용 ]"
                Case "3"
                    If UBound(CurrentRecord.boMessage) >= 0 Then CurrentRecord.boMessage(0) = "[ 약국보관용 ]"

                    If UBound(CurrentRecord.boMessage) >= 1 Then CurrentRecord.boMessage(1) = "[ 환자보관용 ]"
                Case Else
            End Select
            ' Only two sheets with boType "3" changes the array, collapsing any combo choice back
            ' to the two-label pair.
            Select Case pMaesu
                Case 1
                Case 2
                    Select Case Trim(CurrentRecord.boType)
                        Case "3"
                            ReDim CurrentRecord.boMessage(1)
                            CurrentRecord.boMessage(0) = "[ 약국보관용 ]"
                            CurrentRecord.boMessage(1) = "[ 환자보관용 ]"
                        Case Else
                    End Select
            End Select
        End If
        ' The array length stays the same; only the label text is replaced with spaces.
        If UCase(CurrentRecord.prBoPrint) <> "Y" Then
            For i As Integer = 0 To UBound(CurrentRecord.boMessage)
                CurrentRecord.boMessage(i) = "         "
            Next
        End If

        If CurrentRecord.inPreview Then
            Dim ppd As New PrintPreviewDialog
            ppd.Size = New System.Drawing.Size(1024, 768)
            ppd.PrintPreviewControl.Zoom = 1
            ppd.Document = pDoc
            ' The preview dialog renders the document itself, and printing from it starts another
            ' run that fires BeginPrint again.
            ppd.ShowDialog()
            ppd.Dispose()
        Else
            pDoc.Print()
        End If
        ' Print runs synchronously, so the document can be disposed once it or the modal preview
        ' returns.
        pDoc.Dispose()


        programLogInsert()


    End Sub

    ''' <summary>
    ''' Logs the print with the current user and chart. The key is built as Ymd, a dash, then Gyobu
    ''' padded to five digits, so Gyobu 42 becomes "00042".
    ''' </summary>
    Private Sub programLogInsert()
        programLogTableInsert("PRINT", CurrentUserRecord.ID, CurrentUserRecord.Name, "처방전출력",
                              "", CurrentRecord.Chart,
                              "", "교부번호:" & CurrentRecord.Ymd & "-" & Format(CurrentRecord.Gyobu, "00000"),
                              "", "", "", "", "")
    End Sub

    Private Sub pDoc_BeginPrint(sender As Object, e As PrintEventArgs)
        ' Counters restart on every run so a repeated print or preview starts from the first page
        ' and first label.
        CurrentRecord.nPages = 0
        CurrentRecord.BoCnt = -1
    End Sub
End Class
