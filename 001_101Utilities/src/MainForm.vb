' Dialog that shows the text passed through StringValue in two labels, original and new. Its radio
' buttons rewrite the new label as the upper- or lower-case form of the original, and StringValue
' returns that converted text.
Partial Public Class MainForm

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    '--------------------------
    ' CLASS LEVEL PROPERTIES
    '--------------------------
    Public Property StringValue() As String
        Get
            Return lblNew.Text
        End Get
        Set(ByVal Value As String)
            lblOriginal.Text = Value
            lblNew.Text = Value
        End Set
    End Property

    Private Sub radUpper_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radUpper.CheckedChanged
        lblNew.Text = lblOriginal.Text.ToUpper
    End Sub

    Private Sub radLower_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radLower.CheckedChanged
        lblNew.Text = lblOriginal.Text.ToLower
    End Sub
End Class
