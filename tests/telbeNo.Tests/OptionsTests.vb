Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports telbeNo

Public Class OptionsTests
    Inherits FormTest

    Private Function ShowOptions() As frmOptions
        ' Clearing the default instance makes the next read build a new frmOptions, so each test
        ' gets a form loaded from the current settings rather than one an earlier test changed or
        ' closed.
        telbeNo.My.MyProject.Forms.frmOptions = Nothing
        Dim options As frmOptions = telbeNo.My.MyProject.Forms.frmOptions
        options.Show()
        Return options
    End Function

    <Fact>
    Public Sub ConfigureShowsTheSavedSettingsAndOkSavesThemBack()
        UI.Run(Sub()
                   ' Configure mode is what makes the first button read Ok; in the O-key test,
                   ' opened from the snow window, it reads Apply instead.
                   modMain.ScreenSaverMode = True
                   Prepare(Sub(s)
                               s.snowAmount = 12345 : s.speed = 2 : s.direction = -20 : s.waviness = 30 : s.evaporation = 7
                               s.minimumHeight = 15 : s.heightVariance = 25 : s.snowSmoothness = 4
                               s.showText = False : s.displayFPS = True : s.displayText = "Hi"
                           End Sub)
                   Dim options As frmOptions = ShowOptions()
                   Assert.Equal({"Ok", "Cancel", "Hi"}, {options.Button1.Text, options.Button2.Text, options.sText.Text})
                   ' A stored speed of 2 shows as 6 on sSpeed, and saving turns 6 back into 2.0,
                   ' so the slider and the setting use different scales; direction and waviness
                   ' show as stored.
                   Assert.Equal({12345, 6, -20, 30}, {options.sSnowAmount.Value, options.sSpeed.Value, options.sDirection.Value, options.sWaviness.Value})
                   Assert.Equal({7D, 15D, 25D, 4D}, {options.sEvaporation.Value, options.sMinimumHeight.Value, options.sHeightVariance.Value, options.sSnowSmoothness.Value})
                   Assert.Equal({False, True, True, False}, {options.sShowText.Checked, options.sShowFPS.Checked, options.sDoesLay.Checked, options.sDebug.Visible})

                   options.sSnowAmount.Value = 500
                   ' The right button only reveals the Debug box.
                   UI.Raise(options.Button1, "OnMouseUp", New MouseEventArgs(MouseButtons.Right, 1, 5, 5, 0))
                   Assert.True(options.sDebug.Visible)
                   Assert.Equal(12345, telbeNo.My.MySettings.Default.snowAmount)
                   ' Ok acts on mouse-up, which tells left from right, so the test raises that
                   ' event rather than a click; a left release saves and closes the form.
                   UI.Raise(options.Button1, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
                   Assert.True(options.IsDisposed)
                   ' Reload rereads the stored settings, so the next checks see what was saved,
                   ' not only the values held in memory.
                   telbeNo.My.MySettings.Default.Reload()
                   Assert.Equal(500, telbeNo.My.MySettings.Default.snowAmount)
                   Assert.Equal(2.0, telbeNo.My.MySettings.Default.speed)
               End Sub)
    End Sub

    <Fact>
    Public Sub SnowfallLabelNamesTheBand()
        UI.Run(Sub()
                   Dim options As frmOptions = ShowOptions()
                   ' Each pair checks a band's lower edge or the value just below it: 1999 is
                   ' still a flurry while 2000 is light snow, and 39999 is still a blizzard while
                   ' 40000 whites out.
                   For Each band In {(1999, "Snow flurry"), (2000, "Light snow"), (5000, "Gentle snow"), (10000, "Heavy snow"),
                                     (20000, "Snow storm"), (30000, "Blizzard"), (39999, "Blizzard"), (40000, "White out"), (50000, "White out")}
                       options.sSnowAmount.Value = band.Item1
                       Assert.Equal(band.Item2, options.lSnowAmount.Text)
                       Assert.Equal(band.Item1.ToString(), options.ToolTip1.GetToolTip(options.sSnowAmount))
                   Next
               End Sub)
    End Sub

    <Fact>
    Public Sub WindTooltipsNameTheAngleAndWindyness()
        UI.Run(Sub()
                   Dim options As frmOptions = ShowOptions()
                   ' Negative angles read Left and positive ones Right, keeping the size; an angle
                   ' of 0 and a waviness of 0 each have their own text, while other waviness
                   ' values show as the bare number.
                   For Each angle In {(-30, "Left 30"), (30, "Right 30"), (0, "No wind direction")}
                       options.sDirection.Value = angle.Item1
                       Assert.Equal(angle.Item2, options.ToolTip1.GetToolTip(options.sDirection))
                   Next
                   For Each windyness In {(7, "7"), (0, "No wind")}
                       options.sWaviness.Value = windyness.Item1
                       Assert.Equal(windyness.Item2, options.ToolTip1.GetToolTip(options.sWaviness))
                   Next
               End Sub)
    End Sub

    <Fact>
    Public Sub SnowSettlesEnablesTheFourSettlingInputs()
        UI.Run(Sub()
                   Dim options As frmOptions = ShowOptions()
                   Dim inputs() As Control = {options.sSnowSmoothness, options.sEvaporation, options.sMinimumHeight, options.sHeightVariance}
                   ' Both states are set in turn, so neither result can come from the state the
                   ' form loaded with.
                   options.sDoesLay.Checked = False
                   Assert.All(inputs, Sub(c) Assert.False(c.Enabled))
                   options.sDoesLay.Checked = True
                   Assert.All(inputs, Sub(c) Assert.True(c.Enabled))
               End Sub)
    End Sub

    ''' <summary>Starts the update server from stubs/ on a free loopback port and sends requests to it.</summary>
    Private Function StartUpdateServer(ByVal newest As String) As Process
        ' Port 0 lets the system pick a free port, and the listener is stopped at once so that the
        ' server can bind that same port.
        Dim free As New TcpListener(IPAddress.Loopback, 0)
        free.Start()
        Dim port As Integer = CType(free.LocalEndpoint, IPEndPoint).Port
        free.Stop()
        Dim server As Process = UI.StartProgram("UpdateServer.exe", port & " " & newest)
        ' The server prints its Listening line only after it has started listening, so waiting for
        ' that line keeps the form from asking before the port accepts.
        server.StandardOutput.ReadLine()
        WebRequest.DefaultWebProxy = New WebProxy("127.0.0.1", port)
        Return server
    End Function

    <Fact>
    Public Sub UpdateLinkShowsOnlyWhenTheServerKnowsANewerVersion()
        ' The program's own informational version, so the second case makes the server's newest
        ' version equal to it.
        Dim version As String = CType(GetType(frmOptions).Assembly.GetCustomAttributes(GetType(Reflection.AssemblyInformationalVersionAttribute), False)(0), Reflection.AssemblyInformationalVersionAttribute).InformationalVersion
        For Each newest In {"99.0", version, Nothing}
            Dim server As Process = If(newest Is Nothing, Nothing, StartUpdateServer(newest))
            ' With no server started, the proxy points at port 9, so the request is expected to
            ' fail and the link must stay hidden.
            If server Is Nothing Then WebRequest.DefaultWebProxy = New WebProxy("127.0.0.1", 9)
            Try
                UI.Run(Sub()
                           Dim options As frmOptions = ShowOptions()
                           ' Only the newer version may show the link, and it must do so within
                           ' three seconds.
                           Assert.Equal(newest = "99.0", UI.Pump(3000, Function() options.lblNewVersion.Visible))
                       End Sub)
                ' The server logs each request ending with its reply body, so this proves the
                ' request arrived and shows whether its version query matched.
                If server IsNot Nothing Then Assert.EndsWith(If(newest = "99.0", "99.0", "current"), server.StandardOutput.ReadLine())
            Finally
                If server IsNot Nothing Then server.Kill()
            End Try
        Next
    End Sub

    <Fact>
    Public Sub InfoOpensTheAboutBox()
        UI.Run(Sub()
                   Dim options As frmOptions = ShowOptions()
                   Dim shown As String = Nothing
                   ' The timer is started before the click, then reads the about box's title and
                   ' presses its Ok, so the click on Info can return.
                   Dim closer As New Windows.Forms.Timer With {.Interval = 300}
                   AddHandler closer.Tick, Sub()
                                               closer.Stop()
                                               shown = telbeNo.My.MyProject.Forms.frmAbout.lblTitle.Text
                                               telbeNo.My.MyProject.Forms.frmAbout.btnOk.PerformClick()
                                           End Sub
                   closer.Start()
                   options.Button3.PerformClick()
                   ' frmAbout_Load joins the window title, a line break and "Version " with the
                   ' product version, here 1.0.0.
                   Assert.Equal(modMain.WINDOW_TITLE & vbCrLf & "Version 1.0.0", shown)
               End Sub)
    End Sub

    <Fact>
    Public Sub LinksOpenTheBrowser()
        ' The desktop's browser is opened through xdg-open: this one writes down what it was asked.
        Dim bin As String = Path.Combine(Path.GetTempPath(), "telbeNo-browser")
        Dim opened As String = Path.Combine(bin, "opened")
        Directory.CreateDirectory(bin)
        ' Deleting the log first keeps lines from an earlier run from counting toward the two
        ' expected.
        File.Delete(opened)
        File.WriteAllText(Path.Combine(bin, "xdg-open"), "#!/bin/sh" & vbLf & "echo ""$1"" >> " & opened & vbLf)
        Process.Start("chmod", "+x " & Path.Combine(bin, "xdg-open")).WaitForExit()
        ' Putting the folder first on PATH makes this script win over any installed xdg-open.
        Environment.SetEnvironmentVariable("PATH", bin & ":" & Environment.GetEnvironmentVariable("PATH"))
        UI.Run(Sub()
                   Dim options As frmOptions = ShowOptions()
                   For Each link As LinkLabel In {options.LinkLabel1, options.lblNewVersion}
                       UI.Raise(link, "OnLinkClicked", New LinkLabelLinkClickedEventArgs(link.Links(0)))
                   Next
                   ' Waits up to five seconds for the site link and the new-version link to have
                   ' written one line each.
                   Assert.True(UI.Pump(5000, Function() File.Exists(opened) AndAlso File.ReadAllLines(opened).Length = 2))
               End Sub)
        ' The two launches may finish in either order, so the lines are sorted before they are
        ' compared.
        Assert.Equal({"http://www.flakeworks.example/?utm_source=software&utm_medium=link&utm_campaign=snow",
                      "http://www.flakeworks.example/snow.html?utm_source=software&utm_medium=link&utm_campaign=snow"}, File.ReadAllLines(opened).OrderBy(Function(line) line))
    End Sub
End Class
