''' <summary>
''' Wizard page whose lstListBox lists the sharing services by name, one selected.
''' </summary>
Public Class ucListChooserPage

End Class
