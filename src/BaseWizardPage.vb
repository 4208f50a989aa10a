Imports DevExpress.XtraEditors

''' <summary>
''' The base of every wizard page: the wizard enables Back, Next and Exit by these, and the page's
''' Text is its document caption.
''' </summary>
Public Class BaseWizardPage : Inherits XtraUserControl

    Public Property CanNext As Boolean = True
    Public Property CanBack As Boolean = True
    Public Property CanClose As Boolean = True

End Class
