Imports System.Collections.Specialized
Imports System.Configuration
Imports System.IO


Public Class Form1

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Control.CheckForIllegalCrossThreadCalls = False

    End Sub

    'declare the advancedfilesystemwatcher class
    Private WithEvents myfswFileWatcher As AdvancedFileSystemWatcher

    'window form has been loaded
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            'disable the stop button since we have not started to watch yet
            btnStop.Enabled = False
            'load settings from the config file
            Dim oWatcherSettings As NameValueCollection
            oWatcherSettings = ConfigurationSettings.AppSettings
            ' A missing key leaves the box empty, so Start then shows the warning.
            txtFolderToWatch.Text = oWatcherSettings.Get("PathToWatch")
            ' The setting must hold text Visual Basic can convert to Boolean, such as True or
            ' False. It is converted implicitly here.
            chkSubFolders.Checked = oWatcherSettings.Get("IncludeSubFolders")
            chkSilentMode.Checked = oWatcherSettings.Get("SilentMode")

            'clean up
            oWatcherSettings = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    'browse button has been clicked
    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        Try
            'show the dialog
            If fbdBrowserFolders.ShowDialog() = DialogResult.OK Then
                'set the folder selected to the textbox
                txtFolderToWatch.Text = fbdBrowserFolders.SelectedPath
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    'btnStart has been clicked
    Private Sub btnStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStart.Click

        Try
            'call the start watch function
            StartFileSystemWatcher()
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    'btnStop has been clicked
    Private Sub btnStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStop.Click
        Try
            'call the stop watch function
            StopFileSystemWatcher()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    'start watching the folders
    Private Sub StartFileSystemWatcher()

        ' Any exception raised while setting up is shown here. Because the button toggles come
        ' last, a failure part way leaves Start enabled and Stop disabled.
        Try
            'check that a fodler has actually been selected
            If txtFolderToWatch.Text.Trim.Length > 0 Then

                'set the filesystemwatcher to watch the selected folder
                myfswFileWatcher = New AdvancedFileSystemWatcher(5000)

                'set the events the watcher reacts to
                AddHandler myfswFileWatcher.Created, AddressOf OnCreated
                AddHandler myfswFileWatcher.Changed, AddressOf OnChanged
                AddHandler myfswFileWatcher.Deleted, AddressOf Ondeleted
                AddHandler myfswFileWatcher.Renamed, AddressOf OnRenamed

                'set the path to watch
                myfswFileWatcher.Path = txtFolderToWatch.Text

                'set if the events should only happen on the current, or include subfolders
                If chkSubFolders.Checked = True Then
                    myfswFileWatcher.IncludeSubdirectories = True
                Else
                    myfswFileWatcher.IncludeSubdirectories = False
                End If

                'begin watching
                myfswFileWatcher.EnableRaisingEvents = True

                'set button status
                chkSubFolders.Enabled = False
                ' Start stays disabled while a watcher runs, because each Start builds a new
                ' watcher and attaches the handlers again.
                btnStop.Enabled = True
                btnStart.Enabled = False
            Else
                'if no folder is selected, present the warning and exit this function
                MessageBox.Show("Folder to watch is not Set", "No Folder Set", MessageBoxButtons.OK)
                Exit Sub
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Folder Not Watched", MessageBoxButtons.OK)
        End Try
    End Sub

    'stop watching the folders
    Private Sub StopFileSystemWatcher()
        ' This relies on a watcher having been created by a successful start; the Stop button is
        ' enabled only after that. The watcher object is kept, and the next start replaces it.
        Try
            'stop the watch events
            myfswFileWatcher.EnableRaisingEvents = False
            chkSubFolders.Enabled = True
            btnStart.Enabled = True
            btnStop.Enabled = False
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    'file changed event
    Public Sub OnChanged(ByVal source As Object, ByVal e As FileSystemEventArgs)
        Try
            If chkSilentMode.Checked = True Then
                WriteSilentLog("File Changed: " & e.FullPath & " " & Now.ToString)
            Else
                If Me.InvokeRequired Then
                    Dim d As New updatetextbox(AddressOf updateTextboxHandler)
                    Me.Invoke(d, New Object() {"File Changed: " & e.FullPath & " " & Now.ToString & vbNewLine})
                Else
                    updateTextboxHandler("File Changed: " & e.FullPath & " " & Now.ToString & vbNewLine)
                End If
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    'file created event
    Public Sub OnCreated(ByVal source As Object, ByVal e As FileSystemEventArgs)

        Try
            ' Silent mode is checked on every event, so toggling it while watching switches
            ' between the log file and the list at once.
            If chkSilentMode.Checked = True Then
                WriteSilentLog("File Created: " & e.FullPath & " " & Now.ToString)
            Else
                'if the invoke method is called, the underlying control was created on a thread 
                'other than the thread on which the control was created.
                If Me.InvokeRequired Then
                    'we need to create a delegate that will be invoke, it needs to match the method
                    'that will update the textbox, which is an updatetextbox method that accepts a string
                    'therefore, create a delegate with the signature
                    Dim d As New updatetextbox(AddressOf updateTextboxHandler)
                    ' Invoke waits until the UI thread has appended the line, so the watcher
                    ' thread is held for that time.
                    Me.Invoke(d, New Object() {"File Created: " & e.FullPath & " " & Now.ToString & vbNewLine})
                Else
                    'else, has been called by the application thread, no issue, call back the updatebox method
                    updateTextboxHandler("File Created: " & e.FullPath & " " & Now.ToString & vbNewLine)
                End If
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    'file deleted event
    Public Sub Ondeleted(ByVal source As Object, ByVal e As FileSystemEventArgs)
        Try
            If chkSilentMode.Checked = True Then
                WriteSilentLog("File Deleted: " & e.FullPath & " " & Now.ToString)
            Else
                If Me.InvokeRequired Then
                    Dim d As New updatetextbox(AddressOf updateTextboxHandler)
                    Me.Invoke(d, New Object() {"File Deleted: " & e.FullPath & " " & Now.ToString & vbNewLine})
                Else
                    'else, has been called by the application thread, no issue, call back the updatebox method
                    updateTextboxHandler("File Deleted: " & e.FullPath & " " & Now.ToString & vbNewLine)
                End If
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    'file renamed event
    Public Sub OnRenamed(ByVal source As Object, ByVal e As RenamedEventArgs)

        Try

            If chkSilentMode.Checked = True Then
                ' OldName and Name are relative to the watched path, unlike the FullPath written
                ' for created and deleted files.
                WriteSilentLog("File renamed from: " & e.OldName & " to: " & e.Name & " " & Now.ToString)
            Else
                If Me.InvokeRequired Then
                    Dim d As New updatetextbox(AddressOf updateTextboxHandler)
                    Me.Invoke(d, New Object() {"File renamed from: " & e.OldName & " to: " & e.Name & " " & Now.ToString & vbNewLine})
                Else
                    'else, has been called by the application thread, no issue, call back the updatebox method
                    updateTextboxHandler("File renamed from: " & e.OldName & " to: " & e.Name & " " & Now.ToString & vbNewLine)
                End If
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    'exit button clicked
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
        Me.Dispose()
    End Sub

    'function that writes the log information to a file if the silent mode checkbox is checked
    Private Sub WriteSilentLog(ByVal strTexttoWrite As String)
        'get the log file name from the config file
        Dim strfsLogFileName As String
        ' The log file name is read from the configuration on every write. A relative name
        ' resolves against the current directory.
        strfsLogFileName = ConfigurationSettings.AppSettings.Get("LogFileName")

        ' create the log file pointer
        Dim fsLogFile As FileStream = New FileStream(strfsLogFileName, FileMode.OpenOrCreate, FileAccess.Write)
        ' Closing the writer below also closes fsLogFile. The file is opened and closed once per
        ' event.
        Dim swLogWriter As StreamWriter = New StreamWriter(fsLogFile)

        'write the file to the file
        swLogWriter.BaseStream.Seek(0, SeekOrigin.End)
        ' OpenOrCreate starts at position 0. The seek to the end above makes this append instead
        ' of overwriting earlier entries.
        swLogWriter.WriteLine(strTexttoWrite)

        'close the log file
        swLogWriter.Close()

    End Sub

    'silent mode checkbox changed
    Private Sub chkSilentMode_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSilentMode.CheckedChanged
        ' In silent mode the list is disabled, because events go only to the log file.
        If chkSilentMode.Checked = True Then
            txtFileEvents.Enabled = False
        Else
            txtFileEvents.Enabled = True
        End If
    End Sub

    'delegate used to update the text box should the events be called from a thread that 
    'was not the main application thread
    Private Delegate Sub updatetextbox(ByVal TextboxText As String)

    'code used to update the log function
    Private Sub updateTextboxHandler(ByVal TextboxText As String)
        txtFileEvents.AppendText(TextboxText)
    End Sub

    ''' <summary>
    ''' The watcher that raised this event is replaced by a new instance. The WithEvents field moves
    ''' this handler to it. A failed start shows its error, and an empty folder box shows the warning
    ''' instead of starting.
    ''' </summary>
    Private Sub myfswFileWatcher_NetworkPathAvailable(ByVal Message As String) Handles myfswFileWatcher.NetworkPathAvailable
        Try
            'if we get here, the network path is available
            'call the start sub to start watching for events on the selected folder
            StartFileSystemWatcher()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Stopping must come before Dispose, since StopFileSystemWatcher still uses the watcher. The
    ''' field keeps pointing at the disposed object until a later start assigns a new one.
    ''' </summary>
    Private Sub myfswFileWatcher_NetworkPathUnavailable(ByVal Message As String) Handles myfswFileWatcher.NetworkPathUnavailable
        Try
            'The path being watched is no longer available on the network.
            'stop watching until the path is available again.
            StopFileSystemWatcher()
            'destroy the watcher object because we can watch a new directory
            myfswFileWatcher.Dispose()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub


End Class
