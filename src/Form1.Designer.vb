Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents txtFolderToWatch As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnStart As System.Windows.Forms.Button
    Friend WithEvents btnStop As System.Windows.Forms.Button
    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents txtFileEvents As System.Windows.Forms.TextBox
    Friend WithEvents chkSubFolders As System.Windows.Forms.CheckBox
    Friend WithEvents fbdBrowserFolders As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents chkSilentMode As System.Windows.Forms.CheckBox

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.txtFileEvents = New System.Windows.Forms.TextBox
        Me.txtFolderToWatch = New System.Windows.Forms.TextBox
        Me.btnBrowse = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.btnStart = New System.Windows.Forms.Button
        Me.btnStop = New System.Windows.Forms.Button
        Me.btnExit = New System.Windows.Forms.Button
        Me.chkSubFolders = New System.Windows.Forms.CheckBox
        Me.fbdBrowserFolders = New System.Windows.Forms.FolderBrowserDialog
        Me.chkSilentMode = New System.Windows.Forms.CheckBox
        Me.SuspendLayout()
        '
        'txtFileEvents
        '
        Me.txtFileEvents.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtFileEvents.Location = New System.Drawing.Point(0, 64)
        Me.txtFileEvents.Multiline = True
        Me.txtFileEvents.Name = "txtFileEvents"
        Me.txtFileEvents.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtFileEvents.Size = New System.Drawing.Size(472, 536)
        Me.txtFileEvents.TabIndex = 0
        '
        'txtFolderToWatch
        '
        Me.txtFolderToWatch.Location = New System.Drawing.Point(0, 8)
        Me.txtFolderToWatch.Name = "txtFolderToWatch"
        Me.txtFolderToWatch.Size = New System.Drawing.Size(320, 20)
        Me.txtFolderToWatch.TabIndex = 1
        '
        'btnBrowse
        '
        Me.btnBrowse.Location = New System.Drawing.Point(328, 8)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(24, 16)
        Me.btnBrowse.TabIndex = 2
        Me.btnBrowse.Text = "..."
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(360, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 16)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Browse Folder"
        '
        'btnStart
        '
        Me.btnStart.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnStart.Location = New System.Drawing.Point(480, 72)
        Me.btnStart.Name = "btnStart"
        Me.btnStart.Size = New System.Drawing.Size(80, 32)
        Me.btnStart.TabIndex = 4
        Me.btnStart.Text = "Start Watching"
        '
        'btnStop
        '
        Me.btnStop.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnStop.Location = New System.Drawing.Point(480, 120)
        Me.btnStop.Name = "btnStop"
        Me.btnStop.Size = New System.Drawing.Size(80, 32)
        Me.btnStop.TabIndex = 5
        Me.btnStop.Text = "Stop Watching"
        '
        'btnExit
        '
        Me.btnExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnExit.Location = New System.Drawing.Point(488, 576)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(75, 23)
        Me.btnExit.TabIndex = 6
        Me.btnExit.Text = "Exit"
        '
        'chkSubFolders
        '
        Me.chkSubFolders.Location = New System.Drawing.Point(448, 0)
        Me.chkSubFolders.Name = "chkSubFolders"
        Me.chkSubFolders.Size = New System.Drawing.Size(128, 32)
        Me.chkSubFolders.TabIndex = 7
        Me.chkSubFolders.Text = "Include SubFolders?"
        '
        'chkSilentMode
        '
        Me.chkSilentMode.Location = New System.Drawing.Point(152, 40)
        Me.chkSilentMode.Name = "chkSilentMode"
        Me.chkSilentMode.Size = New System.Drawing.Size(240, 24)
        Me.chkSilentMode.TabIndex = 8
        Me.chkSilentMode.Text = "Silent Mode to Log File"
        '
        'Form1
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(568, 605)
        Me.Controls.Add(Me.chkSilentMode)
        Me.Controls.Add(Me.chkSubFolders)
        Me.Controls.Add(Me.btnExit)
        Me.Controls.Add(Me.btnStop)
        Me.Controls.Add(Me.btnStart)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnBrowse)
        Me.Controls.Add(Me.txtFolderToWatch)
        Me.Controls.Add(Me.txtFileEvents)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Form1"
        Me.Text = "Folder Watcher"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
