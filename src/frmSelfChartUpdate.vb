' A small dialog edits one cprt print record at its fixed X/Y position. The constructor copies the
' record's position, code, name, font size, bold and protect flags into the controls. Saving
' writes the chosen values back onto the held record and stores them as a row. Deleting removes
' the row that matches that position. Both paths set Saved before the form closes.
Imports pelnodexCalculateStructure.clsCal
Imports pelnodexModCommon.modCommon

Public Class frmSelfChartUpdate
    Friend cR As frmSelfChart.CprtRecord

    Public Sub New(ByVal tcR As frmSelfChart.CprtRecord)

        ' 이 호출은 디자이너에 필요합니다.
        InitializeComponent()

        ' InitializeComponent() 호출 뒤에 초기화 코드를 추가하세요.
        Me.Location = New System.Drawing.Point(CInt(Cursor.Position.X - Me.Size.Width / 2), CInt(Cursor.Position.Y - Me.Size.Height / 2))
        cR = tcR
        chkBold.Checked = False
        cmbSize.Items.Clear()
        For ii As Integer = 6 To 30
            cmbSize.Items.Add(ii)
        Next
        lblXY.Text = "X = " & CStr(cR.Left) & "   Y = " & CStr(cR.Top)
        txtGubun.Text = cR.Code
        txtMyung.Text = cR.kpMyung
        ' Val returns 0 for blank or non-numeric text, so an empty Font shows as "10".
        cmbSize.Text = IIf(Val(cR.Font) > 0, cR.Font, "10")
        chkBold.Checked = IIf(cR.Bold = "1", True, False)
        chkProtect.Checked = IIf(cR.protect = "1", True, False)
    End Sub

    Private Sub frmSelfChartUpdate_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Me.Dispose()
    End Sub

    Private Sub btnExit_Click(sender As Object, e As EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub cmbSize_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles cmbSize.KeyDown
        If e.KeyCode = Keys.Enter Then
            btnSave.Focus()
        End If
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        If IsNumeric(cmbSize.Text) = False Then Call Msg("FontSize를 지정해주세요.", MessageBoxButtons.OK, 1, "") : cmbSize.Focus() : Exit Sub
        ' IsNumeric accepts decimals, and Val keeps them, so "12.5" is stored as "12.5".
        cR.Font = CStr(Val(cmbSize.Text))
        cR.Bold = IIf(chkBold.Checked, "1", "0")
        cR.protect = IIf(chkProtect.Checked, "1", "0")

        ' REPLACE INTO overwrites a row that clashes on a unique key instead of failing. The
        ' protect flag goes into cprt_etc, and cprt_allskip is always written empty.
        Dim SqlStr As String = " REPLACE INTO cprt("
        SqlStr = SqlStr & " cprt_prtgubun, cprt_left, cprt_top, cprt_code, cprt_font, "
        SqlStr = SqlStr & " cprt_bold, cprt_allskip, cprt_etc "
        SqlStr = SqlStr & " ) VALUES ( "
        SqlStr = SqlStr & " '1', '" & CStr(cR.Left) & "', '" & CStr(cR.Top) & "', '" & cR.Code & "', '" & cR.Font & "', "
        SqlStr = SqlStr & " '" & cR.Bold & "', '', '" & cR.protect & "' "
        SqlStr = SqlStr & " ) "
        My_EXECUTE(myCon, SqlStr, WSREC.DBDir)
        cR.Saved = True
        Me.Close()
    End Sub

    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click
        cR.Saved = cPrtDelete(cR)
        If cR.Saved = True Then Me.Close()
    End Sub

    ''' <summary>
    ''' Shared, so it can be called without an open dialog. It returns False only when the user
    ''' answers No, and True once the delete has been run.
    ''' </summary>
    Friend Shared Function cPrtDelete(ByVal cR As frmSelfChart.CprtRecord) As Boolean
        If Msg("삭제하시겠습니까?", MessageBoxButtons.YesNo, 1, "") = Windows.Forms.DialogResult.No Then Return False
        Dim SqlStr As String = "  DELETE FROM cprt  "
        SqlStr = SqlStr & "  WHERE cprt_left= '" & CStr(cR.Left) & "'  "
        SqlStr = SqlStr & "  AND cprt_top = '" & CStr(cR.Top) & "'  "
        SqlStr = SqlStr & "  AND cprt_prtgubun = '1' "

        My_EXECUTE(myCon, SqlStr, WSREC.DBDir)
        Return True
    End Function
End Class
