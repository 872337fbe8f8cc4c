Imports System.Collections.Concurrent
Imports System.IO
Imports System.Net
Imports System.Reflection
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs the forms on one thread of their own, as the program does, reaches their private state
''' by reflection, and starts the built programs under Mono.
''' </summary>
Module UI
    Private ReadOnly work As New BlockingCollection(Of Action)
    Private ReadOnly worker As Thread = StartWorker()

    Private Function StartWorker() As Thread
        Dim t As New Thread(Sub()
                                Application.SetUnhandledExceptionMode(UnhandledExceptionMode.ThrowException)
                                For Each item As Action In work.GetConsumingEnumerable()
                                    item()
                                Next
                            End Sub)
        t.IsBackground = True
        t.SetApartmentState(ApartmentState.STA)
        t.Start()
        Return t
    End Function

    ''' <summary>Runs the action on the forms' thread and rethrows what it throws.</summary>
    Public Sub Run(ByVal action As Action)
        Dim failure As Exception = Nothing
        Using done As New ManualResetEventSlim
            work.Add(Sub()
                         Try
                             action()
                         Catch ex As Exception
                             failure = ex
                         End Try
                         done.Set()
                     End Sub)
            done.Wait()
        End Using
        If failure IsNot Nothing Then Throw New Exception(failure.ToString(), failure)
    End Sub

    ''' <summary>Lets the timers and messages run until the condition holds or the time is up.</summary>
    Public Function Pump(ByVal milliseconds As Integer, Optional ByVal condition As Func(Of Boolean) = Nothing) As Boolean
        Dim until As Date = Now.AddMilliseconds(milliseconds)
        While Now < until
            Application.DoEvents()
            If condition IsNot Nothing AndAlso condition() Then Return True
            Thread.Sleep(5)
        End While
        Return False
    End Function

    Public Function GetField(ByVal target As Object, ByVal name As String) As Object
        Return target.GetType().GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(target)
    End Function

    Public Sub SetField(ByVal target As Object, ByVal name As String, ByVal value As Object)
        target.GetType().GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(target, value)
    End Sub

    ''' <summary>Raises an event the way Windows Forms does, through the control's On... method.</summary>
    Public Sub Raise(ByVal target As Control, ByVal onMethod As String, ByVal args As EventArgs)
        target.GetType().GetMethod(onMethod, BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, New Type() {args.GetType()}, Nothing).Invoke(target, New Object() {args})
    End Sub

    Public Sub Key(ByVal target As Control, ByVal keyData As Keys)
        Raise(target, "OnKeyDown", New KeyEventArgs(keyData))
    End Sub

    ''' <summary>The colours that the screen shows inside the control's client area.</summary>
    Public Function Pixels(ByVal target As Control) As Color()
        Dim area As Rectangle = target.RectangleToScreen(target.ClientRectangle)
        Dim found As New List(Of Color)
        Using shot As New Bitmap(area.Width, area.Height)
            Using g As Graphics = Graphics.FromImage(shot)
                g.CopyFromScreen(area.Location, Point.Empty, area.Size)
            End Using
            For y As Integer = 0 To area.Height - 1
                For x As Integer = 0 To area.Width - 1
                    found.Add(shot.GetPixel(x, y))
                Next
            Next
        End Using
        Return found.ToArray()
    End Function

    Public Function StartProgram(ByVal exe As String, ByVal args As String) As Process
        Return Process.Start(New ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, exe) & """ " & args) With {.UseShellExecute = False, .RedirectStandardOutput = True})
    End Function

    ''' <summary>Runs the built program for the test, and ends it if the test leaves it running.</summary>
    Public Sub WithProgram(ByVal args As String, ByVal test As Action(Of Process))
        Using program As Process = StartProgram("telbeNo.exe", args)
            Try
                test(program)
            Finally
                If Not program.HasExited Then program.Kill()
            End Try
        End Using
    End Sub

    Public Function Xdotool(ByVal args As String) As String
        Using p As Process = Process.Start(New ProcessStartInfo("timeout", "20 xdotool " & args) With {.UseShellExecute = False, .RedirectStandardOutput = True})
            Dim output As String = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            Return output.Trim()
        End Using
    End Function
End Module

''' <summary>
''' Each test starts from the default settings and the program's start-up globals, and leaves no
''' form behind. Requests go to a closed loopback port unless a test points them elsewhere.
''' </summary>
Public MustInherit Class FormTest
    Implements IDisposable

    Protected Sub New()
        telbeNo.modMain.ScreenSaverMode = False
        telbeNo.modMain.previewHwnd = IntPtr.Zero
        telbeNo.modMain.WINDOW_TITLE = "caldenia.co.uk Snow"
        telbeNo.My.MySettings.Default.Reset()
        WebRequest.DefaultWebProxy = New WebProxy("127.0.0.1", 9)
    End Sub

    ''' <summary>Saves the settings that the test changes and hands back the program's frmMain.</summary>
    Friend Function Prepare(ByVal setup As Action(Of telbeNo.My.MySettings)) As telbeNo.frmMain
        setup(telbeNo.My.MySettings.Default)
        telbeNo.My.MySettings.Default.Save()
        Return telbeNo.My.MyProject.Forms.frmMain
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        UI.Run(Sub()
                   telbeNo.My.MyProject.Forms.frmOptions = Nothing
                   telbeNo.My.MyProject.Forms.frmMain = Nothing
                   ' Lets the windows go from the screen before the next test looks at it.
                   UI.Pump(200)
               End Sub)
    End Sub
End Class
