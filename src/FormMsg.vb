''' <summary>
''' A small progress window showing LblMsg while the browser starts or ends.
''' </summary>
Public Class FormMsg
End Class
