''' <summary>
''' The label a barcode layout is for. The layouts name each label in their own words, so the names of one
''' label share a value: the mixed-injection label (Exam; Header and Yak: a heading, then "===>" rows), the
''' medication label (Toyak; Barcode and Gisul: the per-day columns) and the injection label (Jusa; LightIt).
''' </summary>
Public Enum BarcodeType
    Exam = 0
    Header = 0
    Yak = 0
    Toyak = 1
    Barcode = 1
    Gisul = 1
    Jusa = 2
    LightIt = 2
End Enum

''' <summary>The user's layout of a custom TSC label (BaseListData.처방바코드).</summary>
Public Class BarcodeCustomSettings
    ''' <summary>Width of the name column in pixels (돋움 10).</summary>
    Public Property MyungWidth As Integer
    Public Property FontSize As Integer
    ''' <summary>Item rows per label.</summary>
    Public Property LineCount As Integer
    ''' <summary>Extra dots of each line below the one before.</summary>
    Public Property YTerm As Integer
    ''' <summary>Shift of the dose column.</summary>
    Public Property ToyakX As Integer
    ''' <summary>Shift of the usage column.</summary>
    Public Property YongbupX As Integer
End Class
