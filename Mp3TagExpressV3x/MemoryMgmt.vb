Public Class MemoryMgmt
    ''' <summary>
    ''' Passing -1 for both sizes asks Windows to trim the process working set as far as it can.
    ''' </summary>
    Private Declare Function SetProcessWorkingSetSize Lib "kernel32.dll" (ByVal process As IntPtr, ByVal minimumWorkingSetSize As Integer, ByVal maximumWorkingSetSize As Integer) As Integer
    Public Shared Sub FlushMemory()
        'Purpose: Trigger GC to collect previousy freed objects, and free as much memory as possible. (Frees working set as well as GC heap)
        '               No need to implement IDisposible pattern or explicitly use Dispose() if this is used religiously.
        Try
            'Tell GC (Garbage Collector) to run
            GC.Collect()

            'Tell GC to clean up resources recorded for FINALIZATION (can release more finalizable resources if it ran for last operation)
            GC.WaitForPendingFinalizers()

            ' The call is made only on NT-based Windows.
            If System.Environment.OSVersion.Platform = PlatformID.Win32NT Then
                'Free working set (Same action as if doing Ctrl-Alt-Delete, ending process, and looking in Task Manager)
                'When using NT (Won't do anything if called with Win95/98/ME/SE)
                SetProcessWorkingSetSize(System.Diagnostics.Process.GetCurrentProcess.Handle, -1, -1)
            End If

        Catch ex As Exception
            ' Failures are shown to the user and not rethrown.
            MsgBox("Failure running Garbage Collection:" & vbCrLf & ex.Message)

        End Try
    End Sub

End Class
