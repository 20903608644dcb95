' Stand-in for DevExpress XtraEditors (DevExpress.XtraEditors.dll), which no package registry serves:
' CheckEdit as a WinForms CheckBox with the Properties its designer sets.
Namespace DevExpress.XtraEditors

    Public Class CheckEdit
        Inherits CheckBox
        Public ReadOnly Property Properties As Repository.RepositoryItemCheckEdit

        Public Sub New()
            Properties = New Repository.RepositoryItemCheckEdit(Me)
        End Sub
    End Class

End Namespace

Namespace DevExpress.XtraEditors.Repository

    ''' <summary>Settings of a CheckEdit: Caption is its text, Appearance is applied at EndInit.</summary>
    Public Class RepositoryItemCheckEdit
        Implements System.ComponentModel.ISupportInitialize
        Private ReadOnly owner As CheckBox
        Public ReadOnly Property Appearance As New DevExpress.Utils.AppearanceObject

        Public Sub New(owner As CheckBox)
            Me.owner = owner
        End Sub

        Public Property Caption As String
            Get
                Return owner.Text
            End Get
            Set(value As String)
                owner.Text = value
            End Set
        End Property

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
            If Appearance.Options.UseForeColor Then owner.ForeColor = Appearance.ForeColor
        End Sub
    End Class

End Namespace

Namespace DevExpress.Utils

    Public Class AppearanceObject
        Public Property ForeColor As Color
        Public ReadOnly Property Options As New AppearanceOptions
    End Class

    Public Class AppearanceOptions
        Public Property UseForeColor As Boolean
    End Class

End Namespace
