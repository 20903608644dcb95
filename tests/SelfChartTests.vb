Imports System.Reflection
Imports pelnodexModCommon.modCommon
Imports soldaRia

''' <summary>
''' The chart-cover designer (frmSelfChart, frmSelfChartUpdate, frmSelfChartKPoint) writes its tables, and
''' clsSelfChart.SelfChartPrint prints each placed field's value with its mask.
''' </summary>
Public Class SelfChartTests
    ''' <summary>
    ''' Only the ID is set on this user record; it is passed to every designer built here.
    ''' </summary>
    Private ReadOnly Admin As New pelnodexVarSetup.clsVarSetup.userRecord With {.ID = "ADMINISTRATOR"}

    Private Sub CallPrivate(target As Object, name As String, ParamArray args() As Object)
        ' Calls a private instance method through reflection; any exception it throws surfaces
        ' wrapped in a TargetInvocationException.
        target.GetType().GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, args)
    End Sub

    Private Function CprtRow(left As Integer, top As Integer) As DataTable
        ' Reads the stored layout row for print kind '1' at one left/top position.
        Return Query(WSREC.DBDir, "SELECT * FROM cprt WHERE cprt_prtgubun = '1' AND cprt_left = @p0 AND cprt_top = @p1", left, top)
    End Function

    <Fact>
    Public Sub FieldIsSavedThroughItsDialogAndDeletedFromTheGrid()
        Connect()
        ' The position is cleared first so the save below creates a fresh row.
        Exec("cs2002", "DELETE FROM cprt WHERE cprt_left = 50 AND cprt_top = 70")
        Dim seen As New List(Of String)
        Using designer As New frmSelfChart(Admin)
            designer.Show()
            Dim dialog As New frmSelfChartUpdate(New frmSelfChart.CprtRecord With {.Left = 50, .Top = 70, .Code = "08"})
            dialog.Show()
            dialog.cmbSize.Text = "14"
            dialog.chkBold.Checked = True
            dialog.chkProtect.Checked = True
            dialog.btnSave.PerformClick()
            With CprtRow(50, 70).Rows(0)
                ' The checked Bold and Protect boxes are stored as "1", and the size text "14"
                ' goes into cprt_font.
                Assert.Equal({"08", "14", "1", "1"}, {.Item("cprt_code"), .Item("cprt_font"), .Item("cprt_bold"), .Item("cprt_etc")})
            End With

            designer.DataQuery()
            With designer.sprCprt.Sheets(0)
                ' The grid cell sits one below the stored values (top 70 to row 69, left 50 to
                ' column 49) and shows code, size, bold and protect run together: "08" & "14" &
                ' "1" & "1".
                Assert.Equal("081411", .Cells(69, 49).Value)
                .ActiveRowIndex = 69
                .ActiveColumnIndex = 49
                ' Delete asks for confirmation; the timer answers Yes, and seen must record
                ' exactly that one dialog.
                Using AnswerDialogs(DialogResult.Yes, seen)
                    CallPrivate(designer, "sprCprt_KeyDown", designer.sprCprt, New KeyEventArgs(Keys.Delete))
                End Using
                Assert.Single(seen)
                Assert.Equal(0, CprtRow(50, 70).Rows.Count)
                Assert.Null(.Cells(69, 49).Value)

                ' a stored field with no bold value keeps its retention in its own place
                Exec("cs2002", "INSERT INTO cprt VALUES ('1', '50', '70', '08', '14', '', '', '1')")
                designer.DataQuery()
                ' With bold empty, a space holds bold's place: "08" & "14" & " " & "1".
                Assert.Equal("0814 1", .Cells(69, 49).Value)
                Exec("cs2002", "DELETE FROM cprt WHERE cprt_left = 50 AND cprt_top = 70")
            End With
        End Using
    End Sub

    <Fact>
    Public Sub CodeFormProposesTheNextCodeAndSavesAndDeletesIt()
        Connect()
        ' The LENGTH condition is needed because, as strings, '100' sorts below '90' and would
        ' escape the first condition.
        Exec("cs2002", "DELETE FROM kpoint WHERE kpoint_code >= '90' OR LENGTH(kpoint_code) > 2")
        Exec("cs2002", "INSERT INTO kpoint VALUES ('93', '시험')")
        Dim seen As New List(Of String)
        Try
            Using form As New frmSelfChartKPoint
                form.Show()
                ' With '93' as the highest code, the form proposes the next number, "94".
                Assert.Equal("94", form.txtCode.Text)
                form.txtMyung.Text = "시험코드"
                Using AnswerDialogs(DialogResult.OK, seen)
                    form.btnSave.PerformClick()
                End Using
                Dim myung = ""
                ' KpointMyung returns whether the code exists and fills myung with its name
                ' through the second argument.
                Assert.True(frmSelfChart.KpointMyung("94", myung))
                Assert.Equal("시험코드", myung)
                ' After a save, the form proposes the code after the one just saved.
                Assert.Equal("95", form.txtCode.Text)

                form.txtCode.Text = "94"
                Using AnswerDialogs(DialogResult.Yes, seen)
                    form.btnDelete.PerformClick()
                End Using
                Assert.False(frmSelfChart.KpointMyung("94"))
                ' Two modal dialogs were seen: one after the save and one confirming the delete.
                Assert.Equal(2, seen.Count)
            End Using
            ' past 99 the next code is 101, not 100 again
            Exec("cs2002", "INSERT INTO kpoint VALUES ('100', '시험')")
            Using form As New frmSelfChartKPoint
                form.Show()
                Assert.Equal("101", form.txtCode.Text)
            End Using
        Finally
            ' The cleanup runs in Finally so that a failed assert leaves no test codes behind.
            Exec("cs2002", "DELETE FROM kpoint WHERE kpoint_code >= '90' OR LENGTH(kpoint_code) > 2")
        End Try
    End Sub

    <Fact>
    Public Sub UnknownCodeIsRefusedAndAKnownOneOpensTheFieldDialog()
        Connect()
        ' Code "89" is removed so it is certain to be unknown.
        Exec("cs2002", "DELETE FROM kpoint WHERE kpoint_code = '89'")
        Using designer As New frmSelfChart(Admin)
            designer.Show()
            With designer.sprCprt.Sheets(0)
                .ActiveRowIndex = 72
                .ActiveColumnIndex = 52
                For Each code In {"89", "08"}
                    .Cells(72, 52).Value = code
                    Dim seen As New List(Of String)
                    Using AnswerDialogs(DialogResult.Cancel, seen)
                        ' For the unknown code the only modal form is a message box; for "08" it
                        ' is the field dialog. Cancel closes either one.
                        CallPrivate(designer, "ChartEditLoad")
                    End Using
                    Assert.Equal(If(code = "89", "MessageBoxForm", "frmSelfChartUpdate"), seen.Single())
                Next
            End With
        End Using
    End Sub

    <Fact>
    Public Sub PrintPutsEachFieldsValueWithItsMask()
        Connect()
        ' All print-kind-1 layout rows are removed, so only the seven fields inserted below are
        ' printed.
        Exec("cs2002", "DELETE FROM cprt WHERE cprt_prtgubun = '1'")
        Exec("cs2002", "REPLACE INTO wj (wj_chart, wj_suname, wj_jumin, wj_tel, wj_hptel, wj_jinchal, wj_kwamok) VALUES ('10000001', '홍길동', '8001011234567', '02-1234-5678', '01098765432', '91', '01')")
        Exec("cs2002", "REPLACE INTO doctor (doctor_code, doctor_ymd, doctor_myung, doctor_kwamok, doctor_saup, doctor_jungji) VALUES ('91', '20200101', '김의사', '01', '1', '')")
        Exec("cs2002", "REPLACE INTO kt (kt_code, kt_myung) VALUES ('1601', '내과')")
        Exec("cs2002", "REPLACE INTO bh (bh_chart, bh_chymd, bh_yuhyung) VALUES ('10000001', '20240101', '04')")
        Exec("cs2002", "REPLACE INTO jd (jd_chart, jd_ymd, jd_time, jd_sayu) VALUES ('10000001', '20240301', '0930', 'R51')")
        ' code, left, top, protect; the department (05) first, as the PDF keeps the text of the first glyphs drawn
        For Each f In {({"05", "50", "1", "0"}), ({"08", "5", "3", "0"}), ({"02", "30", "3", "0"}), ({"18", "5", "10", "1"}), ({"19", "5", "20", "1"}), ({"56", "5", "30", "0"}), ({"55", "30", "30", "0"})}
            ' Arguments go in as left, top, code and protect; size is fixed at '12' and bold at
            ' '0'.
            Exec("cs2002", "INSERT INTO cprt VALUES ('1', @p0, @p1, @p2, '12', '0', '', @p3)", f(1), f(2), f(0), f(3))
        Next
        Try
            Dim text = PrintedPdfText(Sub() Call New clsSelfChart().SelfChartPrint("10000001", "", "20240301"))
            Dim lines = text.Split({vbLf}, StringSplitOptions.RemoveEmptyEntries).Select(Function(l) Trim(l)).ToList()
            Assert.Contains(lines, Function(l) l Like "홍길동*보*험")
            Assert.Contains("내과", lines)
            ' The landline keeps its dashes with the middle digits masked; the mobile number gets
            ' dashes inserted and its middle masked.
            Assert.Contains("02-****-5678", lines)
            Assert.Contains("010-****-5432", lines)
            Assert.Contains(lines, Function(l) l Like "R51*09:30")
            ' No unmasked middle digits may appear anywhere in the raw text, not only on the phone
            ' lines.
            Assert.DoesNotContain("1234", text)
            Assert.DoesNotContain("9876", text)
            ' -layout keeps page rows in top-to-bottom order, so this checks the two masked phone
            ' fields print in their vertical order.
            Assert.True(lines.IndexOf("02-****-5678") < lines.IndexOf("010-****-5432"))
            ' at receipt (no visit date) the newest insurance row is read
            Dim receipt = PrintedPdfText(Sub() Call New clsSelfChart().SelfChartPrint("10000001", "", ""))
            Assert.Contains(receipt.Split({vbLf}, StringSplitOptions.RemoveEmptyEntries), Function(l) Trim(l) Like "홍길동*보*험")
        Finally
            ' Print-kind-1 layout is removed again even when an assert fails.
            Exec("cs2002", "DELETE FROM cprt WHERE cprt_prtgubun = '1'")
        End Try
    End Sub
End Class
