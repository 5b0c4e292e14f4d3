''' <summary>
''' The add-in's start: the word processor's runtime creates it, hands it the Application and the task
''' panes, and asks for the ribbon.
''' </summary>
Public Class ThisAddIn
    ''' <summary>
    ''' 1 in 64-bit Word and 0 in 32-bit Word, from the platform that Word's installation records.
    ''' </summary>
    Public AP64 As Integer

    Private Sub ThisAddIn_Startup(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Startup
        Dim platform As Object = Microsoft.Win32.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Office\ClickToRun\Configuration", "Platform", "")
        AP64 = If(CStr(platform) = "x64", 1, 0)
    End Sub

    ''' <summary>
    ''' Pastes the clipboard at the selection.
    ''' </summary>
    Public Sub Paste()
        Application.Selection.Paste()
    End Sub
End Class
