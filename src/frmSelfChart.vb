''' <summary>
''' Lays out chart entries from the cprt table on a grid and lists the codes from the kpoint table
''' beside it, and lets the user edit or delete an entry in place. On load the code list is filled
''' first, then each cprt row is placed in the grid cell given by its Top and Left positions, with
''' its CprtRecord kept in the cell's Tag. Double-click or Enter rebuilds a record from the active
''' cell's text and checks its code through KpointMyung before opening frmSelfChartUpdate. After
''' that dialog closes, or after a delete that cPrtDelete reports as done, DataQuery reloads the
''' grid. The button for editing kpoint codes is shown only to the two IDs checked on load.
''' </summary>
Public Class frmSelfChart
    ''' <summary>
    ''' One grid entry: Left and Top are 1-based column and row positions, and kpMyung is filled
    ''' only by KpointMyung.
    ''' </summary>
    Structure CprtRecord
        Dim Left As Integer
        Dim Top As Integer
        Dim Font As String
        Dim Bold As String
        Dim Code As String
        Dim kpMyung As String
        Dim Saved As Boolean
        Dim protect As String      '보존기간 3-2021
    End Structure

    ''' <summary>
    ''' Only the ID is read here, to decide whether btnKPoint is shown.
    ''' </summary>
    Dim sUsrR As pelnodexVarSetup.clsVarSetup.userRecord

    ''' <summary>
    ''' TableCreate is asked for both tables before any query in this form reads them, and the code
    ''' list is left empty until kPointSet runs on load.
    ''' </summary>
    Public Sub New(tUsrR As pelnodexVarSetup.clsVarSetup.userRecord)
        InitializeComponent()
        pelnodexModComSpread.modComSpread.SpreadSetCursor(Me)
        sUsrR = tUsrR
        pelnodexModCommon.modCommon.TableCreate(pelnodexModCommon.modCommon.myCon, "", pelnodexModCommon.modCommon.WSREC.DBDir, "cprt")
        pelnodexModCommon.modCommon.TableCreate(pelnodexModCommon.modCommon.myCon, "", pelnodexModCommon.modCommon.WSREC.DBDir, "kpoint")
        Me.spr.ActiveSheet.RowCount = 0
    End Sub

    Private Sub frmSelfChart_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Me.Dispose()
    End Sub

    Private Sub frmSelfChart_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Call kPointSet()
        Call DataQuery()
        ' UCase makes the match case-insensitive, so "@super" also shows the button.
        Select Case UCase(sUsrR.ID)
            Case "@SUPER", "ADMINISTRATOR"
                Me.btnKPoint.Visible = True
        End Select
    End Sub

    Private Sub kPointSet()
        Me.spr.Sheets(0).RowCount = 0
        Dim SqlText As String
        SqlText = " SELECT * FROM kpoint ORDER BY kpoint_code ASC "
        Dim data_Rtn As DataTable = pelnodexModCommon.modCommon.My_SELECT(pelnodexModCommon.modCommon.myCon, SqlText, pelnodexModCommon.modCommon.WSREC.DBDir)

        If data_Rtn.Rows.Count > 0 Then
            With Me.spr.Sheets(0)
                ' RowCount is first set to the full result size. irow only advances for rows with
                ' a non-blank code, so skipped rows leave empty rows at the end, which the last
                ' line trims. For example, 5 rows with one blank code fill rows 0 to 3, and
                ' RowCount becomes 4.
                .RowCount = data_Rtn.Rows.Count
                Dim irow As Int32
                For Each Row As DataRow In data_Rtn.Rows
                    Dim sKpointCode As String
                    sKpointCode = Trim(Row("kpoint_code"))

                    If sKpointCode = "" Then Continue For

                    .Cells(irow, 0).Value = sKpointCode             '코드
                    .Cells(irow, 1).Value = Trim(Row("kpoint_myung") & "")    '명칭
                    irow = irow + 1
                Next
                .RowCount = .GetLastNonEmptyRow(FarPoint.Win.Spread.NonEmptyItemFlag.Data) + 1
            End With
        End If
        data_Rtn = Nothing
    End Sub

    Sub DataQuery()
        Dim data_Rtn As DataTable = Nothing
        Dim SqlText As String

        '진료차트 기본 화면
        With Me.sprCprt.Sheets(0)
            .ClearRange(0, 0, .RowCount, .ColumnCount, False)

            SqlText = " SELECT * FROM cprt "
            SqlText &= " WHERE cprt_prtgubun = '1'   "
            SqlText &= " ORDER BY cprt_code asc   "
            data_Rtn = pelnodexModCommon.modCommon.My_SELECT(pelnodexModCommon.modCommon.myCon, SqlText, pelnodexModCommon.modCommon.WSREC.DBDir)

            If data_Rtn.Rows.Count > 0 Then
                ' Null or non-numeric values become 0, and each field converts the Decimal to its
                ' own type. Font is a String, so a font of 12 is stored as "12", and a missing one
                ' as "0".
                Dim ToInt As Func(Of Object, Decimal) = Function(Value As Object) (If(IsNumeric(Value), CDec(Value), 0))
                For Each Row As DataRow In data_Rtn.Rows

                    Dim CprtRecord As New CprtRecord

                    With CprtRecord
                        .Left = ToInt(Row("cprt_left"))
                        .Top = ToInt(Row("cprt_top"))
                        .Font = ToInt(Row("cprt_font"))
                        .Bold = Trim(Row("cprt_bold") & "")
                        .Code = Trim(Row("cprt_code") & "")
                        .protect = Trim(Row("cprt_etc") & "")    '보존기간       3-2021
                    End With


                    ' Only positions 1 to 53 across and 1 to 73 down are placed, at cell (Top-1,
                    ' Left-1). Zero, negative, and unreadable positions are skipped.
                    If Not (CprtRecord.Left > 53 Or CprtRecord.Top > 73) Then
                        If Not (CprtRecord.Left <= 0 Or CprtRecord.Top <= 0) Then
                            ' The cell text is fixed width: Code padded or cut to 2 characters,
                            ' Font to 2, Bold to 1, then protect. For example, code "7", font
                            ' "12", bold "B" and protect "3" give "7 12B3". ChartEditLoad reads it
                            ' back by the same offsets.
                            .Cells(CprtRecord.Top - 1, CprtRecord.Left - 1).Value = LSet(CprtRecord.Code, 2) & LSet(CprtRecord.Font, 2) & LSet(CprtRecord.Bold, 1) & CprtRecord.protect             '보존기간       3-2021
                            .Cells(CprtRecord.Top - 1, CprtRecord.Left - 1).Tag = CprtRecord
                        End If
                    End If
                Next
            End If

        End With
        data_Rtn = Nothing
    End Sub

    Private Sub ChartEditLoad()
        Dim CprtRecord As New CprtRecord
        With Me.sprCprt.Sheets(0)
            Dim sCode As String = Trim(.Cells(.ActiveRowIndex, .ActiveColumnIndex).Value)
            ' Val with the "00" format turns "7 " into "07", and an empty cell gives "00".
            CprtRecord.Code = Format(Val(Microsoft.VisualBasic.Left(sCode, 2)), "00")
            CprtRecord.Font = Trim(Mid(sCode, 3, 2))
            CprtRecord.Bold = Trim(Mid(sCode, 5, 1))
            ' Only one character is read here, so a longer protect value is cut to its first
            ' character.
            CprtRecord.protect = Trim(Mid(sCode, 6, 1))
            ' The position comes from the active cell, not its Tag, so an empty cell yields a
            ' record placed at that cell.
            CprtRecord.Top = .ActiveRowIndex + 1
            CprtRecord.Left = .ActiveColumnIndex + 1
        End With

        If KpointMyung(CprtRecord.Code, CprtRecord.kpMyung) = False Then
            Call pelnodexModCommon.modCommon.Msg("등록된 기본코드가 아닙니다. 우측 코드를 참조하세요.!!!", MessageBoxButtons.OK, 1, "")
        Else
            Call ChartEdit(CprtRecord)
        End If
    End Sub

    ''' <summary>
    ''' Shared, so it can be called without this form. It returns True and sets Myung from the first
    ''' matching row. When no row matches, it returns False and leaves Myung unchanged. Backslashes
    ''' and single quotes are doubled before the code is put into the SQL literal.
    ''' </summary>
    Friend Shared Function KpointMyung(Code As String, Optional ByRef Myung As String = "") As Boolean
        KpointMyung = False
        Dim SqlText As String
        SqlText = " SELECT kpoint_myung FROM kpoint WHERE kpoint_code = '" & Replace(Replace(Code, "\", "\\"), "'", "''") & "' "
        Dim data_Rtn As DataTable = pelnodexModCommon.modCommon.My_SELECT(pelnodexModCommon.modCommon.myCon, SqlText, pelnodexModCommon.modCommon.WSREC.DBDir)

        If data_Rtn.Rows.Count > 0 Then
            KpointMyung = True
            Myung = Trim(data_Rtn.Rows(0)("kpoint_myung") & "")
        End If
        data_Rtn = Nothing
    End Function

    Private Sub ChartEdit(cR As CprtRecord)

        cR.Saved = False
        Dim ChartEdit As New frmSelfChartUpdate(cR)
        ChartEdit.ShowDialog()
        ' The grid reloads whatever the dialog did, so saved changes show at once.
        Call DataQuery()

    End Sub

    Private Sub sprCprt_CellDoubleClick(sender As Object, e As FarPoint.Win.Spread.CellClickEventArgs) Handles sprCprt.CellDoubleClick
        Call ChartEditLoad()
    End Sub

    Private Sub sprCprt_DialogKey(sender As Object, e As FarPoint.Win.Spread.DialogKeyEventArgs) Handles sprCprt.DialogKey
        If e.KeyCode = Keys.Enter Then
            Call ChartEditLoad()
        End If
    End Sub

    Private Sub sprCprt_KeyDown(sender As Object, e As KeyEventArgs) Handles sprCprt.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                Call ChartEditLoad()
            Case Keys.Delete
                With Me.sprCprt.Sheets(0)
                    If .ActiveRowIndex >= 0 And .ActiveColumnIndex >= 0 Then
                        ' Only cells whose Tag holds a CprtRecord, meaning cells placed by
                        ' DataQuery, can be deleted. Empty cells are ignored.
                        If TypeOf .Cells(.ActiveRowIndex, .ActiveColumnIndex).Tag Is CprtRecord Then
                            Dim CprtRecord As CprtRecord = .Cells(.ActiveRowIndex, .ActiveColumnIndex).Tag
                            If frmSelfChartUpdate.cPrtDelete(CprtRecord) Then Call DataQuery()
                        End If
                    End If
                End With
        End Select
    End Sub

    Private Sub btnExit_Click(sender As Object, e As EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        ' This refills the grid from the cprt table, replacing whatever the cells currently show.
        Call DataQuery()
    End Sub

    Private Sub btnKPoint_Click(sender As Object, e As EventArgs) Handles btnKPoint.Click
        Dim ChartK As New frmSelfChartKPoint
        ChartK.ShowDialog()
        ' The code list is reloaded so codes changed in the kpoint dialog appear here.
        Call kPointSet()
    End Sub

    Private Sub sprCprt_CellClick(sender As Object, e As FarPoint.Win.Spread.CellClickEventArgs) Handles sprCprt.CellClick

    End Sub
End Class
