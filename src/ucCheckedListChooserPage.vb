''' <summary>
''' Wizard page whose checked lstListBox picks which of several files are sent.
''' </summary>
Public Class ucCheckedListChooserPage

End Class
