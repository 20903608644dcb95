' Fills a printable dialysis record: patient, session and progress-note values are pushed into the
' print controller as named fields. The per-time readings and their item labels are laid out into
' the active sheet, and a line chart of the items whose names contain "혈압" is placed between two
' named cells. SetData and both SetPirntData overloads lead to the full overload, which reads
' repositories and the database, adds every field, builds the label rows and the chart, and
' commits the editor once at the end.
Imports soldaRia.SPrint.Controller
Imports pelnodexModCommon
Imports pelnodexModels.Cs2002


Partial Public Class ToosukRecord
    Inherits UserControl

    ''' <summary>
    ''' Always resolves to the spread's current active sheet, so every cell, row and chart call
    ''' below acts on whichever sheet is active at that moment.
    ''' </summary>
    Private ReadOnly Property Sv As FarPoint.Win.Spread.SheetView
        Get
            Return spread.ActiveSheet
        End Get
    End Property

#Region "SDI Variable"

    Private _isLoaded As Boolean = False
    ''' <summary>
    ''' Ten label keys read from modCommon.WSREC, in index order 0 to 9.
    ''' </summary>
    ReadOnly _gumSaList As List (Of String) = New List (Of String) From {
        modCommon.WSREC.KichoGum0,
        modCommon.WSREC.KichoGum1,
        modCommon.WSREC.KichoGum2,
        modCommon.WSREC.KichoGum3,
        modCommon.WSREC.KichoGum4,
        modCommon.WSREC.KichoGum5,
        modCommon.WSREC.KichoGum6,
        modCommon.WSREC.KichoGum7,
        modCommon.WSREC.KichoGum8,
        modCommon.WSREC.KichoGum9
    }

    ''' <summary>
    ''' Ten fixed item labels; the tenth is empty, so the list matches the ten-slot index range used
    ''' by the other lookups.
    ''' </summary>
    ReadOnly _tooGumList As List (Of String) = New List (Of String) From {
        "혈압(고)",
        "혈압(저)",
        "맥박",
        "체온",
        "BFR",
        "DFR",
        "UFR",
        "AP",
        "VP",
        ""
    }

#End Region

    ''' <summary>
    ''' Keeps the controller for all later AddValue and Commit calls and binds the spread field to
    ''' the designer control before any sheet access, since Sv reads through it.
    ''' </summary>
    Public Sub New (ctr As SprPrintController)
        InitializeComponent ()
        _sprintController = ctr
        spread = spr
        spread.Width = 2000
        spread.Height = 2000
        ' Pixel scaling with zoom 1 is set before any chart is placed, so the row heights and
        ' column widths summed in CreateChartRectangle are read at a fixed scale.
        spread.SpreadScaleMode = FarPoint.Win.Spread.ScaleMode.PixelScalingMode
        Sv.ZoomFactor = 1
    End Sub

    ''' <summary>
    ''' Returns at most nine kc rows for one date and chart, ordered by time.
    ''' </summary>
    Private Function GetKcData (ymd As String, chart As String) As List (Of Kc)
        Dim query As String = "
            SELECT * FROM kc
            WHERE kc_ymd = @ymd
            AND kc_chart = @Chart "
        query += " ORDER BY kc_ymd, kc_kctime LIMIT 9"

        Return modCommon.DpQuery (Of Kc) (modCommon.myCon,
                                                query,
                                                New With {
                                                    .ymd = ymd,
                                                    .chart = chart
                                                },
                                                "cs2002"
                                               ).ToList ()
    End Function

    Public Sub SetPirntData (gd As Gd, tr As TooRecord)
        SetPirntData (gd.Ymd, gd.Chart, gd.Saup, gd.Suname, gd.Sex, gd.Nai, gd.Jinchal, gd.Weibgu, gd.Yuhyung, tr)
    End Sub

    ''' <summary>
    ''' Field names passed to AddValue are the keys the controller fills, so renaming one here
    ''' unlinks it from the print layout.
    ''' </summary>
    Public Sub SetPirntData (ymd As String,
                             chart As String,
                             saup As String,
                             sunName As String,
                             sex As String,
                             age As String,
                             jinchal As String,
                             weibgu As String,
                             yuhyung As String,
                             tr As TooRecord)

        _sprintController.AddValue ("차트번호", chart)
        _sprintController.AddValue ("수진자명", sunName)
        _sprintController.AddValue ("성별/나이", $"{sex}/{age}")
        _sprintController.AddValue ("진료실", $"{jinchal} {modCommon.doctorNameSeek (jinchal, ymd)}")

        _sprintController.AddValue ("Dialyzer", tr.Dialyzer)
        _sprintController.AddValue ("투석시작시간", modCommon.sFormat (tr.Stime, "00:00"))
        _sprintController.AddValue ("혈관종류", tr.Bloodkind)
        _sprintController.AddValue ("EPO", tr.Epo)
        _sprintController.AddValue ("초기용량", tr.Initial)
        ' A weight of 0 is printed as blank rather than "0"; the same rule holds for PreWt,
        ' PostWt, Wtgain and Duration below.
        _sprintController.AddValue ("DryWt(kg)", If (tr.Drywt = 0, "", tr.Drywt))
        _sprintController.AddValue ("TargetUF(ml)", tr.TargetUf)
        _sprintController.AddValue ("투석장소", tr.Place)
        _sprintController.AddValue ("투석종류", tr.Type)
        _sprintController.AddValue ("투석종료시간", modCommon.sFormat (tr.Etime, "00:00"))
        _sprintController.AddValue ("Dialysate", tr.Amount)
        _sprintController.AddValue ("항응고제", tr.Anticoagulant)
        _sprintController.AddValue ("유지용량", tr.Maintenance)
        _sprintController.AddValue ("PreWt(kg)", If (tr.Prewt = 0, "", tr.Prewt))
        _sprintController.AddValue ("TotalUF(ml)", tr.TotalUf)
        _sprintController.AddValue ("투석기기", tr.Machine)
        _sprintController.AddValue ("투석일자", ymd)
        _sprintController.AddValue ("Duration(min)", If (tr.TotalTime = 0, "", tr.TotalTime))
        _sprintController.AddValue ("PrimingFluid", tr.Priming)

        _sprintController.AddValue ("중지시간", tr.AnticoagulantStopTime)
        _sprintController.AddValue ("총사용량", tr.Total)
        _sprintController.AddValue ("PostWt(kg)", If (tr.Postwt = 0, "", tr.Postwt))
        _sprintController.AddValue ("Wtgain(kg)", If (tr.WtGain = 0, "", tr.WtGain))
        _sprintController.AddValue ("Dr.Record", tr.Record)

        _sprintController.AddValue ("경과기록", ConvartString (ymd, chart, saup, weibgu, yuhyung, jinchal))
        _sprintController.AddValue ("병원이름", modCommon.WSREC.HosName)
        _sprintController.AddValue ("작성일시", Format (Date.Now, "yyyy-MM-dd HH:mm"))


        ' Every base item gets a value for each time row, so the field grid is items × times.
        Dim tbList As List (Of Tsbase) = TsbaseRepository.Find ()
        Dim tbIdx As Integer = 0
        ' Time numbering starts at 1 while item numbering starts at 0; the third time's first item
        ' becomes "Gumsa0/3".
        Dim thIdx = 1
        Dim thList As List (Of Tshead) = TsheadRepository.FindByChartList (chart, ymd, ymd)
        ' Sorting by Time makes Time1, Time2… follow the clock order rather than the repository
        ' order.
        For Each th In thList.OrderBy (Function (x) x.Time).ToList ()

            _sprintController.AddValue ($"Time{thIdx}", modCommon.sFormat (th.Time, "00:00"))

            tbIdx = 0
            For Each tb In tbList

                Dim gumsa = TsvalueRepository.GetValue (tbList (tbIdx).Auto, th.Auto)

                _sprintController.AddValue ($"Gumsa{tbIdx}/{thIdx}", gumsa)
                tbIdx += 1
            Next

            thIdx += 1
        Next

        ' Label rows are built before the chart so the chart rectangle is measured on the sheet
        ' after any blank-label rows have been removed.
        SettingKicho ()

        SettingKichoCharts (tbList, thList)
        ' Called once, after every AddValue and after the chart is added.
        _sprintController.editor.Commit ()
    End Sub

    ''' <summary>
    ''' Draws one line series per base item whose name contains "혈압", with one point per time row.
    ''' </summary>
    Private Sub SettingKichoCharts (tbList As List (Of Tsbase), thList As List (Of Tshead))

        Dim spreadChart As New FarPoint.Win.Spread.Chart.SpreadChart With {
            .Size = New Size (400, 300)
        }

        Dim lgArea As New FarPoint.Win.Chart.LegendArea With {
                    .Location = New PointF (0.98, 0.5), ' 오른쪽 중앙에 위치
                    .AlignmentX = 1, ' 오른쪽 정렬
                    .AlignmentY = 0.5, ' 세로 가운데 정렬
                    .TextFont = New Font ("맑은 고딕", 9)
                    }
        Dim areaY As New FarPoint.Win.Chart.YPlotArea

        Dim lt As New List (Of FarPoint.Win.Chart.LineSeries)
        ' Series are created in the same filtered order that the value loop below walks, so
        ' ltIndex lines each value up with its own series.
        For Each tb In tbList.Where (Function (x) x.Name.Contains ("혈압"))


            Dim lSeries1 As New FarPoint.Win.Chart.LineSeries

            lSeries1.LabelContainsSeriesName = True
            lSeries1.SeriesName = tb.Name
            lt.Add (lSeries1)

            areaY.Series.Add (lSeries1)
        Next
        For Each th In thList.OrderBy (Function (x) x.Time).ToList ()
            Dim timeLabel As String = modCommon.sFormat (th.Time, "00:00")
            ' 현재 시간에 해당하는 lt의 인덱스를 찾아 값을 추가
            Dim ltIndex As Integer = 0
            For Each tb In tbList.Where (Function (x) x.Name.Contains ("혈압"))
                ' A missing value becomes "", which ConvertToDouble turns into NaN, leaving a gap
                ' in the line instead of a zero.
                Dim value = If (TsvalueRepository.GetValue (tb.Auto, th.Auto), "") ' 값이 null일 경우 빈 문자열로 대체

                ' value를 double로 변환
                Dim numericValue As Double = ConvertToDouble (value)
                ' Guards the index in case the filtered list yields more items than series were
                ' built.
                If ltIndex < lt.Count Then
                    AddDataToSeries (lt (ltIndex), numericValue, timeLabel)
                End If
                ltIndex += 1
            Next
        Next

        spreadChart.Model.PlotAreas.Add (areaY)
        spreadChart.Model.LegendAreas.Add (lgArea)
        ' Position and size come from the cells named "기초차트_S" and "기초차트_E"; both names must exist
        ' on the active sheet.
        spreadChart.Rectangle = CreateChartRectangle (spr, spreadChart, "기초차트_S", "기초차트_E")
        Me.Sv.Charts.Add (spreadChart)
    End Sub

    ''' <summary>
    ''' A Double, NaN included, passes IsNumeric, so values from ConvertToDouble go in unchanged;
    ''' only non-numeric input is turned into NaN here. Each call adds one value and one category
    ''' label, keeping both lists the same length.
    ''' </summary>
    Private Sub AddDataToSeries (series As FarPoint.Win.Chart.LineSeries, value As Object, timeLabel As String)
        ' value가 숫자인지 확인하고 추가
        If IsNumeric (value) Then
            series.Values.Add (CDbl (value))
        Else
            series.Values.Add (Double.NaN)
        End If

        ' X축 레이블 설정
        series.CategoryNames.Add (timeLabel)
    End Sub

    ''' <summary>
    ''' Maps 1–9 to the Tc reading fields; 10 and any other index give an empty string.
    ''' </summary>
    Private Function GetKcValue (tc As Tc, index As Integer) As String
        Select Case index
            Case 1
                Return tc.Sbp
            Case 2
                Return tc.Dbp
            Case 3
                Return tc.Bt
            Case 4
                Return tc.Hr
            Case 5
                Return tc.Bfr
            Case 6
                Return tc.Dfr
            Case 7
                Return tc.Ufr
            Case 8
                Return tc.Ap
            Case 9
                Return tc.Vp
            Case 10
                Return ""
            Case Else
                Return String.Empty
        End Select
    End Function

    ''' <summary>
    ''' Indexes 0–9 get distinct colours; anything else falls back to black.
    ''' </summary>
    Private Function CreateSeriesColor (index As Integer) As Color
        Select Case index
            Case 0
                Return Color.Red
            Case 1
                Return Color.Green
            Case 2
                Return Color.Purple
            Case 3
                Return Color.Orange
            Case 4
                Return Color.Blue
            Case 5
                Return Color.Magenta
            Case 6
                Return Color.Brown
            Case 7
                Return Color.Pink
            Case 8
                Return Color.Gray
            Case 9
                Return Color.Cyan
            Case Else
                Return Color.Black
        End Select
    End Function

    ''' <summary>
    ''' Left and Top are pixel sums of the column widths and row heights before the start cell. With
    ''' three rows of 20 above it, Top is 60. The width and height are the span from the start
    ''' cell's top-left to the end cell's bottom-right.
    ''' </summary>
    Public Function CreateChartRectangle (spread As FarPoint.Win.Spread.FpSpread, chart As Object, startCellName As String, endCellName As String) As Rectangle
        Dim startCell As FarPoint.Win.Spread.Cell = Sv.Cells (startCellName)
        Dim endCell As FarPoint.Win.Spread.Cell = Sv.Cells (endCellName)

        ' Scrolling the start row to the top keeps both cell rectangles measured against the same
        ' viewport origin, so their difference is the span between them.
        spread.SetViewportTopRow (0, startCell.Row.Index)
        Dim Top = 0
        For i = 0 To startCell.Row.Index - 1
            Top += Sv.GetRowHeight (i)
        Next

        Dim left = 0
        For x = 0 To startCell.Column.Index - 1
            left += Sv.GetColumnWidth (x)
        Next

        Dim rect1 As Rectangle = spread.GetCellRectangle (0, 0, startCell.Row.Index, startCell.Column.Index)
        Dim rect2 As Rectangle = spread.GetCellRectangle (0, 0, endCell.Row.Index, endCell.Column.Index)


        Dim rect As New Rectangle (left, Top, rect2.Right - rect1.Left, rect2.Bottom - rect1.Top)
        ' Late-bound assignment: the object passed in must expose a settable Rectangle of this
        ' type.
        chart.Rectangle = rect
        Return rect
    End Function

    ''' <summary>
    ''' Parses the text form and rounds to one decimal, so "120.46" becomes 120.5. Text that does
    ''' not parse, and Nothing, give NaN.
    ''' </summary>
    Private Function ConvertToDouble (value As Object) As Double
        Dim doubleValue As Double
        If Double.TryParse (If (value IsNot Nothing, value.ToString (), Nothing), doubleValue) Then
            Return Math.Round (doubleValue, 1)
        Else
            Return Double.NaN
        End If
    End Function

    ''' <summary>
    ''' Writes each base item name into column 1 from row 14 down and registers a Gumsa label field
    ''' for each one kept.
    ''' </summary>
    Private Sub SettingKicho ()
        Dim tbList As List (Of Tsbase) = TsbaseRepository.Find ()
        Dim tmList As List (Of String) = tbList.Select (Function (x) x.Name).ToList
        Dim tbIdx As Integer = 14
        Dim padIdx As Integer = 0
        For Each item In tmList
            Sv.Cells (tbIdx, 1).Value = item

            ' A blank name has its row removed and the row index is not advanced, so the next name
            ' lands in the row that moved up.
            If String.IsNullOrWhiteSpace (Sv.Cells (tbIdx, 1).Value) Then
                Sv.Rows (tbIdx).Remove ()
                Continue For
            End If
            ' padIdx counts only the kept names, so the field numbers stay contiguous even when
            ' rows were removed.
            _sprintController.AddValue ($"Gumsa{padIdx}", GetkichoName (padIdx))
            tbIdx += 1
            padIdx += 1

        Next

    End Sub
    ''' <summary>
    ''' Indexes 0–8 return fixed item labels; 9 and higher return an empty string.
    ''' </summary>
    Private Function GetkichoName (index As Integer) As String
        Select Case index
            Case 0
                Return "혈압(고)"
            Case 1
                Return "혈압(저)"
            Case 2
                Return "맥박"
            Case 3
                Return "체온"
            Case 4
                Return "BFR"
            Case 5
                Return "DFR"
            Case 6
                Return "UFR"
            Case 7
                Return "AP"
            Case 8
                Return "vp"
            Case 9
                Return ""
            Case Else
                Return String.Empty
        End Select
    End Function

    Public Sub SetData (gd As Gd, tb As TooRecord)
        SetPirntData (gd, tb)
    End Sub

    ''' <summary>
    ''' Marks the control as shown; nothing else here depends on the flag.
    ''' </summary>
    Private Sub ToosukRecord_Load (sender As Object, e As EventArgs) Handles Me.Load
        _isLoaded = True
    End Sub

    Public Function ConvartString (gd As Gd) As String
        Return ConvartString (gd.Ymd, gd.Chart, gd.Saup, gd.Weibgu, gd.Yuhyung, gd.Jinchal)
    End Function

    ''' <summary>
    ''' Builds the text for the "경과기록" field from the date's progress notes for one chart, site,
    ''' type and room, skipping rows whose prog_dc is '1'.
    ''' </summary>
    Public Function ConvartString (Ymd As String, chart As String, saup As String, weibgu As String, yuhyung As String, jinchal As String) As String

        Dim notes As New List (Of String)
        Dim query As String = "
SELECT prog_ymd, prog_time, prog_progress, prog_yuhyung, prog_weibgu, prog_jinchal FROM progressnote
WHERE prog_gubun = 'T' 
AND prog_chart = @Chart 
AND prog_saup = @saup
AND prog_ymd = @ymd 
AND prog_yuhyung = @yuhyung
AND prog_jinchal = @jinchal
AND prog_dc <> '1' "

        Dim prList = modCommon.DpQuery (Of Progressnote) (modCommon.myCon,
                                            query,
                                            New With {
                                                .chart = chart,
                                                .Ymd = Ymd,
                                                .saup = saup,
                                                .weibgu = weibgu,
                                                .yuhyung = yuhyung,
                                                .jinchal = jinchal
                                                },
                                            "cs2002"
                                                          ).ToList ()
        ' Each note becomes a header line followed by its progress text.
        For Each pr In prList
            ' Only "1" maps to "입원"; any other value, empty included, maps to "외래".
            Dim weibguName = If (pr.Weibgu = "1", "입원", "외래")
            Dim srYu As String
            ' Codes 04, 05, 07, 08 and 09 get their own labels; every other code, including an
            ' empty one, falls into the default.
            Select Case pr.Yuhyung
                Case "04"
                    srYu = "보험"
                Case "05"
                    srYu = "의급"
                Case "07"
                    srYu = "자보"
                Case "08"
                    srYu = "산재"
                Case "09"
                    srYu = "보험100%"
                Case Else
                    srYu = "일반"

            End Select

            ' Val turns the date and time text into numbers, and the format string groups their
            ' digits into year/month/day and hour/minute/second.
            Dim prStr As String = $"▣ {Format (Val (pr.Ymd), "0000년00월00일")} {Format (Val (pr.Time), "00시00분00초")} ☞『{weibguName},{srYu}』『{pr.Jinchal} {modCommon.doctorNameSeek (pr.Jinchal, pr.Ymd)}』 ▣" & vbNewLine & pr.Progress
            notes.Add (prStr)
        Next

        ' Notes are joined with a line break. With no matching rows the result is an empty string.
        Return String.Join (vbNewLine, notes)
    End Function

End Class
