Imports System.Diagnostics

''' <summary>
''' The drive stand-in (stubs/drive) on a pseudo-terminal, started with the project's own script
''' and linked as a serial port that the program lists.
''' </summary>
Friend Class Drive
    Implements IDisposable

    Private Shared LinkNumber As Integer = 40
    Private ReadOnly Proc As Process
    Friend ReadOnly Port As String

    Friend Shared ReadOnly Property Root As String
        Get
            Dim d = New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
            Do Until File.Exists(Path.Combine(d.FullName, "SPIInterface.sln"))
                d = d.Parent
            Loop
            Return d.FullName
        End Get
    End Property

    ''' <summary>Starts the stand-in with its command line (identity, version, options).</summary>
    Friend Sub New(ParamArray args() As String)
        Me.New(Nothing, Nothing, args)
    End Sub

    ''' <summary>
    ''' On a port of its own, or on port (a board swapped on the same cable); with command in
    ''' place of the stand-in (socat's EXEC) when given.
    ''' </summary>
    Friend Sub New(port As String, command As String, args() As String)
        If port Is Nothing Then
            LinkNumber += 1
            port = "/dev/ttyUSB" & LinkNumber
        End If
        Me.Port = port
        Dim info As New ProcessStartInfo("bash") With {.UseShellExecute = False, .RedirectStandardError = command Is Nothing}
        If command Is Nothing Then
            info.Arguments = String.Format("""{0}"" {1} {2}", Path.Combine(Root, "stubs", "drive", "start-drive.sh"), Port, String.Join(" ", args))
        Else
            info.Arguments = String.Format("-c ""exec socat pty,raw,echo=0,link={0} EXEC:'{1}'""", Port, command)
        End If
        Proc = Process.Start(info)
        If command Is Nothing Then
            Do
                Dim line = Proc.StandardError.ReadLine()
                If line Is Nothing Then Throw New InvalidOperationException("the drive stand-in did not start")
                If line.Contains("drive ready") Then Exit Do
            Loop
        Else
            Do Until File.Exists(Port)
                Threading.Thread.Sleep(20)
            Loop
        End If
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not Proc.HasExited Then Proc.Kill()
        Proc.WaitForExit()
        ' Killed, socat leaves its link behind, pointing at a pseudo-terminal that others get later.
        File.Delete(Port)
    End Sub
End Class
