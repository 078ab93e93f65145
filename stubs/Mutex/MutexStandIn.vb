' Stand-in for a named System.Threading.Mutex, whose name Mono does not share between processes, so
' a second start of the program would not find the first one's. Here a named mutex is a lock on a
' file in the temporary folder, held until the process ends. Only the members the program calls.
' Built into the program only when it is not built on Windows.
Imports Mono.Unix.Native

Namespace Global.System.Threading

    Public Class Mutex
        Private _path As String

        Public Sub New(ByVal initiallyOwned As Boolean, ByVal name As String)
            _path = IO.Path.Combine(IO.Path.GetTempPath(), name & ".mutex")
        End Sub

        ''' <summary>
        ''' True when this process now holds the name; it does not wait for another to let go.
        ''' </summary>
        Public Function WaitOne(ByVal millisecondsTimeout As Integer, ByVal exitContext As Boolean) As Boolean
            Dim fd As Integer = Syscall.open(_path, OpenFlags.O_CREAT Or OpenFlags.O_RDWR, FilePermissions.DEFFILEMODE)
            Return fd >= 0 AndAlso Syscall.lockf(fd, LockfCommand.F_TLOCK, 0) = 0
        End Function
    End Class

End Namespace
