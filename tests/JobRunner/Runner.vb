Imports System.Reflection

''' <summary>
''' JobRunner.exe assembly type method [args...]: calls the public shared method with the string
''' arguments, in this process, and exits 0 when it returns (a job may end the process itself).
''' </summary>
Module Runner
    <STAThread>
    Function Main(ByVal args() As String) As Integer
        Dim t As Type = Assembly.LoadFrom(args(0)).GetType(args(1), True)
        Dim rest(args.Length - 4) As Object
        Array.Copy(args, 3, rest, 0, args.Length - 3)
        Try
            t.GetMethod(args(2)).Invoke(Nothing, rest)
        Catch ex As TargetInvocationException
            Console.Error.WriteLine(ex.InnerException.ToString())
            Return 1
        End Try
        Return 0
    End Function
End Module
