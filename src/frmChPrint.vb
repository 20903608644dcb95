' Declares the designer-side half of a DotNetBar OfficeForm. It declares the form's labels, radio
' buttons, combo boxes and their list items, text boxes, buttons and one check box as
' event-capable fields, plus a printer settings field. It also overrides Dispose so the designer's
' component container is released before the base form tears itself down.
Imports FarPoint.Win.Spread.Model
Imports pelnodexModCommon.clsSpread


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmChPrint
    Inherits DevComponents.DotNetBar.OfficeForm

    'Form은 Dispose를 재정의하여 구성 요소 목록을 정리합니다.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally guarantees the base form is disposed even if disposing the component
        ' container throws.
        Try
            ' The container is released only on explicit disposal, not from finalization. It can
            ' be Nothing when no designer components were ever added.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Runs last so the base class releases the window handle and child controls after the
            ' container is gone.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows Form 디자이너에 필요합니다.
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses in the form's other partial code attach to these controls,
    ''' and Friend exposes them to the whole assembly.
    ''' </summary>
    Friend WithEvents LabelX5 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX1 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX2 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX3 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX4 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX6 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX7 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX8 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX9 As DevComponents.DotNetBar.LabelX
    Friend WithEvents Panel1 As Panel
    Friend WithEvents optWe As RadioButton
    Friend WithEvents optIb As RadioButton
    Friend WithEvents cmbSaup As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents cmbYuhyung As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents cmbJinchal As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents cmbGyobu As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents txtDoctor As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents txtUseGigan As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents TxtPrintsu As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents btnPreview As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnPrint As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnPageSetup As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnPrinter As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnExit As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnSignSetup As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnBarcode As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents LabelX10 As DevComponents.DotNetBar.LabelX
    Friend WithEvents cmbPatient As DevComponents.DotNetBar.Controls.ComboBoxEx
    ''' <summary>
    ''' Individual ComboItem entries are kept as fields so code can select or compare specific list
    ''' entries directly.
    ''' </summary>
    Friend WithEvents cmbPrintAll As DevComponents.Editors.ComboItem
    Friend WithEvents cmbPrintPham As DevComponents.Editors.ComboItem
    Friend WithEvents cmbPrintPatient As DevComponents.Editors.ComboItem
    Friend WithEvents btnPage As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents cmbPrintHos As DevComponents.Editors.ComboItem
    Friend WithEvents cmbSK As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents chkOnlyDayDisease As DevExpress.XtraEditors.CheckEdit

    ''' <summary>
    ''' Class-level Dim makes this Private, and with no initializer it stays Nothing until assigned.
    ''' </summary>
    Dim PrintDocSetting As Printing.PrinterSettings

End Class
