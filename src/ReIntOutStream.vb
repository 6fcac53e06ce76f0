Public Class ReIntOutStream    '引擎进程的输入输出管道
    Private WithEvents Proc As New Process
    ' Lines are read on another thread and handed to the thread that created the pipe through
    ' its message loop, so ReadLine is raised where the window's controls live.
    Private Sync As New WindowsFormsSynchronizationContext

    Event ReadLine(ByVal mInfo As String)

    Sub New(ByVal Arguments As String, ByVal FileName As String, ByVal RedirectInput As Boolean, ByVal RedirectOutput As Boolean)
        Proc.StartInfo = New ProcessStartInfo(FileName, Arguments)
        Proc.StartInfo.UseShellExecute = False
        Proc.StartInfo.CreateNoWindow = True
        Proc.StartInfo.RedirectStandardInput = RedirectInput
        Proc.StartInfo.RedirectStandardOutput = RedirectOutput
        Proc.Start()
        If RedirectOutput Then Proc.BeginOutputReadLine()
    End Sub

    Sub SendCommand(ByVal Command As String)
        Proc.StandardInput.WriteLine(Command)
    End Sub

    Private Sub Proc_OutputDataReceived(ByVal sender As Object, ByVal e As DataReceivedEventArgs) Handles Proc.OutputDataReceived
        If e.Data IsNot Nothing Then Sync.Post(AddressOf OnReadLine, e.Data)
    End Sub

    Private Sub OnReadLine(ByVal mInfo As Object)
        RaiseEvent ReadLine(mInfo)
    End Sub
End Class
