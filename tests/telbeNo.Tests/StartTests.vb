Imports System.Threading

''' <summary>
''' The four ways Windows starts a screensaver, each through the built program under Mono, since
''' closing ends its process.
''' </summary>
Public Class StartTests
    ''' <summary>
    ''' xdotool waits until a visible window's name matches this pattern, which is anchored so that
    ''' the title must be exactly the window title.
    ''' </summary>
    Private Const FindSnowWindow As String = "search --sync --onlyvisible --name ""^caldenia.co.uk Snow$"""

    <Fact>
    Public Sub NoArgumentOpensTheSnowWindowAndEscapeQuits()
        UI.WithProgram("", Sub(program)
                               Dim window As String = UI.Xdotool(FindSnowWindow)
                               Assert.NotEqual("", window)
                               ' Escape must end the process, not only close the window, within
                               ' ten seconds.
                               UI.Xdotool("key --window " & window & " Escape")
                               Assert.True(program.WaitForExit(10000))
                           End Sub)
    End Sub

    <Fact>
    Public Sub ScreensaverCoversTheScreenAndMouseMovementCloses()
        UI.WithProgram("/s", Sub(program)
                                 Dim window As String = UI.Xdotool(FindSnowWindow)
                                 ' The pause gives the window time to take its full-screen size
                                 ' before its geometry is read.
                                 Thread.Sleep(1000)
                                 Dim screen As Rectangle = Windows.Forms.Screen.PrimaryScreen.Bounds
                                 Assert.Contains("Geometry: " & screen.Width & "x" & screen.Height, UI.Xdotool("getwindowgeometry " & window))
                                 UI.Xdotool("key --window " & window & " r")
                                 ' A key press such as r must not end the screensaver.
                                 Assert.False(program.WaitForExit(1000))
                                 ' Ten moves of 10 pixels each along a diagonal stand for a user
                                 ' moving the mouse, which must end the program.
                                 For i As Integer = 1 To 10
                                     UI.Xdotool("mousemove " & 100 + 10 * i & " " & 100 + 10 * i)
                                     Thread.Sleep(100)
                                 Next
                                 Assert.True(program.WaitForExit(10000))
                             End Sub)
    End Sub

    <Fact>
    Public Sub PreviewDrawsIntoTheHostWindow()
        UI.Run(Sub()
                   Using host As New Form With {.BackColor = Color.White}
                       host.Show()
                       ' The handle goes as a second argument, so modMain finds nothing after "/p"
                       ' and reads the handle from args(1).
                       UI.WithProgram("/p " & host.Handle.ToInt64(), Sub(program)
                                                                          Dim half As Integer = host.ClientSize.Width * host.ClientSize.Height \ 2
                                                                          ' The host is white, so more than half its pixels
                                                                          ' turning dark shows that the program painted into
                                                                          ' it.
                                                                          Assert.True(UI.Pump(20000, Function() UI.Pixels(host).Count(Function(c) c.GetBrightness() < 0.1) > half))
                                                                      End Sub)
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub ConfigureOpensTheOptionsDialog()
        ' "/c" runs the options form directly, and that form must appear under its own title.
        UI.WithProgram("/c", Sub(program) Assert.NotEqual("", UI.Xdotool("search --sync --onlyvisible --name ""^Flakeworks Snow Options$""")))
    End Sub
End Class
