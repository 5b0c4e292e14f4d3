''' <summary>
''' The version dialog: product name, version and copyright from the assembly.
''' </summary>
Public Class AboutBox
    Private Sub AboutBox_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Me.Text = My.Application.Info.Title & " のバージョン情報"
        Me.LabelProductName.Text = My.Application.Info.ProductName
        Me.LabelVersion.Text = "バージョン " & My.Application.Info.Version.ToString()
        Me.LabelCopyright.Text = My.Application.Info.Copyright
    End Sub

    Private Sub OKButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OKButton.Click
        Me.Close()
    End Sub
End Class
