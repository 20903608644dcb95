''' <summary>
''' Declares the frmSign form class; this body adds no members.
''' </summary>
Public Class frmSign

End Class
