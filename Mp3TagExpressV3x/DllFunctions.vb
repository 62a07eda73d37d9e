Option Strict Off
Option Explicit On

Imports System
Imports System.Reflection
Module DllFunctions
    'Subclassing DLL Calls

    '=================================================================================================
    'Subroutine Purpose:"Registers Any Passed .DLL"
    '**************************************************************
    'Subroutine Caller: Any other external subroutine, function or event driven procedure

    'Object Dependencies:
    '   Referenced Methods: MsgBox
    '   Referenced Objects: Process
    '***************************************************************

    Public Function RegisterDLL(ByVal strDllName As String) As Boolean
        Dim strDllNameArguement As String

        ' Quoting keeps a path with spaces as one regsvr32 argument.
        strDllNameArguement = vbQuote & strDllName & vbQuote

        Try
            Using MyRegProc As New Process()
            MyRegProc.StartInfo.FileName = "regsvr32.exe"
            ' /s suppresses regsvr32's own message boxes, so the outcome is known only from the
            ' exit code.
            MyRegProc.StartInfo.Arguments = "/s " & strDllNameArguement
            MyRegProc.Start()
            ' Loop in order to let VB react. Otherwise, until the Shell
            ' completes execution, Windows won't allow entry to VB IDE.
            Do Until MyRegProc.HasExited
                ' Pumping messages lets other UI events, including another call to this function,
                ' run while regsvr32 works.
                System.Windows.Forms.Application.DoEvents()
            Loop
            ' Any nonzero exit code counts as failure; only exit code 0 returns True.
            If MyRegProc.ExitCode <> 0 Then
                MsgBox("Error Registering: " & strDllName)
                Return False
            Else
                Return True
            End If
            End Using
        Catch ex As Exception
            MsgBox("Error Registering DLL: " & ex.Message)
            Return False
        End Try
    End Function

    Public Function UnRegisterDLL(ByVal strDllName As String) As Boolean
        Dim strDllNameArguement As String = vbQuote & strDllName & vbQuote
        Try
            Using MyRegProc As New Process()
            MyRegProc.StartInfo.FileName = "regsvr32.exe"
            ' /u unregisters; as with RegisterDLL, any nonzero exit code counts as failure.
            MyRegProc.StartInfo.Arguments = "/u /s " & strDllNameArguement
            MyRegProc.Start()
            ' Loop in order to let VB react. Otherwise, until the Shell
            ' completes execution, Windows won't allow entry to VB IDE.
            Do Until MyRegProc.HasExited
                System.Windows.Forms.Application.DoEvents()
            Loop
            If MyRegProc.ExitCode <> 0 Then
                MsgBox("Error Registering: " & strDllName)
                Return False
            Else
                Return True
            End If
            End Using
        Catch ex As Exception
            MsgBox("Error Registering DLL: " & ex.Message)
            Return False
        End Try
    End Function

End Module
