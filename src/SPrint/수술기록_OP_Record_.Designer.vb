Namespace SPrint
Partial Class 수술기록_OP_Record_
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents FpSpread1 As FarPoint.Win.Spread.FpSpread
    Friend WithEvents FpSpread1_Sheet2 As FarPoint.Win.Spread.SheetView
    Friend WithEvents FpSpread1_Sheet3 As FarPoint.Win.Spread.SheetView

    Public Sub New()
        InitializeComponent()
    End Sub

    ' The two templates: sheet 0 the surgery record, sheet 1 the earlier surgery record. Each tag that
    ' SprPrintAddValues fills has a label and the value cell carrying the tag; a long text's row is as
    ' high as its lines.
    Private Sub InitializeComponent()
        Me.FpSpread1 = New FarPoint.Win.Spread.FpSpread()
        Me.FpSpread1_Sheet2 = New FarPoint.Win.Spread.SheetView()
        Me.FpSpread1_Sheet3 = New FarPoint.Win.Spread.SheetView()
        Me.SuspendLayout()
        Me.FpSpread1.Dock = DockStyle.Fill
        Me.FpSpread1.Name = "FpSpread1"
        Me.FpSpread1.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.FpSpread1_Sheet2, Me.FpSpread1_Sheet3})

        Dim s = Me.FpSpread1_Sheet2
        s.SheetName = "수술기록"
        SheetLayout(s, 19, 110, 290, 110, 290)
        s.Cells(0, 0).Value = "수술기록 (OP Record)"
        s.Cells(0, 0).Font = New Font("돋움", 16, FontStyle.Bold)
        s.Rows(0).Height = 40
        SheetFields(s, 1, "차트번호", "수진자명", "성", "나이", "주민번호", "수술일자", "담당의사", "병실", "OperationName", "Surgeon",
               "Asst1", "Asst2", "Anesthetist", "Anesth.Method", "ScrubNurse", "CircNurse", "Drains", "Spongecount", "Biopsy",
               "도착일시", "수술시작일시", "수술종료일시", "마취일시", "마취종료일시", "회복실입실", "작성일시", "담당자", "서명")
        s.Rows(14).Height = 40
        SheetText(s, 15, "PreDiagnosis", 5 * 15 + 4)
        SheetText(s, 16, "PostDiagnosis", 5 * 15 + 4)
        SheetText(s, 17, "OPFinding", 22 * 15 + 4)
        SheetText(s, 18, "Procedure", 22 * 15 + 4)

        s = Me.FpSpread1_Sheet3
        s.SheetName = "과거수술기록"
        SheetLayout(s, 11, 150, 275, 150, 275)
        s.Cells(0, 0).Tag = "병원이름"
        s.Cells(0, 0).Font = New Font("돋움", 16, FontStyle.Bold)
        s.Cells(0, 3).Tag = "Page"
        s.Rows(0).Height = 36
        s.Cells(1, 0).Value = "Operation Record"
        s.Cells(1, 0).Font = New Font("돋움", 14, FontStyle.Bold)
        s.Rows(1).Height = 30
        SheetFields(s, 2, "Chart", "Wardno", "Name", "Age", "Sex", "DateofOperation", "Surgeon", "1st Ass't", "2st Ass't", "Nurse")
        SheetText(s, 7, "PreDiagnosis", 5 * 23 + 4)
        SheetText(s, 8, "PostDiagnosis", 5 * 23 + 4)
        SheetText(s, 9, "TitleofOperation", 5 * 23 + 4)
        SheetText(s, 10, "OPFinding", 32 * 23 + 4)

        Me.Controls.Add(Me.FpSpread1)
        Me.Name = "수술기록_OP_Record_"
        Me.Size = New Size(900, 1300)
        Me.ResumeLayout(False)
    End Sub

    Private Shared Sub SheetLayout(s As FarPoint.Win.Spread.SheetView, rows As Integer, ParamArray widths As Integer())
        s.RowCount = rows
        s.ColumnCount = widths.Length
        For c = 0 To widths.Length - 1
            s.Columns(c).Width = widths(c)
            s.Columns(c).Font = New Font("돋움", 9)
            s.Columns(c).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Top
        Next
    End Sub

    ' Label and tagged value cell per tag, two to a row from row: label in column 0 or 2, value beside it.
    Private Shared Sub SheetFields(s As FarPoint.Win.Spread.SheetView, row As Integer, ParamArray tags As String())
        For i = 0 To tags.Length - 1
            s.Cells(row + i \ 2, (i Mod 2) * 2).Value = tags(i)
            s.Cells(row + i \ 2, (i Mod 2) * 2 + 1).Tag = tags(i)
        Next
    End Sub

    ' A long text: label in column 0, the tagged cell in column 1 (the text runs on to the right).
    Private Shared Sub SheetText(s As FarPoint.Win.Spread.SheetView, row As Integer, tag As String, height As Integer)
        s.Cells(row, 0).Value = tag
        s.Cells(row, 1).Tag = tag
        s.Rows(row).Height = height
    End Sub
End Class
End Namespace
