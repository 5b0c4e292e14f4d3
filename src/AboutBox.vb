''' <summary>
''' The version dialog: the add-in's product name, version and copyright.
''' </summary>
Public Class AboutBox
    ''' <summary>
    ''' Every label is filled from the assembly attributes of the assembly that defines AboutBox, so
    ''' editing those attributes changes the dialog.
    ''' </summary>
    Private Sub AboutBox_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Dim info As New Microsoft.VisualBasic.ApplicationServices.AssemblyInfo(GetType(AboutBox).Assembly)
        ' The caption is the assembly title followed by a fixed Japanese suffix.
        Me.Text = info.Title & " のバージョン情報"
        Me.LabelProductName.Text = info.ProductName
        Me.LabelVersion.Text = "バージョン " & info.Version.ToString()
        Me.LabelCopyright.Text = info.Copyright
    End Sub

    Private Sub OKButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OKButton.Click
        Me.Close()
    End Sub
End Class
