' Chooses which print template sheet to edit and holds one editor that the value-filling and
' printing calls share. The constructor picks the sheet from the enum. AddValue and AddMultiText
' only forward to that editor, so AddValues can be used only after construction has set it.
Imports FarPoint.Win.Spread

Namespace SPrint.Controller
    Public Class SprPrintController
        ''' <summary>
        ''' Both helpers are created with Me as field initializers, before the constructor body
        ''' assigns editor.
        ''' </summary>
        Public AddValues As New SprPrintAddValues(Me)
        Friend editor As pelnodexModComSpread.SpreadTagCloneEditor
        Public toosuk As New Global.soldaRia.ToosukRecord(Me)

        Public Sub New(sprPrint As eSprPrint)
            ' An enum value not listed here leaves editor Nothing, and every later call through it
            ' fails.
            Select Case sprPrint
                Case eSprPrint.수술기록_OpRecord
                    Using frmRec As New 수술기록_OP_Record_
                        frmRec.FpSpread1.ActiveSheetIndex = 0
                        editor = New pelnodexModComSpread.SpreadTagCloneEditor(frmRec.FpSpread1)
                    End Using

                Case eSprPrint.과거수술기록_OpRecord
                    Using frmRec As New 수술기록_OP_Record_
                        ' Same form as the current record; only the active sheet, 1 instead of 0,
                        ' differs when the editor is built.
                        frmRec.FpSpread1.ActiveSheetIndex = 1
                        editor = New pelnodexModComSpread.SpreadTagCloneEditor(frmRec.FpSpread1)
                    End Using

                Case eSprPrint.투석실검사결과
                    SetTooRecord()

            End Select
        End Sub

        Public Sub PrintAll()
            editor.PrintAll()
        End Sub

        Public ReadOnly Property GetSheets As FarPoint.Win.Spread.SheetView()
            Get
                Return editor.GetSheets
            End Get
        End Property


#Region "AddText Functions "

        Friend Sub AddValue(cellTag As String, value As Object)
            editor.AddValue(cellTag, value)
        End Sub

        Friend Sub AddMultiText(cellTag As String, value As String, font As Font, lineWidth As Integer, lineCount As Integer)
            editor.AddMultiText(cellTag, value, font, lineWidth, lineCount)
        End Sub
#End Region

#Region "Print Functions"
        Private Sub SetTooRecord()
            toosuk.spread.ActiveSheetIndex = 0
            editor = New pelnodexModComSpread.SpreadTagCloneEditor(toosuk.spread)
        End Sub
#End Region

    End Class
End Namespace
