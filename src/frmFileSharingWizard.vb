' A wizard form that shares a set of files through one of the services returned by
' FileSenderService.GetServices. The Load handler adds the pages in order: start, a file chooser
' only when more than one file is given, service list, options, progress and finish. OnNext binds
' the chosen service object to the options property grid, then starts the asynchronous send, which
' fills the service's Files and shows the returned text on the finish page. PersistentState
' records the chosen index and service object so a later wizard can restore both through
' LoadPersistentState.
Imports DevExpress.XtraEditors
Imports AlreLor.Shared.FileSender
Imports System.Text

Public Class frmFileSharingWizard

    Private m_SelectedService As FileSenderService
    ''' <summary>
    ''' Indexes here line up with the list box items added in Load, so a selected index maps
    ''' directly to a service.
    ''' </summary>
    Private sharingServices As List(Of FileSenderService) = FileSenderService.GetServices

    Private pageList As New ucListChooserPage With {.Text = "Select sharing method"}
    ''' <summary>
    ''' Stays Nothing when only one file is given; ProcessPageStart uses that to send every file.
    ''' </summary>
    Private pageFiles As ucCheckedListChooserPage = Nothing

    Private pageOptions As New ucPropertiesPage With {.Text = "Options"}
    Private pageProgress As New ucProcessPage With {.Caption = "File upload in progress", .Text = "Click Start to send files to selected service", .CanNext = True}
    Private pageFinish As New ucFinishPage With {.Text = "Finished", .CanBack = True, .CanNext = False}

    ''' <summary>
    ''' Full paths; the pages show only file names, in the same order, so checked indices map back
    ''' into this list.
    ''' </summary>
    Public Property Files As New List(Of String)

    ''' <summary>
    ''' Holds what the wizard keeps between runs: the list index and the configured service object,
    ''' not just its settings.
    ''' </summary>
    Public Class PerisstantStateClass
        Public Property SelectedIndex As Integer = 0
        Public SelectedServiceProperties As Object = Nothing
    End Class

    Public Property PersistentState As New PerisstantStateClass

    Private Sub frmSharingWizard_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.Caption = "File Sharing Wizard"

        pageProgress.CanBack = False
        pageProgress.CanNext = False
        pageProgress.CanClose = False

        Dim startPage As New ucStartPage With {.Text = "Start"}
        With startPage
            .Caption = "Welcome to " & Me.Caption
            Dim txt As New StringBuilder("Follow the simple steps in this Wizard to easily share following file(s): ")
            txt.AppendLine()
            For Each F As String In Files
                txt.AppendLine(IO.Path.GetFileName(F))
            Next
            .Instructions = txt.ToString

            pageList.lstListBox.Items.Clear()
            For Each S In sharingServices
                pageList.lstListBox.Items.Add(S.ServiceName)
            Next
            view.AddDocument(startPage)

            If Files.Count > 1 Then
                pageFiles = New ucCheckedListChooserPage With {.Text = "Select files"}
                For Each f As String In Files
                    pageFiles.lstListBox.Items.Add(IO.Path.GetFileName(f))
                Next
                pageFiles.lstListBox.CheckAll()
                view.AddDocument(pageFiles)
            End If

            view.AddDocument(pageList)
            view.AddDocument(pageOptions)
            view.AddDocument(pageProgress)
            view.AddDocument(pageFinish)

            For Each doc As DevExpress.XtraBars.Docking2010.Views.WindowsUI.Document In WindowsUIView1.Documents
                PageGroup1.Items.Add(doc)
            Next

            ' Runs after the list box is filled, so the restored index selects an existing item.
            LoadPersistentState()
        End With
    End Sub

    ''' <summary>
    ''' When the saved object has the same runtime type as the service at the saved index, it
    ''' replaces that entry, keeping the current ServiceName. An out-of-range index throws and is
    ''' swallowed unless a debugger is attached.
    ''' </summary>
    Public Sub LoadPersistentState()
        Try
            pageList.lstListBox.SelectedIndex = PersistentState.SelectedIndex
            If PersistentState.SelectedServiceProperties IsNot Nothing AndAlso sharingServices(PersistentState.SelectedIndex).GetType Is PersistentState.SelectedServiceProperties.GetType Then
                Dim s = sharingServices(PersistentState.SelectedIndex).ServiceName
                sharingServices(PersistentState.SelectedIndex) = PersistentState.SelectedServiceProperties
                sharingServices(PersistentState.SelectedIndex).ServiceName = s
            End If
        Catch ex As Exception
            If Debugger.IsAttached Then HandleException(ex)
        End Try
    End Sub

    Protected Overrides Function GetLabelBack() As String
        If Me.CurrentPage Is pageFinish Then
            Return "Start Over Again"
        Else
            Return MyBase.GetLabelBack()
        End If
    End Function

    Protected Overrides Function GetLabelNext() As String
        ' Pressing Next on the options page starts the upload, hence the label.
        If Me.CurrentPage Is pageOptions Then
            Return "Start"
        Else
            Return "Next"
        End If
    End Function

    Protected Overrides Sub OnNext()
        If Me.CurrentPage Is pageList Then
            ' The property grid edits this same object, so option changes land directly on the
            ' service that will send.
            m_SelectedService = sharingServices(pageList.lstListBox.SelectedIndex)
            pageOptions.propGrid.SelectedObject = m_SelectedService
            pageOptions.propGrid.Update()

            PersistentState.SelectedIndex = pageList.lstListBox.SelectedIndex
            PersistentState.SelectedServiceProperties = m_SelectedService
        ElseIf Me.CurrentPage Is pageOptions Then
            ' ProcessPageStart is Async Sub and is not awaited; once it reaches its Await, the
            ' Next call below moves to the progress page while sending continues.
            ProcessPageStart(Me)
        ElseIf Me.CurrentPage Is pageFiles Then
            If pageFiles.lstListBox.CheckedItems.Count = 0 Then
                XtraMessageBox.Show("Please select at least one file", "Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' Leaves the wizard on the file page.
                Return
            End If
        End If
        [Next]()
    End Sub

    Protected Overrides Sub OnPrev()
        If Me.CurrentPage Is pageFinish Then
            ' Skips the progress page, whose Back is disabled, and restarts near the beginning.
            ActivatePage(1)
            Return
        End If
        Prev()
    End Sub

    Protected Async Sub ProcessPageStart(sender As Object)
        Try
            Dim filesText As String
            m_SelectedService.Files.Clear()
            If pageFiles IsNot Nothing Then
                ' Checked indices match positions in Files because both lists were filled in the
                ' same order.
                For Each i As Integer In pageFiles.lstListBox.CheckedIndices
                    m_SelectedService.Files.Add(Files(i))
                Next
            Else
                m_SelectedService.Files.AddRange(Files)
            End If

            ' Blocks closing until the Finally block clears it, whether the send succeeds or
            ' fails.
            PreventClosingWizard = True
            pageProgress.StartMarque()
            filesText = Await m_SelectedService.SendFilesAsync()

            Dim filesTextSyralor As New StringBuilder("Finished successfully:" & vbCrLf & vbCrLf)
            pageFinish.txtFinish.Text = filesText
            ' Second advance, from the progress page to the finish page.
            [Next]()

            ' Clears the file paths so the object stored for later runs keeps only its options.
            m_SelectedService.Files.Clear()
            PersistentState.SelectedServiceProperties = m_SelectedService

        Catch ex As Exception
            pageProgress.StopMarque()
            HandleException(ex)
            ' Returns to the page before progress so the user can change options and retry.
            Prev()
        Finally
            PreventClosingWizard = False
            pageProgress.StopMarque()
        End Try
    End Sub
End Class
