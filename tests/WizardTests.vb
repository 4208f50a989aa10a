''' <summary>
''' Drives the wizard as the example opens it, through the buttons of the view's actions, and
''' answers its message boxes from the test.
''' </summary>
Public Class WizardTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit makes a new instance for each test, so each test gets its own random temp folder,
    ''' which Dispose deletes with everything in it.
    ''' </summary>
    Private ReadOnly dir As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath, Path.GetRandomFileName)).FullName
    ''' <summary>
    ''' Every wizard that Open shows, disposed in Dispose so no window outlives its test.
    ''' </summary>
    Private ReadOnly wizards As New List(Of Form)

    Shared Sub New()
        ' An error that the message loop would show in a dialog fails the test instead.
        AddHandler Application.ThreadException, Sub(sender, e) Throw e.Exception
    End Sub

    ''' <summary>
    ''' GlobalHandlers hooks are shared static state that some tests set; clearing them keeps one
    ''' test's handler out of the next test.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        wizards.ForEach(Sub(w) w.Dispose())
        GlobalHandlers.ExceptionHandler = Nothing
        GlobalHandlers.LogAppender = Nothing
        Directory.Delete(dir, True)
    End Sub

    ''' <summary>
    ''' Each file holds its own name, so no file is empty.
    ''' </summary>
    Private Function NewFile(name As String) As String
        Dim file As String = Path.Combine(dir, name)
        IO.File.WriteAllText(file, name)
        Return file
    End Function

    ''' <summary>
    ''' The synchronization context lets work posted to the UI thread run here whenever messages are
    ''' pumped, as in WaitFor; Show returns at once and leaves the form non-modal, and the saved
    ''' state goes in before it is shown.
    ''' </summary>
    Private Function Open(files As String(), Optional state As frmFileSharingWizard.PerisstantStateClass = Nothing) As frmFileSharingWizard
        SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext)
        Dim wizard As New frmFileSharingWizard
        wizard.Files.AddRange(files)
        If state IsNot Nothing Then wizard.PersistentState = state
        wizards.Add(wizard)
        wizard.Show()
        Return wizard
    End Function

    ''' <summary>
    ''' ActivateDocument leaves only the active page, the header label and the button bar on the
    ''' form, so Single finds the shown page.
    ''' </summary>
    Private Shared Function Page(wizard As Form) As BaseWizardPage
        Return wizard.Controls.OfType(Of BaseWizardPage).Single
    End Function

    ''' <summary>
    ''' One button per action gathered at the last activation, in gathered order, so tests compare
    ''' texts and Enabled flags by position.
    ''' </summary>
    Private Shared Function Buttons(wizard As Form) As IEnumerable(Of Button)
        Return wizard.Controls.OfType(Of FlowLayoutPanel).Single.Controls.OfType(Of Button)
    End Function

    Private Shared Sub Click(wizard As Form, text As String)
        ' Throws unless exactly one button has that text; the click runs the action and then the
        ' view reactivates the active document, so Page and Buttons show the outcome at once.
        Buttons(wizard).Single(Function(b) b.Text = text).PerformClick()
    End Sub

    ''' <summary>Runs act, answering every message box it opens; returns their captions.</summary>
    Private Shared Function Answering(answer As DialogResult, act As Action) As List(Of String)
        Dim captions As New List(Of String)
        ' This timer ticks only while a message loop runs, such as the loop of a box that act
        ' opens; the wizard, opened with Show, is never modal, so only boxes are answered, and an
        ' empty result means act opened none.
        Using timer As New Windows.Forms.Timer With {.Interval = 100}
            AddHandler timer.Tick, Sub()
                                       For Each box As Form In Application.OpenForms.OfType(Of Form).Where(Function(f) f.Modal).ToList
                                           captions.Add(box.Text)
                                           box.DialogResult = answer
                                       Next
                                   End Sub
            timer.Start()
            act()
        End Using
        Return captions
    End Function

    Private Shared Sub WaitFor(condition As Func(Of Boolean))
        ' Pumps messages between checks so posted UI work can run; after 20 seconds the final
        ' assert fails the test instead of hanging.
        Dim deadline As Date = Now.AddSeconds(20)
        Do Until condition() OrElse Now > deadline
            Application.DoEvents()
            Thread.Sleep(10)
        Loop
        Assert.True(condition())
    End Sub

    ''' <summary>Goes Next up to the Options page with the service at index chosen, and returns it.</summary>
    Private Shared Function ToOptions(wizard As Form, index As Integer) As FileSenderService
        ' With several files this passes the file page, where every file starts checked; with one
        ' file the first Next lands here.
        Do Until TypeOf Page(wizard) Is ucListChooserPage
            Click(wizard, "Next")
        Loop
        DirectCast(Page(wizard), ucListChooserPage).lstListBox.SelectedIndex = index
        Click(wizard, "Next")
        ' The very object the grid edits, so a caller's changes to it are what Start sends with.
        Return DirectCast(Page(wizard), ucPropertiesPage).propGrid.SelectedObject
    End Function

    Private Sub SendToFolder(wizard As Form)
        ' Index 0 is the folder service, first in GetServices; the output folder sits under dir so
        ' Dispose removes it.
        DirectCast(ToOptions(wizard, 0), FolderFileSenderService).Folder = Path.Combine(dir, "out")
        Click(wizard, "Start")
        WaitFor(Function() TypeOf Page(wizard) Is ucFinishPage)
    End Sub

    <Fact>
    Public Sub OpensOnWelcomePageListingEachFile()
        Dim wizard = Open({NewFile("a.txt"), NewFile("b.txt")})
        Dim start = DirectCast(Page(wizard), ucStartPage)
        Assert.Equal("File Sharing Wizard", wizard.Text)
        Assert.Equal("File Sharing Wizard", wizard.WindowsUIView1.Caption)
        Assert.Equal("Welcome to File Sharing Wizard", start.Caption)
        ' The files go in as full paths under dir, so this matches only if the page lists bare
        ' file names, one per line, in the order given.
        Assert.Contains("a.txt" & Environment.NewLine & "b.txt", start.Instructions)
    End Sub

    <Fact>
    Public Sub PicksFilesOnlyWhenThereAreSeveral()
        Dim wizard = Open({NewFile("a.txt"), NewFile("b.txt")})
        Click(wizard, "Next")
        Dim files = DirectCast(Page(wizard), ucCheckedListChooserPage)
        Assert.Equal("Select files", files.Text)
        ' Every file starts checked and is listed by name alone.
        Assert.Equal({"a.txt", "b.txt"}, files.lstListBox.CheckedItems.Cast(Of String))
        files.lstListBox.SetItemChecked(0, False)
        files.lstListBox.SetItemChecked(1, False)
        ' With none checked, Next opens a box titled Error and stays on the file page.
        Assert.Equal({"Error"}, Answering(DialogResult.OK, Sub() Click(wizard, "Next")))
        Assert.Same(files, Page(wizard))

        ' A lone file skips the file page.
        Dim oneFile = Open({NewFile("c.txt")})
        Click(oneFile, "Next")
        Assert.IsType(Of ucListChooserPage)(Page(oneFile))
    End Sub

    <Fact>
    Public Sub ListsEverySharingMethodWithTheFirstSelected()
        Dim wizard = Open({NewFile("a.txt")})
        Click(wizard, "Next")
        Dim list = DirectCast(Page(wizard), ucListChooserPage)
        Assert.Equal("Select sharing method", list.Text)
        Assert.Equal(FileSenderService.GetServices.Select(Function(s) s.ServiceName), list.lstListBox.Items.Cast(Of String))
        Assert.Equal(0, list.lstListBox.SelectedIndex)
    End Sub

    <Fact>
    Public Sub OptionsShowTheChosenServiceWithStartAsNext()
        Dim wizard = Open({NewFile("a.txt")})
        Assert.IsType(Of ZipFileSenderService)(ToOptions(wizard, 1))
        Assert.Equal("Options", Page(wizard).Text)
        ' On the Options page the middle action reads Start instead of Next.
        Assert.Equal({"Back", "Start", "Exit"}, Buttons(wizard).Select(Function(b) b.Text))
    End Sub

    <Fact>
    Public Sub SendsOnlyTheCheckedFilesWithTheEditedSettings()
        ' c.txt is a pipe, so the send waits on the progress page until the test opens it.
        Dim pipe As String = Path.Combine(dir, "c.txt")
        ' Needs the mkfifo command; opening a fifo to read blocks until a writer opens it, which
        ' holds File.Copy of c.txt on the send's thread.
        Process.Start("mkfifo", pipe).WaitForExit()
        Dim wizard = Open({NewFile("a.txt"), NewFile("b.txt"), pipe})
        Click(wizard, "Next")
        ' Unchecks b.txt, so only a.txt and the pipe are sent.
        DirectCast(Page(wizard), ucCheckedListChooserPage).lstListBox.SetItemChecked(1, False)
        Dim folder As String = Path.Combine(dir, "out")
        DirectCast(ToOptions(wizard, 0), FolderFileSenderService).Folder = folder
        Click(wizard, "Start")

        Dim progress = DirectCast(Page(wizard), ucProcessPage)
        Assert.Equal(ProgressBarStyle.Marquee, progress.progressMarquee.Style)
        ' While sending, every button is disabled, and closing asks nothing and leaves the form
        ' open.
        Assert.DoesNotContain(Buttons(wizard), Function(b) b.Enabled)
        Assert.Empty(Answering(DialogResult.No, AddressOf wizard.Close))
        Assert.False(wizard.IsDisposed)

        ' Opening and closing the write end gives the blocked reader end of file, so c.txt is
        ' copied empty and the send finishes.
        IO.File.OpenWrite(pipe).Close()
        WaitFor(Function() TypeOf Page(wizard) Is ucFinishPage)
        Assert.Equal({"a.txt", "c.txt"}, Directory.GetFiles(folder).Select(AddressOf Path.GetFileName).OrderBy(Function(n) n))
        Assert.Contains(Path.Combine(folder, "c.txt"), DirectCast(Page(wizard), ucFinishPage).txtFinish.Text)
    End Sub

    <Fact>
    Public Sub FailedSendIsHandledAndReturnsToOptions()
        Dim handled As Exception = Nothing
        GlobalHandlers.ExceptionHandler = Sub(ex) handled = ex
        Dim wizard = Open({NewFile("a.txt")})
        ' An existing file's path as the folder makes Directory.CreateDirectory throw, so the send
        ' fails.
        DirectCast(ToOptions(wizard, 0), FolderFileSenderService).Folder = NewFile("taken")
        Click(wizard, "Start")

        ' The error reaches the test's hook, the wizard goes back to Options, and the progress
        ' page, still among the view's documents, has its bar set back to blocks.
        WaitFor(Function() handled IsNot Nothing)
        Assert.IsType(Of ucPropertiesPage)(Page(wizard))
        Dim progress = wizard.WindowsUIView1.Documents.Select(Function(d) d.Control).OfType(Of ucProcessPage).Single
        Assert.Equal(ProgressBarStyle.Blocks, progress.progressMarquee.Style)
        ' Off the progress page, closing asks first; Yes lets the form close and be disposed.
        Answering(DialogResult.Yes, AddressOf wizard.Close)
        Assert.True(wizard.IsDisposed)
    End Sub

    <Fact>
    Public Sub StartsOverOnThePageAfterWelcome()
        Dim wizard = Open({NewFile("a.txt"), NewFile("b.txt")})
        SendToFolder(wizard)
        Assert.Equal({"Start Over Again", "Next", "Exit"}, Buttons(wizard).Select(Function(b) b.Text))
        ' Only Start Over Again is enabled on the finish page; with two files, starting over lands
        ' on the file page after Welcome.
        Assert.Equal({True, False, False}, Buttons(wizard).Select(Function(b) b.Enabled))
        Click(wizard, "Start Over Again")
        Assert.IsType(Of ucCheckedListChooserPage)(Page(wizard))
    End Sub

    <Fact>
    Public Sub ExitAsksFirstAndTheFinishPageClosesWithOk()
        Dim wizard = Open({NewFile("a.txt")})
        ' Exit asks in a box titled Close Wizard; No keeps the wizard, Yes closes it with
        ' DialogResult Cancel.
        Assert.Equal({"Close Wizard"}, Answering(DialogResult.No, Sub() Click(wizard, "Exit")))
        Assert.False(wizard.IsDisposed)
        Answering(DialogResult.Yes, Sub() Click(wizard, "Exit"))
        Assert.True(wizard.IsDisposed)
        Assert.Equal(DialogResult.Cancel, wizard.DialogResult)

        Dim finished = Open({NewFile("b.txt")})
        SendToFolder(finished)
        ' From the finish page, closing asks nothing and leaves DialogResult OK, which the example
        ' prints.
        Assert.Empty(Answering(DialogResult.No, AddressOf finished.Close))
        Assert.Equal(DialogResult.OK, finished.DialogResult)
    End Sub

    <Fact>
    Public Sub RemembersTheLastMethodWithItsSettings()
        Dim wizard = Open({NewFile("a.txt")})
        Dim zip = DirectCast(ToOptions(wizard, 1), ZipFileSenderService)
        zip.Archive = Path.Combine(dir, "a.zip")
        Click(wizard, "Start")
        WaitFor(Function() TypeOf Page(wizard) Is ucFinishPage)
        ' The zip service's report names each source file, so the finish text holds a.txt's full
        ' path.
        Assert.Contains(Path.Combine(dir, "a.txt"), DirectCast(Page(wizard), ucFinishPage).txtFinish.Text)

        ' Given the first wizard's PersistentState, a second wizard preselects the zip service and
        ' reuses that same object, whose Files list is empty before Start although it sent a.txt
        ' earlier.
        Dim again = Open({NewFile("b.txt")}, wizard.PersistentState)
        Click(again, "Next")
        Assert.Equal(1, DirectCast(Page(again), ucListChooserPage).lstListBox.SelectedIndex)
        Assert.Same(zip, ToOptions(again, 1))
        Assert.Empty(zip.Files)
    End Sub

    <Fact>
    Public Sub SavedStateIsTakenOnlyForTheSameTypeAtAnIndexInRange()
        Dim zip As New ZipFileSenderService
        ' SelectedIndex stays 0, the folder service, so the saved zip settings don't match its
        ' type and a fresh folder service is used.
        Dim wizard = Open({NewFile("a.txt")}, New frmFileSharingWizard.PerisstantStateClass With {.SelectedServiceProperties = zip})
        Assert.IsType(Of FolderFileSenderService)(ToOptions(wizard, 0))

        ' Index 5 is past the two services, so the state is dropped: the wizard still opens on
        ' Welcome and index 1 gives a new zip service.
        Dim outOfRange = Open({NewFile("b.txt")}, New frmFileSharingWizard.PerisstantStateClass With {.SelectedIndex = 5, .SelectedServiceProperties = zip})
        Assert.IsType(Of ucStartPage)(Page(outOfRange))
        Assert.NotSame(zip, ToOptions(outOfRange, 1))
    End Sub

    <Fact>
    Public Sub BaseEnablesActionsByPageAndMovesOnWhenCompleted()
        Dim wizard = Open({NewFile("a.txt")})
        ' On Welcome, Back is disabled while Next and Exit are enabled.
        Assert.Equal({False, True, True}, Buttons(wizard).Select(Function(b) b.Enabled))
        wizard.Caption = "Sharing"
        Assert.Equal("Sharing", wizard.Text)
        ' PageCompleted moves on as Next would; with one file that is the method list.
        wizard.PageCompleted()
        Assert.IsType(Of ucListChooserPage)(Page(wizard))
        Assert.Equal({True, True, True}, Buttons(wizard).Select(Function(b) b.Enabled))

        SendToFolder(wizard)
        ' On the last page, PageCompleted stays put.
        wizard.PageCompleted()
        Assert.IsType(Of ucFinishPage)(Page(wizard))
    End Sub

    <Fact>
    Public Sub GlobalHandlersHandOnOrFallBack()
        Dim seen As New List(Of String)
        GlobalHandlers.ExceptionHandler = Sub(ex) seen.Add(ex.Message)
        GlobalHandlers.LogAppender = AddressOf seen.Add
        GlobalHandlers.HandleException(New Exception("failed"))
        GlobalHandlers.AppendLog("line")
        Assert.Equal({"failed", "line"}, seen)

        ' A hook that throws makes HandleException fall back to one message box, while AppendLog
        ' shows nothing.
        GlobalHandlers.ExceptionHandler = Sub(ex) Throw New InvalidOperationException
        GlobalHandlers.LogAppender = Sub(s) Throw New InvalidOperationException
        Assert.Single(Answering(DialogResult.OK, Sub() GlobalHandlers.HandleException(New Exception("failed"))))
        Assert.Empty(Answering(DialogResult.OK, Sub() GlobalHandlers.AppendLog("line")))

        GlobalHandlers.ExceptionHandler = Nothing
        GlobalHandlers.LogAppender = Nothing
        ' With no hooks, HandleException shows a box titled Error; AppendLog must open none, since
        ' nothing would answer it.
        Assert.Equal({"Error"}, Answering(DialogResult.OK, Sub() GlobalHandlers.HandleException(New Exception("failed"))))
        GlobalHandlers.AppendLog("line")
    End Sub
End Class
