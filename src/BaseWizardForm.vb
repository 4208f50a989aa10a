' Runs a step-by-step wizard whose pages are documents in a WindowsUIView, with one private index
' marking the active page. The view asks for document actions, and the form answers with Back,
' Next and Exit buttons whose enabled states come from CanPrev, CanNext and CanClose. Those checks
' combine index bounds with the current page's own CanBack, CanNext and CanClose flags. A page can
' also call PageCompleted to move forward by itself. On closing, the form checks
' PreventClosingWizard first, then the finish page, then asks the user to confirm.
Imports DevExpress.XtraBars.Docking2010
Imports DevExpress.XtraBars.Docking2010.Views
Imports DevExpress.XtraBars.Docking2010.Views.WindowsUI
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports System.Windows.Forms
Imports System.ComponentModel

Public Class BaseWizardForm : Inherits XtraForm

    ''' <summary>
    ''' When True, every close attempt is cancelled before the finish-page check or the confirmation
    ''' prompt.
    ''' </summary>
    Property PreventClosingWizard As Boolean = False
    ''' <summary>
    ''' Zero-based page position. It is used both for view.Documents and for PageGroup1.Items, so
    ''' the two must list the pages in the same order.
    ''' </summary>
    Private index As Integer = 0

    Protected ReadOnly Property view As WindowsUIView
        Get
            Return WindowsUIView1
        End Get
    End Property

    ''' <summary>
    ''' Writes the value to both the form title and the view caption, so the two stay the same.
    ''' </summary>
    Public Property Caption As String
        Get
            Return Text
        End Get
        Set(value As String)
            Text = value
            view.Caption = value
        End Set
    End Property

    Protected Overridable Sub OnNext()
        [Next]()
    End Sub

    Protected Overridable Sub OnPrev()
        Prev()
    End Sub

    ''' <summary>
    ''' Next and Prev do no bounds checks. In this form they run only through actions gated by
    ''' CanNext/CanPrev, or through PageCompleted.
    ''' </summary>
    Protected Sub [Next]()
        index += 1
        ActivatePage(index)
    End Sub

    Protected Sub Prev()
        index -= 1
        ActivatePage(index)
    End Sub

    Protected Function CanNext() As Boolean
        ' The last page never offers Next. For example, with 3 documents and index 2, the test 2 <
        ' 2 is false.
        Return (index >= 0) AndAlso (index < view.Documents.Count - 1) AndAlso CurrentPage IsNot Nothing AndAlso CurrentPage.CanNext
    End Function

    Protected Function CanPrev() As Boolean
        Return (index > 0) AndAlso (index < view.Documents.Count) AndAlso CurrentPage IsNot Nothing AndAlso CurrentPage.CanBack
    End Function

    ''' <summary>
    ''' Advances only when CanNext allows it, so a page on the last step or one that refuses to
    ''' continue stays where it is.
    ''' </summary>
    Sub PageCompleted()
        If CanNext() Then
            [Next]()
        End If
    End Sub

    Protected ReadOnly Property CurrentPage As BaseWizardPage
        Get
            ' Returns Nothing when no page documents exist yet, which makes every Can* check
            ' false.
            If view Is Nothing OrElse view.Documents.Count = 0 Then
                Return Nothing
            End If
            Return DirectCast(view.Documents(index).Control, BaseWizardPage)
        End Get
    End Property

    Protected Sub ActivatePage(index As Integer)
        Me.index = index
        view.ActivateDocument(PageGroup1.Items(index))
    End Sub

    Function CanClose() As Boolean
        ' Uses the same bound as CanNext, so Exit is hidden on the last page.
        Return (index >= 0) AndAlso (index < view.Documents.Count - 1) AndAlso CurrentPage IsNot Nothing AndAlso CurrentPage.CanClose
    End Function

    Private Sub windowsUIView1_QueryDocumentActions(ByVal sender As Object, ByVal e As DevExpress.XtraBars.Docking2010.Views.WindowsUI.QueryDocumentActionsEventArgs) Handles WindowsUIView1.QueryDocumentActions
        e.DocumentActions.Add(New DocumentAction(Function(document) CanPrev(), Sub(document) OnPrev()) With {.Caption = GetLabelBack(), .Image = imageList1.Images(0)})
        e.DocumentActions.Add(New DocumentAction(Function(document) CanNext(), Sub(document) OnNext()) With {.Caption = GetLabelNext(), .Image = imageList1.Images(1)})
        e.DocumentActions.Add(New DocumentAction(Function(document) CanClose(), Sub(document) Close()) With {.Caption = "Exit", .Image = imageList1.Images(2)})

    End Sub

    Private Sub frmSharingWizard_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing
        If PreventClosingWizard Then
            e.Cancel = True
            Return
        End If
        ' Reaching ucFinishPage closes with OK and no prompt.
        If TypeOf CurrentPage Is ucFinishPage Then
            Me.DialogResult = DialogResult.OK
            Return
        End If
        Flyout1.Action = New FlyoutAction With {.Caption = "Close Wizard", .Description = "Are you sure you want to exit the wizard?"}
        ' If the user declines, the close is cancelled and the wizard stays open.
        If WindowsUIView1.ShowFlyoutDialog(Flyout1) = DialogResult.Yes Then
            Me.DialogResult = DialogResult.Cancel
        Else
            e.Cancel = True
        End If
    End Sub

    Protected Overridable Function GetLabelBack() As String
        Return "Back"
    End Function

    Protected Overridable Function GetLabelNext() As String
        Return "Next"
    End Function

    Private Sub WindowsUIView1_NavigationBarsShowing(ByVal sender As Object, ByVal e As DevExpress.XtraBars.Docking2010.Views.WindowsUI.NavigationBarsCancelEventArgs) Handles WindowsUIView1.NavigationBarsShowing
        ' Always cancelled, so the view's navigation bars never appear and moving between pages
        ' relies on the document actions.
        e.Cancel = True
    End Sub
End Class
