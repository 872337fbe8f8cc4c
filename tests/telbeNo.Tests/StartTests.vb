Imports System.Threading

''' <summary>
''' The four ways Windows starts a screensaver, each through the built program under Mono, since
''' closing ends its process.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub NoArgumentOpensTheSnowWindowAndEscapeQuits()
        Using program As Process = UI.StartProgram("telbeNo.exe", "")
            Try
                Dim window As String = UI.Xdotool("search --sync --onlyvisible --name ""^caldenia.co.uk Snow$""")
                UI.Xdotool("key --window " & window & " Escape")
                Assert.True(program.WaitForExit(10000))
            Finally
                If Not program.HasExited Then program.Kill()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub ScreensaverCoversTheScreenAndMouseMovementCloses()
        Using program As Process = UI.StartProgram("telbeNo.exe", "/s")
            Try
                Dim window As String = UI.Xdotool("search --sync --onlyvisible --name ""^caldenia.co.uk Snow$""")
                Thread.Sleep(1000)
                Dim screen As Rectangle = Windows.Forms.Screen.PrimaryScreen.Bounds
                Assert.Contains("Geometry: " & screen.Width & "x" & screen.Height, UI.Xdotool("getwindowgeometry " & window))
                UI.Xdotool("key --window " & window & " r")
                Assert.False(program.WaitForExit(1000))
                For i As Integer = 1 To 10
                    UI.Xdotool("mousemove " & 100 + 10 * i & " " & 100 + 10 * i)
                    Thread.Sleep(100)
                Next
                Assert.True(program.WaitForExit(10000))
            Finally
                If Not program.HasExited Then program.Kill()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub PreviewDrawsIntoTheHostWindow()
        UI.Run(Sub()
                   Using host As New Form With {.BackColor = Color.White}
                       host.Show()
                       Using program As Process = UI.StartProgram("telbeNo.exe", "/p " & host.Handle.ToInt64())
                           Try
                               Assert.True(UI.Pump(20000, Function() UI.Pixels(host).Count(Function(c) c.GetBrightness() < 0.1) > host.ClientSize.Width * host.ClientSize.Height \ 2))
                           Finally
                               program.Kill()
                           End Try
                       End Using
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub ConfigureOpensTheOptionsDialog()
        Using program As Process = UI.StartProgram("telbeNo.exe", "/c")
            Try
                Assert.NotEqual("", UI.Xdotool("search --sync --onlyvisible --name ""^Flakeworks Snow Options$"""))
            Finally
                program.Kill()
            End Try
        End Using
    End Sub
End Class
