''' <summary>
''' Last wizard page; txtFinish shows the send's report of each file and its target.
''' </summary>
Public Class ucFinishPage

End Class
