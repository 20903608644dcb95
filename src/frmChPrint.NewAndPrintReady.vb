Partial Public Class frmChPrint
    Inherits DevComponents.DotNetBar.OfficeForm

    Friend WithEvents yuhyungComboBox As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents gyobuComboBox As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents skComboBox As DevComponents.DotNetBar.Controls.ComboBoxEx
    Private WithEvents picSendFax As System.Windows.Forms.PictureBox

    ''' <summary>
    ''' Stays False through the constructor, including the cmbSK binding, and turns True only
    ''' when Load runs.
    ''' </summary>
    Private FormLoadChk As Boolean = False

    Dim _drawPrinter As New pelnodexDrawPrint.clsDrawPrint

    Private Sub frmChPrint_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        FormLoadChk = True
    End Sub

    Public Sub New()

        ' InitializeComponent() 호출은 Windows Form 디자이너에 필요합니다.
        InitializeComponent()
        ' Must run after InitializeComponent, which creates cmbSK; called earlier, it would
        ' hit a Nothing reference.
        skComboSet()

    End Sub

    ''' <summary>
    ''' Fills cmbSK with three choices whose stored value is the code letter and whose shown
    ''' text is the labelled option.
    ''' </summary>
    Private Sub skComboSet()

        ' Add throws on a duplicate key, so each code letter may appear only once.
        Dim dic As New Dictionary(Of String, String)
        dic.Add("Y", "Y. 예")
        dic.Add("F", "F. 예(주상병만)")
        dic.Add("N", "N. 아니오")

        ' The bound items are KeyValuePair entries, so SelectedValue returns the code ("Y", "F" or
        ' "N") while the list shows the label.
        cmbSK.DataSource = New BindingSource(dic, Nothing)
        cmbSK.ValueMember = "key"
        cmbSK.DisplayMember = "value"
    End Sub

    Private Sub PrintReady(pvForm As String)

        ' UCase makes letter codes match in either case, so "d" selects the same branch as "D".
        Select Case UCase(pvForm)
            Case "1"

            Case "2"

            Case "8"

            Case "D"

            Case "F"

            Case "H"

            Case "I"

            Case "7"

            Case "3"

            Case "4"

            Case "9"

            Case "G"

            Case "A"

        End Select
    End Sub

    Private Sub Heading(Optional Preview As Boolean = False)
    End Sub

    Private Sub PrintForm1(inPage As Integer)
    End Sub

End Class
