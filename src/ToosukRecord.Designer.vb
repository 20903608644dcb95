Imports FarPoint.Win.Spread
Imports soldaRia.SPrint.Controller

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class ToosukRecord
    Inherits System.Windows.Forms.UserControl

    'Windows Form 디자이너에 필요합니다.
    Private components As System.ComponentModel.IContainer

    Friend WithEvents spr As FpSpread
    Friend WithEvents spr_Sheet1 As SheetView

    Private _sprintController As SprPrintController

    Public spread As FarPoint.Win.Spread.FpSpread

    Private _prevData As Object

    'UserControl은 구성 요소 목록을 정리하는 Dispose를 재정의합니다.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Managed components are released only on an explicit Dispose, not from the finalizer.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Runs in Finally so the base control is still released even if disposing the
            ' components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    ' The dialysis-record template: a label and the tagged value cell for each tag SetPirntData fills, three to
    ' a row; the time points (Time1-9) in row 13 over the base items from row 14 (name in column 1, readings
    ' Gumsa{item}/{time}); the blood-pressure chart between the cells 기초차트_S and 기초차트_E; then the notes.
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.spr = New FpSpread()
        Me.spr_Sheet1 = New SheetView()
        Me.SuspendLayout()
        Me.spr.Name = "spr"
        Me.spr.Sheets.AddRange(New SheetView() {Me.spr_Sheet1})
        Dim s = Me.spr_Sheet1
        s.SheetName = "투석기록"
        s.RowCount = 39
        s.ColumnCount = 11
        For c = 0 To 10
            s.Columns(c).Width = If(c < 2, 85, 65)
            s.Columns(c).Font = New Font("돋움", 9)
            s.Columns(c).VerticalAlignment = CellVerticalAlignment.Top
        Next
        s.Cells(0, 0).Value = "혈액투석 기록지"
        s.Cells(0, 0).Font = New Font("돋움", 14, FontStyle.Bold)
        s.Cells(0, 8).Tag = "병원이름"
        s.Rows(0).Height = 30
        Dim tags = {"차트번호", "수진자명", "성별/나이", "진료실", "투석일자", "작성일시", "Dialyzer", "투석시작시간", "투석종료시간",
                    "혈관종류", "투석장소", "투석종류", "투석기기", "Duration(min)", "Dialysate", "EPO", "초기용량", "유지용량",
                    "항응고제", "중지시간", "총사용량", "PrimingFluid", "DryWt(kg)", "PreWt(kg)", "PostWt(kg)", "Wtgain(kg)",
                    "TargetUF(ml)", "TotalUF(ml)"}
        For i = 0 To tags.Length - 1
            s.Cells(1 + i \ 3, {0, 2, 6}(i Mod 3)).Value = tags(i)
            s.Cells(1 + i \ 3, {1, 4, 8}(i Mod 3)).Tag = tags(i)
        Next
        s.Cells(13, 0).Value = "기초검사"
        For n = 1 To 9
            s.Cells(13, 1 + n).Tag = $"Time{n}"
        Next
        For i = 0 To 9
            s.Cells(14 + i, 0).Tag = $"Gumsa{i}"
            For n = 1 To 9
                s.Cells(14 + i, 1 + n).Tag = $"Gumsa{i}/{n}"
            Next
        Next
        s.Cells(24, 0).Tag = "기초차트_S"
        s.Cells(36, 10).Tag = "기초차트_E"
        s.Cells(37, 0).Value = "Dr.Record"
        s.Cells(37, 1).Tag = "Dr.Record"
        s.Rows(37).Height = 40
        s.Cells(38, 0).Value = "경과기록"
        s.Cells(38, 1).Tag = "경과기록"
        s.Rows(38).Height = 300
        Me.Controls.Add(Me.spr)
        Me.Name = "ToosukRecord"
        Me.ResumeLayout(False)
    End Sub

End Class
