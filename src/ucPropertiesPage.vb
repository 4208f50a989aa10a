''' <summary>
''' Options page whose propGrid edits the chosen sharing service before Start sends with it.
''' </summary>
Public Class ucPropertiesPage

End Class
