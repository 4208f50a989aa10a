' Stand-in for the DevExpress WinForms controls that FenlaLio is drawn with, which no registry
' serves: plain System.Windows.Forms controls carrying only the members that src/ calls.
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms
Imports DevExpress.Utils
Imports DevExpress.XtraBars.Docking2010.Views
Imports DevExpress.XtraBars.Docking2010.Views.WindowsUI

Namespace DevExpress.Utils
    Public Enum DefaultBoolean
        [True]
    End Enum

    ''' <summary>The stand-in's own base of the components that the designer initialises.</summary>
    Public MustInherit Class SupportInitializeComponent
        Inherits Component
        Implements ISupportInitialize

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class ImageCollectionStreamer
    End Class

    Public Class ImageCollection
        Inherits SupportInitializeComponent

        Private ReadOnly list As New ImageList

        Public Sub New(container As IContainer)
            container.Add(Me)
        End Sub

        Public Property ImageSize As Size
            Get
                Return list.ImageSize
            End Get
            Set(value As Size)
                list.ImageSize = value
            End Set
        End Property

        ''' <summary>
        ''' Only stored here; in DevExpress, setting ImageStream loads the serialized images into
        ''' the collection, so this stub's collection gets none from it.
        ''' </summary>
        Public Property ImageStream As ImageCollectionStreamer

        Public ReadOnly Property Images As ImageList.ImageCollection
            Get
                Return list.Images
            End Get
        End Property

        ''' <summary>
        ''' Appends under name and ignores id and index, whereas DevExpress inserts the image at
        ''' position index.
        ''' </summary>
        Public Sub InsertGalleryImage(name As String, id As String, image As Image, index As Integer)
            Images.Add(name, image)
        End Sub
    End Class
End Namespace

Namespace DevExpress.Images
    Public Class ImageResourceCache
        Public Shared ReadOnly Property [Default] As New ImageResourceCache

        ''' <summary>The gallery art can't be had: every image is a blank placeholder.</summary>
        Public Function GetImage(name As String) As Image
            Return New Bitmap(32, 32)
        End Function
    End Class
End Namespace

Namespace DevExpress.XtraEditors
    Public Class XtraForm : Inherits Form
    End Class

    Public Class XtraUserControl : Inherits UserControl
    End Class

    Public Class LabelControl : Inherits Label
    End Class

    Public Class ListBoxControl : Inherits ListBox
    End Class

    Public Class MarqueeProgressBarControl : Inherits ProgressBar
    End Class

    Public Class MemoEdit : Inherits TextBox
        Public Sub New()
            Multiline = True
        End Sub
    End Class

    Public Class CheckedListBoxControl : Inherits CheckedListBox
        Public Sub CheckAll()
            For i As Integer = 0 To Items.Count - 1
                SetItemChecked(i, True)
            Next
        End Sub
    End Class

    Public NotInheritable Class XtraMessageBox
        Public Shared Function Show(text As String, caption As String, buttons As MessageBoxButtons, icon As MessageBoxIcon) As DialogResult
            Return MessageBox.Show(text, caption, buttons, icon)
        End Function
    End Class
End Namespace

Namespace DevExpress.XtraVerticalGrid
    Public Class PropertyGridControl : Inherits PropertyGrid
    End Class
End Namespace

Namespace DevExpress.XtraBars.Docking2010.Customization
    Public Enum TransitionAnimation
        None
    End Enum
End Namespace

