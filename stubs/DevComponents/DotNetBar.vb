' Stand-in for DevComponents DotNetBar (DevComponents.DotNetBar2.dll), which no package registry serves:
' thin WinForms controls with only the members the forms of soldaRia use. Style-only members (colours,
' skins, shapes, symbols) are plain properties that keep their value.

Namespace DevComponents.DotNetBar

    Public Enum eCornerType
        Square
    End Enum

    Public Enum eDotNetBarStyle
        StyleManagerControlled
    End Enum

    Public Enum eButtonColor
        OrangeWithBackground
        BlueOrb
    End Enum

    Public Enum eColorSchemePart
        PanelBackground
        PanelBackground2
        PanelBorder
        PanelText
    End Enum

    Public Enum eBorderType
        SingleLine
    End Enum

    ''' <summary>Border and background style of a control (only kept).</summary>
    Public Class ElementStyle
        Public Property [Class] As String
        Public Property CornerType As eCornerType
    End Class

    Public Class RoundRectangleShapeDescriptor
    End Class

    ''' <summary>A form of the Office look: a WinForms Form.</summary>
    Public Class OfficeForm
        Inherits Form
        Public Property EnableGlass As Boolean
    End Class

    Public Class LabelX
        Inherits Label
        Public ReadOnly Property BackgroundStyle As New ElementStyle
        Public Property Symbol As String
        Public Property SymbolSize As Single
    End Class

    ''' <summary>An item of a ButtonX drop-down; raises its own Click.</summary>
    Public Class BaseItem
        Public Property Name As String
        Public Property Text As String
        Public Property GlobalItem As Boolean
        Public Event Click As EventHandler

        Public Sub PerformClick()
            RaiseEvent Click(Me, EventArgs.Empty)
        End Sub
    End Class

    Public Class ButtonItem
        Inherits BaseItem
    End Class

    ''' <summary>A Button; with SubItems it shows them as a drop-down menu while Expanded.</summary>
    Public Class ButtonX
        Inherits Button
        Public Property ColorTable As eButtonColor
        Public Property Style As eDotNetBarStyle
        Public Property Shape As RoundRectangleShapeDescriptor
        Public Property Symbol As String
        Public Property SymbolColor As Color
        Public Property SymbolSize As Single
        Public ReadOnly Property SubItems As New List(Of BaseItem)

        Public Property Expanded As Boolean
            Get
                Return ContextMenuStrip IsNot Nothing AndAlso ContextMenuStrip.Visible
            End Get
            Set(value As Boolean)
                If Not value Then
                    If ContextMenuStrip IsNot Nothing Then ContextMenuStrip.Close()
                    Return
                End If
                ' Expanding fills the control's own ContextMenuStrip with the SubItems, first
                ' clearing any items a form put there, and shows it under the button. DotNetBar's
                ' ButtonX opens a popup of its own for sub items and leaves ContextMenuStrip as
                ' the form set it.
                If ContextMenuStrip Is Nothing Then ContextMenuStrip = New ContextMenuStrip()
                ContextMenuStrip.Items.Clear()
                For Each item In SubItems
                    Dim it = item
                    ContextMenuStrip.Items.Add(it.Text, Nothing, Sub() it.PerformClick()).Name = it.Name
                Next
                ContextMenuStrip.Show(Me, 0, Height)
            End Set
        End Property
    End Class

    Public Class ItemStyleColor
        Public Property ColorSchemePart As eColorSchemePart
    End Class

    Public Class ItemStyle
        Public Property Alignment As StringAlignment
        Public ReadOnly Property BackColor1 As New ItemStyleColor
        Public ReadOnly Property BackColor2 As New ItemStyleColor
        Public ReadOnly Property BorderColor As New ItemStyleColor
        Public ReadOnly Property ForeColor As New ItemStyleColor
        Public Property Border As eBorderType
        Public Property GradientAngle As Integer
    End Class

    Public Class PanelEx
        Inherits Panel
        Public Property CanvasColor As Color
        Public Property ColorSchemeStyle As eDotNetBarStyle
        Public Property DisabledBackColor As Color
        Public ReadOnly Property Style As New ItemStyle
    End Class

End Namespace

Namespace DevComponents.DotNetBar.Controls

    ''' <summary>A ComboBox; its owner-drawn items show their display text.</summary>
    Public Class ComboBoxEx
        Inherits ComboBox
        Public Property Style As eDotNetBarStyle

        Protected Overrides Sub OnDrawItem(e As DrawItemEventArgs)
            e.DrawBackground()
            If e.Index >= 0 Then
                TextRenderer.DrawText(e.Graphics, GetItemText(Items(e.Index)), e.Font, e.Bounds, e.ForeColor,
                                      TextFormatFlags.Left Or TextFormatFlags.VerticalCenter)
            End If
            e.DrawFocusRectangle()
            MyBase.OnDrawItem(e)
        End Sub
    End Class

    Public Class TextBoxX
        Inherits TextBox
        Public ReadOnly Property Border As New ElementStyle
        Public Property PreventEnterBeep As Boolean
    End Class

    Public Class CheckBoxX
        Inherits CheckBox
        Public ReadOnly Property BackgroundStyle As New ElementStyle
        Public Property CheckBoxImageChecked As Image
        Public Property CheckBoxImageUnChecked As Image
        Public Property Style As eDotNetBarStyle
    End Class

End Namespace

Namespace DevComponents.Editors

    ''' <summary>An item of a ComboBoxEx, shown by its Text.</summary>
    Public Class ComboItem
        Public Property Text As String

        Public Overrides Function ToString() As String
            Return Text
        End Function
    End Class

End Namespace
