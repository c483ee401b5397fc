'drives Form1 through its own buttons and boxes, as a user does
Public Class Form1Tests
    Implements IDisposable

    ''' <summary>
    ''' xunit builds a new Form1Tests for each test and calls Dispose after it, so every test starts
    ''' on its own fresh form
    ''' </summary>
    Private form As New FSWatcher.Form1

    Public Sub Dispose() Implements IDisposable.Dispose
        form.Dispose()
    End Sub

    'shows the form and sets the folder box and check boxes as a user would
    Private Sub Open(ByVal folder As String, Optional ByVal subFolders As Boolean = False, Optional ByVal silent As Boolean = False)
        ' the form is shown before the boxes are set, so anything the form fills in as it opens
        ' can't overwrite what the test puts in them
        form.Show()
        form.txtFolderToWatch.Text = folder
        form.chkSubFolders.Checked = subFolders
        form.chkSilentMode.Checked = silent
    End Sub

    Private Function NewFolder() As String
        ' a random name under the temp folder keeps tests from seeing each other's files
        Dim folder = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(folder)
        Return folder
    End Function

    'picks a new folder, as a user would, and starts watching it
    Private Function WatchNewFolder(Optional ByVal silent As Boolean = False) As String
        Dim folder = NewFolder()
        Open(folder, silent:=silent)
        form.btnStart.PerformClick()
        Return folder
    End Function

    'pumps the window's messages until the condition holds or the seconds pass
    Private Function WaitFor(ByVal condition As Func(Of Boolean), Optional ByVal seconds As Integer = 5) As Boolean
        ' the messages are pumped here because the test runs on the form's thread, so the form's
        ' timers and events only get handled while this loop calls DoEvents; the default 5 seconds
        ' is about 100 polls of 50 ms each
        Dim stopAt = Now.AddSeconds(seconds)
        Do Until condition() OrElse Now > stopAt
            Application.DoEvents()
            Thread.Sleep(50)
        Loop
        ' the condition is checked once more, so one that turns true just as time runs out still
        ' counts
        Return condition()
    End Function

    Private Function Listed(ByVal line As String) As Boolean
        ' a line is matched anywhere in the list, so a prefix of it is enough
        Return WaitFor(Function() form.txtFileEvents.Text.Contains(line))
    End Function

    'closes the first dialog titled so that opens while the action runs, and says whether one did
    Private Function ClosesDialog(ByVal title As String, ByVal action As Action) As Boolean
        ' the dialog is modal, so action does not return until something closes it; a forms timer
        ' still ticks inside the dialog's own message loop, and that is where the dialog gets
        ' found and closed
        Dim seen = False
        Dim tmr As New Windows.Forms.Timer With {.Interval = 300}
        AddHandler tmr.Tick, Sub()
                                 ' the open forms are copied first, since clicking the accept
                                 ' button closes a form and changes the collection while it is
                                 ' being walked
                                 For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                     If f.Text = title Then
                                         seen = True
                                         ' stopping here means only the first dialog with the
                                         ' title gets closed
                                         tmr.Stop()
                                         f.AcceptButton.PerformClick()
                                     End If
                                 Next
                             End Sub
        tmr.Start()
        action()
        ' if no dialog opened, action has already returned and the timer is dropped with seen
        ' still False
        tmr.Dispose()
        Return seen
    End Function

    <Fact>
    Public Sub FormOpensWithTheConfigsValues()
        form.Show()
        ' the form is expected to fill these from its config as it opens, so a change to those
        ' settings has to be made here too
        Assert.Equal("/tmp/fswatcher-config", form.txtFolderToWatch.Text)
        Assert.True(form.chkSubFolders.Checked)
        Assert.True(form.chkSilentMode.Checked)
        Assert.False(form.txtFileEvents.Enabled)
        Assert.False(form.btnStop.Enabled)
    End Sub

    <Fact>
    Public Sub BrowsePutsTheChosenFolderInTheBox()
        Dim folder = NewFolder()
        Open("")
        form.fbdBrowserFolders.SelectedPath = folder
        Assert.True(ClosesDialog("Browse For Folder", AddressOf form.btnBrowse.PerformClick))
        Assert.Equal(folder, form.txtFolderToWatch.Text)
    End Sub

    <Fact>
    Public Sub StartWithNoFolderOrAMissingOneStartsNothing()
        ' two spaces are expected to count as no folder at all, not as a folder that is missing
        Open("  ")
        Assert.True(ClosesDialog("No Folder Set", AddressOf form.btnStart.PerformClick))
        Assert.True(form.btnStart.Enabled)
        Assert.False(form.btnStop.Enabled)
        'a folder that is not there is refused with the error
        Open(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName()))
        Assert.True(ClosesDialog("Folder Not Watched", AddressOf form.btnStart.PerformClick))
        Assert.True(form.btnStart.Enabled)
        Assert.False(form.btnStop.Enabled)
    End Sub

    <Fact>
    Public Sub ExitClosesTheWindow()
        Open("")
        form.btnExit.PerformClick()
        ' Exit disposes the form, so the Dispose after this test disposes it a second time
        Assert.True(form.IsDisposed)
    End Sub

    <Fact>
    Public Sub WatchingListsCreatedRenamedAndDeletedFiles()
        Dim folder = WatchNewFolder()
        Assert.False(form.btnStart.Enabled)
        Assert.True(form.btnStop.Enabled)
        Assert.False(form.chkSubFolders.Enabled)
        File.WriteAllText(Path.Combine(folder, "a.txt"), "")
        ' each listed line ends with today's date in the current culture's short format
        Assert.True(Listed("File Created: " & Path.Combine(folder, "a.txt") & " " & Today.ToShortDateString))
        'renamed as a user does it; Mono's File.Move links the new name and deletes the old one
        Process.Start("mv", Path.Combine(folder, "a.txt") & " " & Path.Combine(folder, "b.txt")).WaitForExit()
        ' unlike created and deleted lines, the rename line holds only the file names, not full
        ' paths
        Assert.True(Listed("File renamed from: a.txt to: b.txt " & Today.ToShortDateString))
        File.Delete(Path.Combine(folder, "b.txt"))
        Assert.True(Listed("File Deleted: " & Path.Combine(folder, "b.txt") & " " & Today.ToShortDateString))
    End Sub

    <Fact>
    Public Sub WritingToAFileListsItAsChanged()
        Dim folder = WatchNewFolder()
        File.WriteAllText(Path.Combine(folder, "a.txt"), "")
        File.AppendAllText(Path.Combine(folder, "a.txt"), "more")
        Assert.True(Listed("File Changed: " & Path.Combine(folder, "a.txt") & " "))
    End Sub

    <Fact>
    Public Sub SubFoldersAreWatchedOnlyWhenChecked()
        Dim folder = WatchNewFolder()
        Directory.CreateDirectory(Path.Combine(folder, "sub"))
        File.WriteAllText(Path.Combine(folder, "sub", "a.txt"), "")
        File.WriteAllText(Path.Combine(folder, "b.txt"), "")
        Assert.True(Listed("File Created: " & Path.Combine(folder, "b.txt")))
        ' a.txt in sub was written before b.txt, so once b.txt is listed an event for it would be
        ' expected too if sub were watched
        Assert.DoesNotContain("a.txt", form.txtFileEvents.Text)
        form.btnStop.PerformClick()
        ' the check box is only enabled while stopped, so the setting is changed between Stop and
        ' Start
        form.chkSubFolders.Checked = True
        form.btnStart.PerformClick()
        File.WriteAllText(Path.Combine(folder, "sub", "c.txt"), "")
        Assert.True(Listed("File Created: " & Path.Combine(folder, "sub", "c.txt")))
    End Sub

    <Fact>
    Public Sub SilentModeAppendsToTheLogFileAndNotToTheList()
        Dim logFile = ConfigurationManager.AppSettings("LogFileName")
        ' the log is reset to one known line, so the program's append can be checked after it
        File.WriteAllText(logFile, "earlier line" & Environment.NewLine)
        Dim folder = WatchNewFolder(silent:=True)
        File.WriteAllText(Path.Combine(folder, "a.txt"), "")
        'the log is read only once it has grown, since a reader can make Mono refuse the program's write
        Assert.True(WaitFor(Function() New FileInfo(logFile).Length > "earlier line".Length + 2))
        ' a further second lets the program's write finish before the log is read
        WaitFor(Function() False, 1)
        Assert.StartsWith("earlier line" & Environment.NewLine & "File Created: " & Path.Combine(folder, "a.txt") & " ", File.ReadAllText(logFile))
        Assert.Equal("", form.txtFileEvents.Text)
    End Sub

    <Fact>
    Public Sub StopWatchingListsNoMoreFiles()
        Dim folder = WatchNewFolder()
        form.btnStop.PerformClick()
        Assert.True(form.btnStart.Enabled)
        Assert.False(form.btnStop.Enabled)
        Assert.True(form.chkSubFolders.Enabled)
        File.WriteAllText(Path.Combine(folder, "a.txt"), "")
        ' missing events can only be checked after waiting, so one second is given for a stray one
        ' to show up
        WaitFor(Function() False, 1)
        Assert.Equal("", form.txtFileEvents.Text)
    End Sub

    <Fact>
    Public Sub WatchingStopsWhenThePathDropsAndStartsAgainWhenItComesBack()
        Dim folder = WatchNewFolder()
        ' once the folder is moved away the path can't be reached, and the form is expected to
        ' stop watching and enable Start again within 10 seconds
        Directory.Move(folder, folder & ".away")
        Assert.True(WaitFor(Function() form.btnStart.Enabled, 10))
        Assert.False(form.btnStop.Enabled)
        Directory.Move(folder & ".away", folder)
        ' Stop being enabled again means watching has restarted by itself, and the new file below
        ' shows that watching actually works
        Assert.True(WaitFor(Function() form.btnStop.Enabled, 10))
        File.WriteAllText(Path.Combine(folder, "a.txt"), "")
        Assert.True(Listed("File Created: " & Path.Combine(folder, "a.txt")))
    End Sub
End Class