Namespace DevExpress.XtraBars.Docking2010
    Public Class DocumentManager
        Inherits SupportInitializeComponent

        Private m_View As BaseView

        Public Sub New(container As IContainer)
            container.Add(Me)
        End Sub

        Public Property ContainerControl As ContainerControl
        Public Property ShowThumbnailsInTaskBar As DefaultBoolean
        Public ReadOnly Property ViewCollection As New List(Of BaseView)

        ''' <summary>The view draws into ContainerControl, which is set first.</summary>
        Public Property View As BaseView
            Get
                Return m_View
            End Get
            Set(value As BaseView)
                m_View = value
                value.Attach(ContainerControl)
            End Set
        End Property
    End Class
End Namespace

Namespace DevExpress.XtraBars.Docking2010.Views
    Public MustInherit Class BaseView
        Inherits SupportInitializeComponent

        Friend MustOverride Sub Attach(host As ContainerControl)
    End Class
End Namespace

Namespace DevExpress.XtraBars.Docking2010.Views.WindowsUI
    Public Interface IContentContainer
    End Interface

    Public MustInherit Class BaseContentContainer
        Inherits SupportInitializeComponent
        Implements IContentContainer

        Public Sub New(container As IContainer)
            container.Add(Me)
        End Sub

        Public Property Name As String
    End Class

    Public Class PageGroup : Inherits BaseContentContainer
        Public Sub New(container As IContainer)
            MyBase.New(container)
        End Sub

        Public ReadOnly Property Items As New List(Of Document)
        Public ReadOnly Property Properties As New PageGroupProperties
    End Class

    Public Class PageGroupProperties
        ''' <summary>
        ''' ShowPageHeaders and SwitchDocumentAnimationMode are only stored: this stub's
        ''' WindowsUIView draws no page headers and animates no switch, unlike DevExpress.
        ''' </summary>
        Public Property ShowPageHeaders As DefaultBoolean
        Public Property SwitchDocumentAnimationMode As Customization.TransitionAnimation
    End Class

    Public Class Flyout : Inherits BaseContentContainer
        Public Sub New(container As IContainer)
            MyBase.New(container)
        End Sub

        Public Property FlyoutButtons As MessageBoxButtons
        Public Property Action As FlyoutAction
    End Class

    Public Class FlyoutAction
        Public Property Caption As String
        Public Property Description As String
    End Class

    Public Class Document
        Public Property Control As Control
        Public Property Caption As String
    End Class

    Public Class DocumentAction
        Public ReadOnly CanExecute As Predicate(Of Document)
        Public ReadOnly Execute As Action(Of Document)

        Public Sub New(canExecute As Predicate(Of Document), execute As Action(Of Document))
            Me.CanExecute = canExecute
            Me.Execute = execute
        End Sub

        Public Property Caption As String
        Public Property Image As Image
    End Class

    Public Class QueryDocumentActionsEventArgs : Inherits EventArgs
        Public ReadOnly Property DocumentActions As New List(Of DocumentAction)
    End Class

    Public Class NavigationBarsCancelEventArgs : Inherits CancelEventArgs
    End Class

    ''' <summary>
    ''' Shows the active document's control filling the container, the view's and the document's
    ''' captions above it, and below it a button for each action that QueryDocumentActions
    ''' gathers, gathered again at every activation and after every click. It has no navigation
    ''' bars of its own, so NavigationBarsShowing is never raised.
    ''' </summary>
    Public Class WindowsUIView : Inherits BaseView
        Private host As ContainerControl
        Private active As Document
        Private ReadOnly header As New Label With {.Dock = DockStyle.Top, .Height = 60, .Font = New Font(FontFamily.GenericSansSerif, 14)}
        Private ReadOnly bar As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 50}

        Public Event QueryDocumentActions(sender As Object, e As QueryDocumentActionsEventArgs)
        Public Event NavigationBarsShowing(sender As Object, e As NavigationBarsCancelEventArgs)

        Public Sub New(container As IContainer)
            container.Add(Me)
        End Sub

        Public Property AddTileWhenCreatingDocument As DefaultBoolean
        Public Property Caption As String
        Public ReadOnly Property ContentContainers As New List(Of IContentContainer)
        Public ReadOnly Property Documents As New List(Of Document)

        ''' <summary>The first document is shown when the container first becomes visible.</summary>
        Friend Overrides Sub Attach(host As ContainerControl)
            Me.host = host
            AddHandler host.VisibleChanged, Sub()
                                                If host.Visible AndAlso active Is Nothing AndAlso Documents.Count > 0 Then ActivateDocument(Documents(0))
                                            End Sub
        End Sub

        Public Function AddDocument(control As Control) As Document
            Dim document As New Document With {.Control = control, .Caption = control.Text}
            Documents.Add(document)
            Return document
        End Function

        Public Sub ActivateDocument(document As Document)
            active = document
            Dim e As New QueryDocumentActionsEventArgs
            RaiseEvent QueryDocumentActions(Me, e)
            header.Text = Caption & vbCrLf & document.Caption
            bar.Controls.Clear()
            For Each action As DocumentAction In e.DocumentActions
                Dim button As New Button With {.Text = action.Caption, .Image = action.Image, .AutoSize = True,
                    .TextImageRelation = TextImageRelation.ImageBeforeText, .Enabled = action.CanExecute(document)}
                AddHandler button.Click, Sub()
                                             action.Execute(active)
                                             If Not host.IsDisposed Then ActivateDocument(active)
                                         End Sub
                bar.Controls.Add(button)
            Next
            document.Control.Dock = DockStyle.Fill
            host.Controls.Clear()
            host.Controls.AddRange({document.Control, header, bar})
        End Sub

        ''' <summary>
        ''' Shows a standard message box with the action's description as text and its caption as
        ''' title, where DevExpress shows the flyout as an overlay on the view; the clicked button
        ''' is the result.
        ''' </summary>
        Public Function ShowFlyoutDialog(flyout As Flyout) As DialogResult
            Return MessageBox.Show(flyout.Action.Description, flyout.Action.Caption, flyout.FlyoutButtons)
        End Function
    End Class
End Namespace
