Imports System.Collections.Concurrent
Imports System.Reflection
Imports System.Runtime.ExceptionServices
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs test bodies on one long-lived STA thread, as the program runs on one UI thread, and
''' answers the dialogs they open the way a user would.
''' </summary>
Public Module Ui

    Private ReadOnly work As New BlockingCollection(Of Action)
    Private uiThread As Thread

    Public Sub Run(ByVal body As Action)
        If uiThread Is Nothing Then
            uiThread = New Thread(Sub()
                                      For Each item As Action In work.GetConsumingEnumerable()
                                          item()
                                      Next
                                  End Sub)
            uiThread.IsBackground = True
            uiThread.SetApartmentState(ApartmentState.STA)
            uiThread.Start()
        End If
        Dim failure As Exception = Nothing
        Dim done As New ManualResetEventSlim
        work.Add(Sub()
                     Try
                         body()
                     Catch ex As Exception
                         failure = ex
                     End Try
                     done.Set()
                 End Sub)
        If Not done.Wait(TimeSpan.FromSeconds(CDbl(If(Environment.GetEnvironmentVariable("UI_TIMEOUT"), "240")))) Then Throw New TimeoutException("UI work did not finish")
        If failure IsNot Nothing Then ExceptionDispatchInfo.Capture(failure).Throw()
    End Sub

    ''' <summary>Pumps messages for the given time.</summary>
    Public Sub Pump(Optional ByVal milliseconds As Integer = 50)
        Dim until As Date = Now.AddMilliseconds(milliseconds)
        Do
            Application.DoEvents()
            Thread.Sleep(5)
        Loop While Now < until
    End Sub

    Private Declare Function XOpenDisplay Lib "libX11.so.6" (ByVal name As IntPtr) As IntPtr
    Private Declare Function XCloseDisplay Lib "libX11.so.6" (ByVal display As IntPtr) As Integer
    Private Declare Function XKeysymToKeycode Lib "libX11.so.6" (ByVal display As IntPtr, ByVal keysym As ULong) As Byte
    Private Declare Function XTestFakeMotionEvent Lib "libXtst.so.6" (ByVal display As IntPtr, ByVal screen As Integer, ByVal x As Integer, ByVal y As Integer, ByVal delay As ULong) As Integer
    Private Declare Function XTestFakeButtonEvent Lib "libXtst.so.6" (ByVal display As IntPtr, ByVal button As UInteger, ByVal press As Integer, ByVal delay As ULong) As Integer
    Private Declare Function XTestFakeKeyEvent Lib "libXtst.so.6" (ByVal display As IntPtr, ByVal keycode As UInteger, ByVal press As Integer, ByVal delay As ULong) As Integer

    ''' <summary>A real left click at a screen point, through the X server (XTest) as a user's mouse gives it.</summary>
    Public Sub RealClick(ByVal screenPoint As Drawing.Point)
        RealInput(Sub(d)
                      XTestFakeMotionEvent(d, -1, screenPoint.X, screenPoint.Y, 0)
                      XTestFakeButtonEvent(d, 1, 1, 0)
                      XTestFakeButtonEvent(d, 1, 0, 0)
                  End Sub)
    End Sub

    ''' <summary>A real press of the key with this X keysym, through the X server (XTest).</summary>
    Public Sub RealKey(ByVal keysym As ULong)
        RealInput(Sub(d)
                      Dim keycode As Byte = XKeysymToKeycode(d, keysym)
                      XTestFakeKeyEvent(d, keycode, 1, 0)
                      XTestFakeKeyEvent(d, keycode, 0, 0)
                  End Sub)
    End Sub

    ''' <summary>Sends input on a display connection of its own, then pumps messages.</summary>
    Private Sub RealInput(ByVal send As Action(Of IntPtr))
        Dim d As IntPtr = XOpenDisplay(IntPtr.Zero)
        send(d)
        XCloseDisplay(d)
        Pump(300)
    End Sub

    ''' <summary>The text a Mono message box shows, or the form's caption for other forms.</summary>
    Public Function DialogText(ByVal f As Form) As String
        Dim fld As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
        If fld IsNot Nothing Then Return CStr(fld.GetValue(f))
        Dim more As FieldInfo = f.GetType().GetField("_txtMore", BindingFlags.NonPublic Or BindingFlags.Instance)
        If more IsNot Nothing Then Return CType(more.GetValue(f), Control).Text
        Return f.Text
    End Function

    Public Function FindButton(ByVal parent As Control, ByVal text As String) As Button
        For Each c As Control In parent.Controls
            If TypeOf c Is Button AndAlso c.Text.Replace("&", "") = text Then Return CType(c, Button)
            Dim inner As Button = FindButton(c, text)
            If inner IsNot Nothing Then Return inner
        Next
        Return Nothing
    End Function

    ''' <summary>Calls a private handler or method of an object by name, as its menu or button would.</summary>
    Public Function CallPrivate(ByVal target As Object, ByVal name As String, ParamArray args() As Object) As Object
        Dim m As MethodInfo = target.GetType().GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.Static)
        If m Is Nothing Then Throw New MissingMethodException(target.GetType().Name, name)
        Try
            Return m.Invoke(target, args)
        Catch ex As TargetInvocationException
            ExceptionDispatchInfo.Capture(ex.InnerException).Throw()
            Return Nothing
        End Try
    End Function

    ''' <summary>A field or property of an object by name (WithEvents controls are properties).</summary>
    Public Function GetField(ByVal target As Object, ByVal name As String) As Object
        Const flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.IgnoreCase
        Dim p As PropertyInfo = target.GetType().GetProperty(name, flags)
        If p IsNot Nothing Then Return p.GetValue(target, Nothing)
        Return target.GetType().GetField(name, flags).GetValue(target)
    End Function

End Module

''' <summary>
''' While alive, answers each dialog that opens over the test: the first rule whose text (caption
''' or message) contains its key acts on the dialog. Every dialog seen is recorded in Seen.
''' </summary>
Public Class DialogAnswerer
    Implements IDisposable

    Private ReadOnly timer As New System.Windows.Forms.Timer With {.Interval = 50}
    Private ReadOnly rules As New List(Of KeyValuePair(Of String, Action(Of Form)))
    Private ReadOnly handled As New HashSet(Of Form)
    Public ReadOnly Seen As New List(Of String)

    Public Sub New()
        AddHandler timer.Tick, AddressOf Tick
        timer.Start()
    End Sub

    ''' <summary>Answers a dialog whose caption or message holds key by pressing the button.</summary>
    Public Function Press(ByVal key As String, ByVal button As String) As DialogAnswerer
        Return Answer(key, Sub(f)
                               Dim b As Button = FindButton(f, button)
                               If b Is Nothing Then Throw New InvalidOperationException("No button " & button & " on " & f.Text)
                               b.PerformClick()
                           End Sub)
    End Function

    Public Function Answer(ByVal key As String, ByVal act As Action(Of Form)) As DialogAnswerer
        rules.Add(New KeyValuePair(Of String, Action(Of Form))(key, act))
        Return Me
    End Function

    Private Sub Tick(ByVal sender As Object, ByVal e As EventArgs)
        If Environment.GetEnvironmentVariable("UI_TRACE") IsNot Nothing Then
            For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                IO.File.AppendAllText("/tmp/uitrace.txt", Now.ToString("HH:mm:ss.fff") & " " & f.GetType().Name & " [" & f.Text & "] modal=" & f.Modal & " vis=" & f.Visible & " " & DialogText(f) & vbLf)
            Next
        End If
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If handled.Contains(f) OrElse Not f.Visible OrElse Not f.Modal Then Continue For
            Dim text As String = f.Text & vbLf & DialogText(f)
            For Each rule In rules
                If text.Contains(rule.Key) Then
                    handled.Add(f)
                    Seen.Add(text)
                    timer.Stop()
                    Try
                        rule.Value.Invoke(f)
                    Finally
                        timer.Start()
                    End Try
                    Exit For
                End If
            Next
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        timer.Stop()
        timer.Dispose()
    End Sub
End Class
