' Holds a spread control created with each instance, a reference to the controller passed to its
' constructor, and three further spread fields.
Imports pelnodexModCommon.modCommon
Imports FarPoint.Win.Spread

Namespace SPrint.Controller
    Public Class ToosukRecord

        ''' <summary>
        ''' Created as a field initializer, so it exists before the constructor body runs.
        ''' </summary>
        Friend spread As New FpSpread
        Private ctr As SprPrintController
        Private sprText As FpSpread
        Private sprDate As FpSpread
        Private sprOld As FpSpread

        Public Sub New(ctr As SprPrintController)
            Me.ctr = ctr
        End Sub

        Public Sub Bind설문지(제목 As String, 설문ID As String, 비고 As String, p별지 As String, 작성자 As String, 작성일시 As String, rtf결과 As String)

        End Sub

        Public Sub BindText(spr As FpSpread)

        End Sub

        Private Sub BindText()

        End Sub


        Private Sub BindDate()

        End Sub

        Private Sub BindOldText()

        End Sub
    End Class
End Namespace
