Imports System.IO
Imports System.Text

''' <summary>Common dialogs the plug-ins load by file name (DllReflection("pelnodexCommon.dll", "clsCommon")).</summary>
Public Class clsCommon

    ''' <summary>
    ''' Shows the print offsets of one section of pBasePath\SuClient.ini and saves them on 저장: section pTitle & pForm
    ''' (pTitle alone for kind "2"). Kind "3" (page) keeps 왼쪽여백/위여백; the others keep 왼쪽/위 (kind "2" also 높이/넓이)
    ''' with 단위 pUnit, the keys and unit frmChPrint.PageSetupRead reads back. The values shown start at pLeft, pTop, ...
    ''' </summary>
    Public Sub PrintPageSetup(pTitle As String, pKind As String, pForm As String, pLeft As String, pTop As String,
                              Optional pHeight As String = "", Optional pWidth As String = "",
                              Optional pUnit As String = "1/100 inch", Optional pOwner As IWin32Window = Nothing, Optional pBasePath As String = "")
        Dim section = If(pKind = "2", pTitle, pTitle & pForm)
        Dim keys = If(pKind = "3", {"왼쪽여백", "위여백"}, If(pKind = "2", {"왼쪽", "위", "높이", "넓이"}, {"왼쪽", "위"}))
        Dim values = {pLeft, pTop, pHeight, pWidth}

        Using frm As New Form With {.Text = section & " (" & pUnit & ")", .FormBorderStyle = FormBorderStyle.FixedDialog,
                                    .MaximizeBox = False, .MinimizeBox = False, .StartPosition = FormStartPosition.CenterScreen,
                                    .ClientSize = New Size(230, keys.Length * 30 + 50), .ShowInTaskbar = False}
            Dim boxes As New List(Of NumericUpDown)
            For i = 0 To keys.Length - 1
                frm.Controls.Add(New Label With {.Text = keys(i), .Location = New Point(10, 14 + i * 30), .AutoSize = True})
                Dim box As New NumericUpDown With {.Name = keys(i), .Minimum = -9999, .Maximum = 9999, .Location = New Point(100, 10 + i * 30), .Width = 110}
                box.Value = CDec(Val(values(i) & ""))
                boxes.Add(box)
                frm.Controls.Add(box)
            Next
            Dim btnSave As New Button With {.Name = "btnSave", .Text = "저장", .DialogResult = DialogResult.OK, .Location = New Point(40, keys.Length * 30 + 14)}
            Dim btnCancel As New Button With {.Name = "btnCancel", .Text = "취소", .DialogResult = DialogResult.Cancel, .Location = New Point(125, keys.Length * 30 + 14)}
            frm.Controls.AddRange({btnSave, btnCancel})
            frm.AcceptButton = btnSave
            frm.CancelButton = btnCancel
            If frm.ShowDialog(pOwner) <> DialogResult.OK Then Exit Sub

            Dim settings As New List(Of KeyValuePair(Of String, String))
            For i = 0 To keys.Length - 1
                settings.Add(New KeyValuePair(Of String, String)(keys(i), CStr(CInt(boxes(i).Value))))
            Next
            If pKind <> "3" Then settings.Add(New KeyValuePair(Of String, String)("단위", pUnit))
            IniWrite(Path.Combine(If(pBasePath = "", AppDomain.CurrentDomain.BaseDirectory, pBasePath), "SuClient.ini"), section, settings)
        End Using
    End Sub

    ''' <summary>Sets keys of a section of an ini file (UTF-8), keeping every other line; a missing section is added at the end.</summary>
    Private Sub IniWrite(pFile As String, pSection As String, pSettings As List(Of KeyValuePair(Of String, String)))
        Dim lines = If(File.Exists(pFile), File.ReadAllLines(pFile, Encoding.UTF8).ToList(), New List(Of String))
        Dim start = lines.FindIndex(Function(l) l.Trim().Equals("[" & pSection & "]", StringComparison.OrdinalIgnoreCase))
        If start < 0 Then
            lines.Add("[" & pSection & "]")
            start = lines.Count - 1
        End If
        Dim finish = lines.FindIndex(start + 1, Function(l) l.Trim().StartsWith("["))
        If finish < 0 Then finish = lines.Count
        For Each kv In pSettings
            Dim at = lines.FindIndex(start + 1, finish - start - 1, Function(l) l.Contains("=") AndAlso l.Substring(0, l.IndexOf("="c)).Trim() = kv.Key)
            If at >= 0 Then
                lines(at) = kv.Key & "=" & kv.Value
            Else
                lines.Insert(finish, kv.Key & "=" & kv.Value)
                finish += 1
            End If
        Next
        File.WriteAllLines(pFile, lines, New UTF8Encoding(False))
    End Sub
End Class
