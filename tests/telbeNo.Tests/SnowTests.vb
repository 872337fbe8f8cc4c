Imports System.Text.RegularExpressions
Imports telbeNo

Public Class SnowTests
    Inherits FormTest

    <Fact>
    Public Sub SnowFallsByTheSettingsAndRestarts()
        UI.Run(Sub()
                   ' Three hundred flakes blowing at speed 3 and angle 50, with no waviness or
                   ' settling, make the fall and the drift easy to measure.
                   Dim form As frmMain = Prepare(Sub(s)
                                                     s.snowAmount = 300 : s.speed = 3 : s.direction = 50 : s.waviness = 0 : s.doesLay = False
                                                 End Sub)
                   form.Show()
                   ' Clone copies the structures, so later moves of the form's own array don't
                   ' change this snapshot.
                   Dim flakes() As frmMain.stSnowball = CType(GetField(form, "snowparticle"), frmMain.stSnowball()).Clone()
                   ' The array has one more element than snowAmount: 300 flakes give 301, just as
                   ' 400 give 401 in the O-key test.
                   Assert.Equal(301, flakes.Length)
                   UI.Pump(100)
                   Dim fallen() As frmMain.stSnowball = GetField(form, "snowparticle")
                   Assert.True(fallen.Sum(Function(f) f.y) > flakes.Sum(Function(f) f.y))
                   ' The wind angle blows every flake to the right.
                   Assert.True(fallen.Sum(Function(f) f.x) > flakes.Sum(Function(f) f.x))
                   Assert.All(fallen, Sub(f) Assert.InRange(f.s, 2.5, 10.5))
                   ' Flakes that pass the bottom come back from above.
                   Assert.True(UI.Pump(5000, Function() Not form.getDebug().EndsWith("R:0")))

                   UI.Raise(form, "OnClick", EventArgs.Empty)
                   Assert.All(CType(GetField(form, "snowparticle"), frmMain.stSnowball()), Sub(f) Assert.True(f.y <= 0))
                   form.ClientSize = New Size(300, 200)
                   UI.Raise(form, "OnResizeEnd", EventArgs.Empty)
                   ' After a resize to 300 pixels wide, stationarylines holds 2 × 300 + 3 = 603
                   ' entries, so it is rebuilt for the new width.
                   Assert.Equal(300 * 2 + 3, CType(GetField(form, "stationarylines"), Array).Length)

                   Assert.Equal("caldenia.co.uk Snow", form.Text)
                   ' The title first reads just the window title and must gain its suffix within
                   ' eight seconds.
                   Assert.True(UI.Pump(8000, Function() form.Text = "caldenia.co.uk Snow 2011"))
               End Sub)
    End Sub

    <Fact>
    Public Sub SettlingSnowPilesUpWithinTheBaseHeightAndVariance()
        UI.Run(Sub()
                   Dim form As frmMain = Prepare(Sub(s)
                                                     ' A base of 20 and a variance of 10 allow a fill of
                                                     ' 20% plus up to 10%, so pcscreentofill must fall
                                                     ' between 0.2 and 0.3.
                                                     s.snowAmount = 3000 : s.minimumHeight = 20 : s.heightVariance = 10 : s.showText = False
                                                 End Sub)
                   form.Show()
                   UI.Pump(4000)
                   Assert.InRange(CDbl(GetField(form, "pcscreentofill")), 0.2, 0.3)
                   ' More white pixels than two full rows across shows that snow has piled up on
                   ' screen.
                   Assert.True(UI.Pixels(form).Count(Function(c) c.ToArgb() = Color.White.ToArgb()) > 2 * form.ClientSize.Width)
               End Sub)
    End Sub

    <Fact>
    Public Sub LandedFlakeSettlesOnTheLowestNearbyColumnUpToTheCap()
        UI.Run(Sub()
                   Dim form As frmMain = Prepare(Sub(s) s.snowSmoothness = 2)
                   form.Show()
                   ' With all three timers stopped, only the one tick invoked below moves
                   ' anything, so the results show a single frame.
                   form.tmrRender.Stop() : form.Timer1.Stop() : form.Timer2.Stop()
                   Dim h As Integer = form.ClientSize.Height
                   ' The pile may stand 10 pixels high.
                   SetField(form, "pcscreentofill", 10 / h)
                   Dim maxY() As Integer = GetField(form, "maxY")
                   ' Smoothness 2 makes columns 48 to 52 the neighbours of a flake at 50.5; of
                   ' these, 51, at h - 1, is the lowest pile.
                   maxY(48) = h - 2 : maxY(49) = h - 3 : maxY(50) = h - 4 : maxY(51) = h - 1 : maxY(52) = h - 5
                   For x As Integer = 100 To 104
                       maxY(x) = h - 10
                   Next
                   ' Column 200 stands five pixels above the cap.
                   maxY(200) = h - 15
                   Dim flakes(1) As frmMain.stSnowball
                   flakes(0).x = 50.5 : flakes(0).y = h - 5 : flakes(0).s = 1
                   flakes(1).x = 102.5 : flakes(1).y = h - 11 : flakes(1).s = 1
                   SetField(form, "snowparticle", flakes)
                   SetField(form, "numberofsnows", 1)

                   ' tmrRender_Tick is private, so reflection runs one render tick directly.
                   form.GetType().GetMethod("tmrRender_Tick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(form, New Object() {Nothing, EventArgs.Empty})

                   ' The flake at 50.5 raises column 51 by one pixel, from h - 1 to h - 2, and
                   ' leaves its own column 50 at h - 4.
                   Assert.Equal(h - 2, maxY(51))
                   Assert.Equal(h - 4, maxY(50))
                   ' The flake over columns 100 to 104 lands on piles already at the cap, so none
                   ' of them grows.
                   Assert.All(maxY.Skip(100).Take(5), Sub(y) Assert.Equal(h - 10, y))
                   ' A column above the cap melts back toward it.
                   Assert.Equal(h - 14, maxY(200))
                   Assert.EndsWith("R:2", form.getDebug())
               End Sub)
    End Sub

    <Fact>
    Public Sub GreetingShrinksToFitTheWidthAndIsDrawnCentred()
        UI.Run(Sub()
                   Dim form As frmMain = Prepare(Sub(s)
                                                     s.snowAmount = 1 : s.doesLay = False : s.displayText = "Season's greetings to everyone"
                                                 End Sub)
                   form.ClientSize = New Size(250, 150)
                   form.Show()
                   SetField(form, "tocoloregg", 255)
                   UI.Pump(200)
                   Dim text As Rectangle = GetField(form, "rectfrag")
                   Assert.InRange(text.Width, 1, 250)
                   ' The greeting is centred with integer division: a width of 200 would give X =
                   ' (250 - 200) \ 2 = 25.
                   Assert.Equal((250 - text.Width) \ 2, text.X)
                   ' More than 100 bright pixels show that the text was actually drawn.
                   Assert.True(UI.Pixels(form).Count(Function(c) c.GetBrightness() > 0.3) > 100)
               End Sub)
    End Sub

    <Fact>
    Public Sub FpsCounterIsShown()
        UI.Run(Sub()
                   Dim form As frmMain = Prepare(Sub(s)
                                                     ' One flake, no settling and no greeting leave the
                                                     ' FPS counter as the main bright drawing, so the
                                                     ' pixel count below measures the counter.
                                                     s.snowAmount = 1 : s.doesLay = False : s.showText = False : s.displayFPS = True
                                                 End Sub)
                   form.Show()
                   Assert.True(UI.Pump(3000, Function() CInt(GetField(form, "fps")) > 10))
                   Assert.True(UI.Pixels(form).Count(Function(c) c.GetBrightness() > 0.3) > 10)
               End Sub)
    End Sub

    <Fact>
    Public Sub DebugFiguresGoInTheTitle()
        UI.Run(Sub()
                   Dim form As frmMain = Prepare(Sub(s) s.debug = True)
                   form.Show()
                   ' With debug on, the figures replace the window title and must match this
                   ' pattern, including a nonzero R count, within five seconds.
                   Assert.True(UI.Pump(5000, Function() Regex.IsMatch(form.Text, "^C:\d+ T:\d+ N:\d+ S:\d+/2000 R:[1-9]")))
                   Assert.StartsWith("C:", CStr(GetField(form, "debugText")))
               End Sub)
    End Sub

    <Fact>
    Public Sub RedSnowShowsRedAndExcludesRandomColours()
        UI.Run(Sub()
                   Dim form As frmMain = Prepare(Sub(s)
                                                     s.snowAmount = 500 : s.speed = 3 : s.doesLay = False : s.showText = False
                                                 End Sub)
                   form.Show()
                   ' R turns the snow red, so some pixels must be pure red and none pure blue.
                   UI.Key(form, Keys.R)
                   UI.Pump(3000)
                   Dim shown() As Color = UI.Pixels(form)
                   Assert.Contains(shown, Function(c) c.R > 0 And c.G = 0 And c.B = 0)
                   Assert.DoesNotContain(shown, Function(c) c.B > 0 And c.R = 0 And c.G = 0)

                   ' C and R switch the colour modes against each other: C sets eeggcolorsnow and
                   ' leaves eeggcolorrain off, and R clears eeggcolorsnow again.
                   UI.Key(form, Keys.C)
                   Assert.True(GetField(form, "eeggcolorsnow"))
                   Assert.False(GetField(form, "eeggcolorrain"))
                   UI.Key(form, Keys.R)
                   Assert.False(GetField(form, "eeggcolorsnow"))
               End Sub)
    End Sub

    <Fact>
    Public Sub FullScreenTogglesWithFOrAltEnter()
        UI.Run(Sub()
                   Dim form As frmMain = Prepare(Sub(s) s.doesLay = False)
                   form.Show()
                   Dim size As Size = form.Size
                   ' Enter alone must not change the window; only F or Alt+Enter toggles full
                   ' screen.
                   UI.Key(form, Keys.Enter)
                   Assert.True(form.ControlBox)
                   UI.Key(form, Keys.F)
                   Assert.False(form.ControlBox)
                   Assert.Equal("", form.Text)
                   UI.Key(form, Keys.Alt Or Keys.Enter)
                   Assert.True(form.ControlBox)
                   ' Leaving full screen, which had dropped the control box and emptied the title,
                   ' restores the windowed size and the title.
                   Assert.Equal(size, form.Size)
                   Assert.Equal(modMain.WINDOW_TITLE, form.Text)
               End Sub)
    End Sub

    <Fact>
    Public Sub OKeyOpensOptionsWhoseApplyRestartsTheSnow()
        UI.Run(Sub()
                   Dim form As frmMain = Prepare(Sub(s) s.snowAmount = 100)
                   form.Show()
                   UI.Key(form, Keys.O)
                   Dim options As frmOptions = telbeNo.My.MyProject.Forms.frmOptions
                   Assert.True(options.Visible)
                   ' Opened from the snow window rather than in configure mode, the first button
                   ' reads Apply, and applying restarts the snow with the new amount while the
                   ' dialog stays open.
                   Assert.Equal("Apply", options.Button1.Text)
                   options.sSnowAmount.Value = 400
                   UI.Raise(options.Button1, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
                   Assert.Equal(401, CType(GetField(form, "snowparticle"), Array).Length)
                   options.Button2.PerformClick()
                   Assert.True(options.IsDisposed)
               End Sub)
    End Sub

    <Fact>
    Public Sub PreviewDropsTextFpsDebugAndSettlingAndIgnoresKeys()
        UI.Run(Sub()
                   Using host As New Form With {.BackColor = Color.White}
                       host.Show()
                       ' Setting previewHwnd to a live window puts frmMain in preview mode for
                       ' this test.
                       modMain.previewHwnd = host.Handle
                       Dim form As frmMain = Prepare(Sub(s)
                                                         s.displayFPS = True : s.debug = True
                                                     End Sub)
                       form.Show()
                       UI.Pump(500)
                       Dim settings As frmMain.stSettings = GetField(form, "mySettings")
                       ' Although debug and FPS were switched on, preview turns off text, FPS,
                       ' debug and settling.
                       Assert.False(settings.showText Or settings.displayFPS Or settings.debug Or settings.doesLay)
                       UI.Key(form, Keys.R)
                       Assert.False(GetField(form, "eeggcolorrain"))
                       form.StoppitAndTidyUp()
                   End Using
               End Sub)
    End Sub
End Class
