Imports FarPoint.Win.Spread

''' <summary>Helpers for the FarPoint spreads of the forms.</summary>
Partial Public Module modComSpread

    ''' <summary>Gives every spread on a form (at any depth) the ordinary arrow cursor.</summary>
    Public Sub SpreadSetCursor(pControl As Control)
        For Each c As Control In pControl.Controls
            If TypeOf c Is FpSpread Then c.Cursor = Cursors.Arrow
            SpreadSetCursor(c)
        Next
    End Sub
End Module
