'a filesystemwatcher that also checks, every given number of milliseconds, that the watched
'path (a network path) can still be reached
Public Class AdvancedFileSystemWatcher
    Inherits FileSystemWatcher

    'raised once when the watched path can be reached again
    Public Event NetworkPathAvailable(ByVal Message As String)
    'raised once when the watched path can no longer be reached
    Public Event NetworkPathUnavailable(ByVal Message As String)

    'the timer that checks the path
    Private tmrCheckPath As Threading.Timer
    'could the path be reached at the last check
    Private blnPathAvailable As Boolean = True

    Public Sub New(ByVal intCheckInterval As Integer)
        MyBase.New()
        'the check goes on after Dispose, until the path is available again
        tmrCheckPath = New Threading.Timer(AddressOf CheckPath, Nothing, intCheckInterval, intCheckInterval)
    End Sub

    'check that the watched path can be reached
    Private Sub CheckPath(ByVal state As Object)
        If Directory.Exists(Me.Path) Then
            If blnPathAvailable = False Then
                'the path is back: end the check here, since the watcher that replaces this one
                'checks for itself
                blnPathAvailable = True
                tmrCheckPath.Dispose()
                RaiseEvent NetworkPathAvailable("Path is available again: " & Me.Path)
            End If
        ElseIf blnPathAvailable = True Then
            blnPathAvailable = False
            RaiseEvent NetworkPathUnavailable("Path is not available: " & Me.Path)
        End If
    End Sub

End Class
