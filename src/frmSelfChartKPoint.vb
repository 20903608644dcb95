''' <summary>
''' Maintains the kpoint code table: a grid lists every row, and two text boxes hold the code and
''' name being edited. On load, init proposes the next free numeric code and KPointQuery fills the
''' grid. Save and delete rerun that pair afterwards, so the proposal and the grid stay in step with
''' the table. Numeric codes are padded to two digits with Format "00" before they are written,
''' deleted or looked up, so typing 5 acts on "05". Double-clicking a grid row copies it into the
''' text boxes for editing.
''' </summary>
Public Class frmSelfChartKPoint
    Private Sub frmSelfChartKPoint_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Me.Dispose()
    End Sub
    Private Sub frmSelfChartKPoint_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        init()
        KPointQuery()
    End Sub
    Private Sub KPointQuery()
        ' Clearing the rows first means an empty result leaves an empty grid rather than stale
        ' rows.
        spr.Sheets(0).RowCount = 0
        Dim fnQuery As String
        Dim dt As DataTable
        fnQuery = " SELECT * FROM kpoint ORDER BY kpoint_code "
        dt = pelnodexModCommon.modCommon.My_SELECT(pelnodexModCommon.modCommon.myCon, fnQuery, pelnodexModCommon.modCommon.WSREC.DBDir)
        ' i starts at 0 and tracks the grid row that matches each DataRow.
        Dim i As Integer
        If dt.Rows.Count > 0 Then
            With spr.Sheets(0)
                .RowCount = dt.Rows.Count
                For Each row As DataRow In dt.Rows
                    ' Appending "" turns a DBNull into an empty string before Trim.
                    .Cells(i, .Columns("코드").Index).Value = Trim(row("kpoint_Code") & "")
                    .Cells(i, .Columns("명칭").Index).Value = Trim(row("kpoint_myung") & "")
                    i += 1
                Next
            End With
        End If
        dt = Nothing
    End Sub
    Private Function MaxKpoint() As String
        Dim MaxCode As Integer = 1
        Dim Query As String
        Dim dt As DataTable
        ' MAX is taken over the codes as numbers, so "100" comes after "99". An empty table
        ' yields '' and so code 1.
        Query = " SELECT IFNULL(MAX(CAST(kpoint_code AS UNSIGNED)),'') FROM kpoint "
        dt = pelnodexModCommon.modCommon.My_SELECT(pelnodexModCommon.modCommon.myCon, Query, pelnodexModCommon.modCommon.WSREC.DBDir)
        If dt.Rows.Count > 0 Then
            If Trim(dt.Rows(0)(0) & "") = "" Then
                MaxCode = 1
            Else
                ' For example, a largest code of 9 gives 10, shown as "10", and 7 gives 8, shown
                ' as "08".
                MaxCode = Val(dt.Rows(0)(0)) + 1
            End If
        End If
        dt = Nothing

        ' The "00" format only pads, so 100 or more keeps all its digits.
        Return Format(MaxCode, "00")
    End Function

    Private Sub init()
        txtMyung.Text = ""
        txtCode.Text = MaxKpoint()
    End Sub

    Private Function SqlText(ByVal value As String) As String
        ' Escapes backslashes and single quotes so the value can sit inside a single-quoted SQL
        ' literal.
        Return Replace(Replace(value, "\", "\\"), "'", "''")
    End Function

    Private Sub btnExit_Click(sender As Object, e As EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        Dim strCode As String = Trim(txtCode.Text)
        ' A code such as "A1" is kept as typed, while "5" becomes "05" to match the codes
        ' MaxKpoint proposes.
        If IsNumeric(strCode) Then strCode = Format(Val(txtCode.Text), "00")
        Dim strMyung As String = Trim(txtMyung.Text)

        Dim sql As String
        ' When kpoint_code is a unique key, REPLACE INTO overwrites the existing row, so saving an
        ' existing code changes its name.
        sql = " REPLACE INTO kpoint("
        sql &= " kpoint_code, kpoint_myung "
        sql &= " ) VALUES ( "
        sql &= " '" & SqlText(strCode) & "', "
        sql &= " '" & SqlText(strMyung) & "' "
        sql &= " ) "
        pelnodexModCommon.modCommon.My_EXECUTE(pelnodexModCommon.modCommon.myCon, sql, pelnodexModCommon.modCommon.WSREC.DBDir)
        pelnodexModCommon.modCommon.Msg("저장되었습니다.", MessageBoxButtons.OK, 1, "")
        init()
        KPointQuery()
    End Sub

    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click
        Dim strCode As String = Trim(txtCode.Text)
        If IsNumeric(strCode) Then strCode = Format(Val(txtCode.Text), "00")

        ' Only an explicit No cancels, and the code is shown already padded.
        If pelnodexModCommon.modCommon.Msg("해당 코드(" & strCode & ") 삭제하시겠습니까?", MessageBoxButtons.YesNo, 2, "") = System.Windows.Forms.DialogResult.No Then
            Exit Sub
        End If

        Dim sql As String
        sql = " DELETE FROM kpoint WHERE kpoint_code = '" & SqlText(strCode) & "'  "
        pelnodexModCommon.modCommon.My_EXECUTE(pelnodexModCommon.modCommon.myCon, sql, pelnodexModCommon.modCommon.WSREC.DBDir)
        init()
        KPointQuery()
        txtCode.Focus()
    End Sub

    Private Sub txtCode_KeyDown(sender As Object, e As KeyEventArgs) Handles txtCode.KeyDown
        If e.KeyCode <> Keys.Enter Then Exit Sub
        ' Val returns 0 for empty or non-numeric text, giving "00", which the next line ignores.
        Dim strCode As String = Format(Val(txtCode.Text), "00")
        If Trim(strCode) = "00" Then Exit Sub

        ' 같은 코드가 있으면 해당 명칭으로 포커스 이동 및 수정가능
        txtCode.Text = strCode
        Dim myung As String = ""
        ' myung starts empty, and the name box gets whatever it holds after this call.
        frmSelfChart.KpointMyung(strCode, myung)

        txtMyung.Text = myung
        txtMyung.Focus()
    End Sub

    Private Sub txtMyung_KeyDown(sender As Object, e As KeyEventArgs) Handles txtMyung.KeyDown
        If e.KeyCode <> Keys.Enter Then Exit Sub
        ' Enter only moves focus to Save, so the user still confirms the save.
        btnSave.Focus()
    End Sub

    Private Sub spr_CellDoubleClick(sender As Object, e As FarPoint.Win.Spread.CellClickEventArgs) Handles spr.CellDoubleClick
        With spr.Sheets(0)
            If .RowCount = 0 Then Exit Sub
            ' Reads the active row rather than the clicked cell; the RowCount check stops this on
            ' an empty grid.
            Dim strCode As String = Trim(.Cells(.ActiveRowIndex, .Columns("코드").Index).Value)
            Dim strMyung As String = Trim(.Cells(.ActiveRowIndex, .Columns("명칭").Index).Value)
            txtCode.Text = strCode
            txtMyung.Text = strMyung
        End With
    End Sub
End Class
