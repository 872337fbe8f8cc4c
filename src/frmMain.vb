' Draws falling snow with Managed Direct3D, either full screen as a screensaver, inside a preview
' window handle, or in an ordinary resizable window. Load calls InitDirectX, which picks a format,
' checks the adapter, creates the device through init2d and then hands over to InitRender, which
' reads the settings, seeds every flake and the per-column pile heights, builds the fonts and
' starts the three timers. Timer1 picks a new random fill target and how many flakes are active,
' Timer2 eases the current fill toward that target and steps the greeting fade, and tmrRender
' moves, piles and draws the flakes. Input and window events either go through StoppitAndTidyUp
' and CloseAll, or rebuild everything with RestartRender.
Imports Microsoft.DirectX.Direct3D
Imports Microsoft.DirectX
Imports System.Math


Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "STUFF 4 Graphics Engine"

    'Display Constants
    Private Const COLOR_DEPTH_16_BIT As Format = Format.R5G6B5
    ''' <summary>
    ''' Chosen only in screensaver mode, when the screen reports 24 bits per pixel.
    ''' </summary>
    Private Const COLOR_DEPTH_24_BIT As Format = Format.A8R8G8B8
    Private Const COLOR_DEPTH_32_BIT As Format = Format.X8R8G8B8

    ''' <summary>
    ''' Counts every flake recycled by the render loop; it only shows up in the debug text.
    ''' </summary>
    Private Resets As Integer = 0

    ''' <summary>
    ''' Fraction of the screen height that settled snow may fill. All three fill values are Rnd() *
    ''' heightVariance + minimumHeight, so a variance of 0.3 and a minimum of 0.1 give values from
    ''' 0.1 up to 0.4.
    ''' </summary>
    Private pcscreentofill As Double 'We want this to tend toward our given PcScreenFull
    Private nextpcscreentofill As Double 'When This = pcscreentofill then reinitialise with a new random varable
    Private targetpcscreentofill As Double

    'Evil variables!
    Private eeggcolorsnow As Boolean = False
    ''' <summary>
    ''' Toggled by the C and R keys, and never both on; resetParticle reads them when it colours a
    ''' flake.
    ''' </summary>
    Private eeggcolorrain As Boolean = False
    ''' <summary>
    ''' Cycles 0 to 509 on each Timer2 tick and sets the greeting's brightness.
    ''' </summary>
    Private tocoloregg As Integer

    'Particle systems instanced!
    Private snowparticle(1) As stSnowball
    ''' <summary>
    ''' One falling flake; ox is added to x in proportion to each step down, so it sets the drift
    ''' per pixel fallen.
    ''' </summary>
    Public Structure stSnowball
        Public x As Double 'x coordinate in 2-space
        Public ox As Double 'x offset
        Public y As Single 'y coordinate in 2-space
        Public s As Double 'speed
        Public c As Integer 'colour value
    End Structure

    'Settings structure
    Dim mySettings As stSettings
    ''' <summary>
    ''' Filled by InitRender from My.Settings, with percentages and tenths already scaled into
    ''' fractions.
    ''' </summary>
    Structure stSettings
        Public snowSmoothness As Integer
        Public heightVariance As Double
        Public minimumHeight As Double
        Public doesLay As Boolean
        Public displayFPS As Boolean
        Public debug As Boolean
        Public evaporation As Integer
        Public waviness As Double
        Public direction As Double
        Public snowAmount As Integer
        Public showText As Boolean
        Public speed As Double
    End Structure

    ''' <summary>
    ''' Owned by this form; StoppitAndTidyUp disposes it only after the two fonts made on it.
    ''' </summary>
    Private Direct3D_Device As Device
    Private fonty As Microsoft.DirectX.Direct3D.Font
    Private fontyfrag As Microsoft.DirectX.Direct3D.Font

    Private Display_Mode As DisplayMode
    ''' <summary>
    ''' Highest index of the flakes that are moved and drawn; it must never exceed
    ''' snowparticle.Length - 1.
    ''' </summary>
    Private numberofsnows As Integer = snowparticle.Length - 1

    ''' <summary>
    ''' InitRender replaces this with the displayText setting.
    ''' </summary>
    Private textfrag As String = "Merry Christmas from caldenia.co.uk!"

    'stationary information
    Private stationarylines(1) As CustomVertex.TransformedColored
    ''' <summary>
    ''' Per-column y of the top of the settled pile; Display_Mode.Height means the column is empty,
    ''' and smaller values mean a taller pile.
    ''' </summary>
    Private maxY(1) As Integer 'keps track of last snowflake on that stratum
    Private fps As Integer
    Private framecount As Integer
    ''' <summary>
    ''' Smallest y any pile may reach in the current frame.
    ''' </summary>
    Private currentMaxY As Integer

    ''' <summary>
    ''' Start of the current one-second window for counting frames per second.
    ''' </summary>
    Private ticks As Long
    Private debugText As String = ""

    Private rect As System.Drawing.Rectangle
    ''' <summary>
    ''' Measured size of the greeting; tmrRender sets its location each frame to keep it centred.
    ''' </summary>
    Private rectfrag As System.Drawing.Rectangle
#End Region

    ''' <summary>
    ''' Stops all three timers before anything is disposed, so that no tick can draw with a disposed
    ''' device. DoEvents lets waiting window messages run first, and the fonts go before the device
    ''' they were created on.
    ''' </summary>
    Public Sub StoppitAndTidyUp()
        tmrRender.Stop()
        Timer1.Stop()
        Timer2.Stop()

        tmrRender.Enabled = False
        Timer1.Enabled = False
        Timer2.Enabled = False

        System.Windows.Forms.Application.DoEvents()

        If fontyfrag IsNot Nothing Then
            If Not fontyfrag.Disposed Then fontyfrag.Dispose()
        End If

        If fonty IsNot Nothing Then
            If Not fonty.Disposed Then fonty.Dispose()
        End If

        If Direct3D_Device IsNot Nothing Then
            If Not Direct3D_Device.Disposed Then Direct3D_Device.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Releases the device and fonts, then ends the whole process unless drawing into a preview
    ''' handle, where only rendering stops.
    ''' </summary>
    Public Sub CloseAll()
        StoppitAndTidyUp()

        fontyfrag = Nothing
        fonty = Nothing
        Direct3D_Device = Nothing


        If previewHwnd = IntPtr.Zero Then
            End
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the device and all render state; InitDirectX finishes in InitRender, so the
    ''' settings are read again and the piles start empty.
    ''' </summary>
    Public Sub RestartRender()
        StoppitAndTidyUp()
        InitDirectX()
    End Sub

    Private Sub frmMain_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' The first activation happens at startup; any later one in screensaver or preview mode
        ' closes everything.
        Static initshit As Integer
        initshit = initshit + 1
        'doing initshit
        If initshit > 1 And (ScreenSaverMode Or previewHwnd <> IntPtr.Zero) Then
            CloseAll()
            Exit Sub
        End If
    End Sub

    Private Sub frmMain_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Click
        If ScreenSaverMode Then
            CloseAll()
        Else
            RestartRender()
        End If
    End Sub

    Private Sub frmMain_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        'causes error and stops this being called multiple times
        CloseAll()
    End Sub

    ''' <summary>
    ''' dontfade stays True only when no handled key matched, so in screensaver mode any other key
    ''' closes. O and F need windowed mode, and in screensaver mode they fall through to that close
    ''' as well.
    ''' </summary>
    Private Sub frmMain_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        'could use a swicht here but hey it would take just as mn9y so whats de pequena di4fierenye?
        Dim dontfade As Boolean = True
        Static OrigSize As System.Drawing.Size

        'If previewMode then exit
        If previewHwnd <> IntPtr.Zero Then
            Exit Sub
        End If

        If e.KeyCode = Keys.Escape Or e.KeyCode = Keys.Q Then
            CloseAll()
            dontfade = False
        End If

        If e.KeyCode = Keys.O And Not ScreenSaverMode Then
            frmOptions.Show()
            frmOptions.WindowState = FormWindowState.Normal
            frmOptions.BringToFront()
            dontfade = False
        End If

        ' And binds tighter than Or, so this is F alone or Alt+Enter. It toggles between maximised
        ' borderless and normal windowed, restoring the size remembered in OrigSize, and then
        ' restarts because the back buffer follows the client size.
        If (e.KeyCode = Keys.F Or e.Alt And e.KeyCode = Keys.Enter) And Not ScreenSaverMode Then
            If ControlBox = True Then
                OrigSize = Me.Size
                WindowState = FormWindowState.Maximized
                Me.Text = ""
                ControlBox = False
            Else
                ControlBox = True
                WindowState = FormWindowState.Normal
                Me.Size = OrigSize
                Me.Text = WINDOW_TITLE
            End If
            RestartRender()
            dontfade = False
        End If

        If e.KeyCode = Keys.R Then
            ' Only flakes reset after the toggle take the new colour, plus the greeting, which
            ' turns red.
            eeggcolorrain = Not eeggcolorrain
            If eeggcolorrain = True Then eeggcolorsnow = False
            dontfade = False
        End If

        If e.KeyCode = Keys.C Then
            eeggcolorsnow = Not eeggcolorsnow
            If eeggcolorsnow = True Then eeggcolorrain = False
            dontfade = False
        End If

        If ScreenSaverMode And dontfade Then
            CloseAll()
            Exit Sub
        End If
    End Sub

    Private Sub frmMain_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Leave
        CloseAll()
    End Sub

    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'All we do is set up the title and setup DirectX so that
        'we can the main child routines can call everything else

        Me.Text = WINDOW_TITLE


        ' The preview draws into previewHwnd, not into this form; this only moves the form's left
        ' edge to 1000.
        If previewHwnd <> IntPtr.Zero Then
            Me.Left = 1000
        End If

        Call InitDirectX()

    End Sub


    Sub InitDirectX()


        ' Seeds Rnd so that each start gets different flakes and fill targets.
        Randomize()

        Dim Direct3D_Window As New PresentParameters

        Display_Mode.Width = My.Computer.Screen.Bounds.Width
        Display_Mode.Height = My.Computer.Screen.Bounds.Height
        Display_Mode.Format = COLOR_DEPTH_16_BIT ' make it 16-bit for speed


        ' Full screen uses the desktop size and the matching colour format with one back buffer.
        ' Windowed mode keeps the 16-bit format and uses the client size, raised to at least 1x1
        ' for an empty client area.
        If ScreenSaverMode Then
            If My.Computer.Screen.BitsPerPixel.ToString = "16" Then
                Display_Mode.Format = COLOR_DEPTH_16_BIT
            End If

            If My.Computer.Screen.BitsPerPixel.ToString = "24" Then
                Display_Mode.Format = COLOR_DEPTH_24_BIT
            End If

            If My.Computer.Screen.BitsPerPixel.ToString = "32" Then
                Display_Mode.Format = COLOR_DEPTH_32_BIT
            End If

            Direct3D_Window.Windowed = False
            Direct3D_Window.BackBufferCount = 1
            Direct3D_Window.BackBufferWidth = Display_Mode.Width
            Direct3D_Window.BackBufferHeight = Display_Mode.Height

        Else
            Display_Mode.Width = Me.ClientRectangle.Width
            Display_Mode.Height = Me.ClientRectangle.Height

            If Display_Mode.Width = 0 Then Display_Mode.Width = 1
            If Display_Mode.Height = 0 Then Display_Mode.Height = 1

            Direct3D_Window.Windowed = True

        End If

        'Create D3D Device here.
        'Not much support for this kind of thing so it can coughs up
        'So we check we can use the device with this resolution and
        'as v1.0 only needs a display (and not additional buffers)
        'we just test for that
        Try
            ' Checks adapter 0 with the same format for display and back buffer, in full-screen
            ' form. The silent exit applies only to screensaver and preview mode, while the Catch
            ' path always shows the message. Each message ends with the resolution, the format and
            ' a distinct suffix.
            If (Not (Manager.CheckDeviceType(0, DeviceType.Hardware, Display_Mode.Format, Display_Mode.Format, False))) Then
                If Not ScreenSaverMode And previewHwnd = IntPtr.Zero Then
                    MessageBox.Show("Your video card doesn't support this screen resolution or capabilities needed for caldenia.co.uk Snow." & vbCrLf & vbCrLf & "Ensure you have correct Video Drivers installed with D3D support." & vbCrLf & vbCrLf & "If reporting a bug, please include this error code: " & My.Computer.Screen.Bounds.Width & "x" & My.Computer.Screen.Bounds.Height & "@" & Display_Mode.Format.ToString & "-ChkDevNotOk", "caldenia.co.uk Snow 2011", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
                suicide()
            End If
        Catch ex As Exception
            MessageBox.Show("Your video card doesn't support this screen resolution or capabilities needed for caldenia.co.uk Snow." & vbCrLf & vbCrLf & "Ensure you have correct Video Drivers installed with D3D support." & vbCrLf & vbCrLf & "If reporting a bug, please include this error code: " & My.Computer.Screen.Bounds.Width & "x" & My.Computer.Screen.Bounds.Height & "@" & Display_Mode.Format.ToString & "-ChkDevCatch", "caldenia.co.uk Snow 2011", MessageBoxButtons.OK, MessageBoxIcon.Error)
            suicide()
        End Try

        'Set the swap effect to Discard and the back buffer format to the display mode format.
        Direct3D_Window.SwapEffect = SwapEffect.Discard
        Direct3D_Window.BackBufferFormat = Display_Mode.Format

        ' In preview mode the device is created on the preview handle, not on this form.
        Dim usehwnd As System.IntPtr
        usehwnd = Me.Handle
        If previewHwnd <> IntPtr.Zero Then
            usehwnd = previewHwnd
        End If

        ' create d3d device.
        If (Not (init2d(usehwnd, Direct3D_Window))) Then
            MessageBox.Show("Your video card doesn't support this screen resolution or capabilities needed for caldenia.co.uk Snow." & vbCrLf & vbCrLf & "Ensure you have correct Video Drivers installed with D3D support." & vbCrLf & vbCrLf & "If reporting a bug, please include this error code: " & My.Computer.Screen.Bounds.Width & "x" & My.Computer.Screen.Bounds.Height & "@" & Display_Mode.Format.ToString & "-NoD3DDevice", "caldenia.co.uk Snow 2011", MessageBoxButtons.OK, MessageBoxIcon.Error)
            suicide()
        End If

        ' A lost device ends the program in screensaver or preview mode; see devicelost.
        AddHandler Direct3D_Device.DeviceLost, AddressOf Me.devicelost

        'resize sb array
        If mySettings.doesLay Then
            ReDim snowparticle(mySettings.snowAmount)
            If snowparticle.Length > Display_Mode.Height * Display_Mode.Width Then
                ReDim snowparticle(Display_Mode.Height * Display_Mode.Width)
                If numberofsnows > snowparticle.Length - 1 Then numberofsnows = snowparticle.Length - 1
            End If
        End If

        If ScreenSaverMode Then
            ' The cursor is hidden only in screensaver mode.
            Cursor.Hide()
        Else
            Cursor.Show()
        End If
        InitRender()
    End Sub


    ''' <summary>
    ''' Uses software vertex processing. It returns False when the constructor throws, leaving the
    ''' device field as it was, or when no device results.
    ''' </summary>
    Public Function init2d(ByVal hwnd As IntPtr, ByVal Direct3D_Window As PresentParameters) As Boolean
        'function creates a d3d device to draw graphics to the window.
        'Return value is true if created, otherwise is false.

        init2d = False
        '** create the d3d device **
        Try
            Direct3D_Device = New Device(0, _
                                        DeviceType.Hardware, _
                                        hwnd, _
                                        CreateFlags.SoftwareVertexProcessing, _
                                        New PresentParameters() {Direct3D_Window})
        Catch ex As Exception
            Exit Function
        End Try


        If Direct3D_Device IsNot Nothing Then init2d = True


    End Function

    ''' <summary>
    ''' In windowed mode a lost device is ignored and rendering carries on.
    ''' </summary>
    Public Sub devicelost(ByVal sender As Object, ByVal e As EventArgs)
        If ScreenSaverMode Or previewHwnd <> IntPtr.Zero Then
            suicide()
        End If
    End Sub

    Public Sub InitRender()
        'Load setiings

        Dim tempSettings As My.MySettings = My.Settings
        tempSettings.Reload()
        mySettings.snowSmoothness = tempSettings.snowSmoothness
        ' Percentages become fractions and tenths become whole units, so a heightVariance of 30
        ' becomes 0.3 and a waviness of 15 becomes 1.5.
        mySettings.heightVariance = tempSettings.heightVariance / 100.0
        mySettings.minimumHeight = tempSettings.minimumHeight / 100.0
        mySettings.waviness = tempSettings.waviness / 10.0
        mySettings.direction = tempSettings.direction / 10.0

        ' evaporation is the divisor in Timer2, so 0 would divide by zero; anything outside 1 to
        ' 99 becomes 1, which makes the fill jump straight to its target.
        If tempSettings.evaporation <= 0 Or tempSettings.evaporation >= 100 Then tempSettings.evaporation = 1
        mySettings.evaporation = tempSettings.evaporation

        mySettings.doesLay = tempSettings.doesLay
        mySettings.displayFPS = tempSettings.displayFPS
        mySettings.debug = tempSettings.debug
        mySettings.snowAmount = tempSettings.snowAmount
        mySettings.showText = tempSettings.showText
        mySettings.speed = tempSettings.speed
        textfrag = tempSettings.displayText

        tempSettings = Nothing

        ' The preview shows only falling flakes, with no piles, text, FPS or debug output.
        If previewHwnd <> IntPtr.Zero Then
            mySettings.doesLay = False
            mySettings.showText = False
            mySettings.displayFPS = False
            mySettings.debug = False
        End If

        ' Settling snow keeps the cap of one flake per pixel that InitDirectX sets.
        If mySettings.doesLay Then mySettings.snowAmount = Min(mySettings.snowAmount, Display_Mode.Height * Display_Mode.Width)
        ' All snowAmount + 1 flakes are active until Timer1's first tick sets numberofsnows from
        ' the fill fraction.
        ReDim snowparticle(mySettings.snowAmount)
        numberofsnows = mySettings.snowAmount

        pcscreentofill = Rnd() * mySettings.heightVariance + mySettings.minimumHeight
        targetpcscreentofill = Rnd() * mySettings.heightVariance + mySettings.minimumHeight
        nextpcscreentofill = Rnd() * mySettings.heightVariance + mySettings.minimumHeight
        ' Only the first 2 * Width entries are used, one vertex pair per column.
        ReDim stationarylines(Display_Mode.Width * 2 + 2)
        ' Columns past the screen width give flakes that drift sideways somewhere to land. For
        ' example, width 800, waviness 1.5 (ceiling 2) and direction -0.5 (ceiling 0) give 803
        ' entries.
        ReDim maxY(Display_Mode.Width + Abs(CInt(Ceiling(mySettings.waviness))) + Abs(CInt(Ceiling(mySettings.direction)))) 'the new one starts just after the point the other one runs out. ie width + waviness. then w+w+w etc
        For snowi As Integer = 0 To snowparticle.Length - 1 'use fo loop so that we dont make it full on first run through.
            resetParticle(snowi)
            ' resetParticle has just moved y up one screen height, and this then spreads the start
            ' over one height above the top.
            snowparticle(snowi).y = -(Rnd() * Display_Mode.Height)
        Next
        ' Every column starts empty, its top at the bottom edge.
        For xstratum As Integer = 0 To Display_Mode.Width + Abs(CInt(Ceiling(mySettings.waviness))) + Abs(CInt(Ceiling(mySettings.direction)))
            maxY(xstratum) = Display_Mode.Height
        Next

        currentMaxY = Display_Mode.Height

        ticks = Now.Ticks

        ' The greeting font starts at 30 points and shrinks by 1 point, disposing each replaced
        ' font, until the text fits the display width or the size reaches 1.
        Dim fontsize As Integer = 30
        fontyfrag = New Microsoft.DirectX.Direct3D.Font(Direct3D_Device, New System.Drawing.Font("Arial", fontsize, FontStyle.Bold))
        fonty = New Microsoft.DirectX.Direct3D.Font(Direct3D_Device, New System.Drawing.Font("Arial", 8, FontStyle.Bold))

        rectfrag = fontyfrag.MeasureString(Nothing, textfrag, DrawTextFormat.SingleLine, System.Drawing.Color.Black)


        While rectfrag.Width > Display_Mode.Width And fontsize > 1
            fontsize -= 1
            fontyfrag.Dispose()
            fontyfrag = New Microsoft.DirectX.Direct3D.Font(Direct3D_Device, New System.Drawing.Font("Arial", fontsize, FontStyle.Bold))
            rectfrag = fontyfrag.MeasureString(Nothing, textfrag, DrawTextFormat.SingleLine, System.Drawing.Color.Black)
        End While

        ' The timers start last, since every tick handler uses the fonts, device and arrays built
        ' above.
        Timer1.Start()
        Timer2.Start()
        tmrRender.Start()
    End Sub

    ''' <summary>
    ''' Respawns flake i with a new x, drift, speed and colour, and moves it one screen height up
    ''' from where it stopped.
    ''' </summary>
    Public Sub resetParticle(ByVal i As Integer)

        Dim extraWidth As Integer
        ' This is how far a flake can drift sideways over one screen height. With waviness 1,
        ' direction 0.5 and height 600 it is 900, so x is spawned from -450 up to Width + 450.
        extraWidth = Abs((mySettings.waviness + mySettings.direction) * Display_Mode.Height)

        With snowparticle(i)
            .x = Rnd() * (Display_Mode.Width + extraWidth) - extraWidth / 2 'x coordinate in 2-space
            ' Drift lies from -waviness/2 up to waviness/2 + direction; with waviness 1 and
            ' direction 0.5 that is -0.5 up to 1.0 pixel per pixel fallen.
            .ox = Rnd() * (mySettings.waviness + mySettings.direction) - mySettings.waviness / 2
            ' A flake that fell to 605 on a 600 screen restarts at 5, and one that settled at 550
            ' restarts at -50.
            .y -= Display_Mode.Height 'y coordinate in 2-space
            ' With speed 0 this is 1 to 6 pixels per frame, and with speed 2 it is 2 to 9.
            .s = Rnd() * (5.0 + mySettings.speed) + 1.0 + mySettings.speed / 2.0 'speed
            If eeggcolorsnow Then
                .c = RGB(Rnd() * 255, Rnd() * 255, Rnd() * 255)
            Else
                ' Brightness runs from 100 to 255, so no flake is nearly black.
                Dim sc As Integer = CInt(Rnd() * 155) + 100
                If eeggcolorrain Then
                    .c = RGB(sc, 0, 0)
                Else
                    .c = RGB(sc, sc, sc) 'sillybuggers iirc colours are reversed THIS IS SO CRAZY WE DONT NEED TO REV COLOURS HERE! :-/
                End If
            End If

        End With


    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Counts up 0.1 per tick, so the title is reset after more than 50 ticks.
        Static winTiTimer As Double

        winTiTimer += 0.1

        If winTiTimer > 5 Then
            WINDOW_TITLE = "caldenia.co.uk Snow 2011"
        End If

        ' The old next value becomes the target that Timer2 eases toward, and a fresh next value
        ' is drawn.
        targetpcscreentofill = nextpcscreentofill 'take one step and update nextpc
        nextpcscreentofill = Rnd() * mySettings.heightVariance + mySettings.minimumHeight 'renew random var
        ' Active flakes scale from half to all with the fill fraction. With 1000 flakes and a next
        ' value of 0.3 that gives 150 + 500 = 650, and the cap below covers fractions above 1.
        numberofsnows = ((snowparticle.Length - 1) * nextpcscreentofill * 0.5) + ((snowparticle.Length - 1) * 0.5)
        If numberofsnows > snowparticle.Length - 1 Then
            numberofsnows = snowparticle.Length - 1
        End If
        ' Windowed debug mode shows the fill state in the title bar; the borderless full view
        ' leaves the title empty.
        If Not ScreenSaverMode And mySettings.debug Then
            Me.Text = getDebug()
        Else
            If Not ScreenSaverMode And Me.ControlBox Then Me.Text = WINDOW_TITLE
        End If

    End Sub

    Public Function getDebug() As String
        ' C, T and N are the current, target and next fill as whole percentages, S is active over
        ' highest index, and R is the total number of resets.
        Return "C:" & CInt((pcscreentofill * 100)) & " T:" & CInt((targetpcscreentofill * 100)) & " N:" & CInt((nextpcscreentofill * 100)) & " S:" & numberofsnows & "/" & snowparticle.Length - 1 & " R:" & Resets
    End Function

    Private Sub Timer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer2.Tick
        ' Closes 1/evaporation of the gap each tick. With evaporation 10, a fill of 0.2 and a
        ' target of 0.5, the next value is 0.23.
        pcscreentofill += (targetpcscreentofill - pcscreentofill) / mySettings.evaporation
        tocoloregg = (tocoloregg + 1) Mod 510
    End Sub

    ''' <summary>
    ''' Vertices are pre-transformed, so x and y are plain screen pixels with y growing downward.
    ''' </summary>
    Private Sub tmrRender_Tick(ByVal sender As Object, ByVal e As System.EventArgs)
        Direct3D_Device.Clear(ClearFlags.Target, System.Drawing.Color.Black, 1.0F, 0)
        Direct3D_Device.BeginScene()
        Direct3D_Device.VertexFormat = CustomVertex.TransformedColored.Format

        ' The pile may stand as high as the fill fraction of the screen's height.
        currentMaxY = CInt(Display_Mode.Height * (1 - pcscreentofill))

        Dim flakes(numberofsnows) As CustomVertex.TransformedColored
        For i As Integer = 0 To numberofsnows
            With snowparticle(i)
                .y += .s
                ' Each pixel fallen moves the flake sideways by its offset.
                .x += .ox * .s
                Dim column As Integer = CInt(Floor(.x))
                ' AndAlso keeps maxY from being indexed when the column is off the array. A flake
                ' lands once it reaches or passes the top of its column's pile.
                Dim landed As Boolean = mySettings.doesLay And column >= 0 And column <= maxY.Length - 1 AndAlso .y >= maxY(column)
                If landed Then
                    ' The flake settles on the lowest column within snowSmoothness of where it
                    ' landed, and the pile there rises by one pixel up to currentMaxY.
                    Dim lowest As Integer = column
                    ' Ties keep the landing column unless a strictly lower one appears. With
                    ' smoothness 2, column 10 at 500, column 8 at 500 and column 12 at 520, column
                    ' 12 rises to 519.
                    For nx As Integer = Max(0, column - mySettings.snowSmoothness) To Min(maxY.Length - 1, column + mySettings.snowSmoothness)
                        If maxY(nx) > maxY(lowest) Then lowest = nx
                    Next
                    If maxY(lowest) > currentMaxY Then maxY(lowest) -= 1
                End If
                ' Landed flakes and flakes below the screen are recycled in the same frame, so a
                ' flake is never drawn inside the pile.
                If landed Or .y > Display_Mode.Height Then
                    resetParticle(i)
                    Resets += 1
                End If
                ' c is an RGB() value with red in the low byte, the device takes ARGB.
                flakes(i) = New CustomVertex.TransformedColored(.x, .y, 0, 1, ColorTranslator.FromOle(.c).ToArgb())
            End With
        Next
        ' Draws only the active flakes, indices 0 to numberofsnows.
        Direct3D_Device.DrawUserPrimitives(PrimitiveType.PointList, numberofsnows + 1, flakes)

        If mySettings.doesLay Then
            ' Columns above currentMaxY melt back toward it, then each column is one line down to
            ' the bottom.
            For x As Integer = 0 To maxY.Length - 1
                ' Piles above the limit sink one pixel per frame, so a falling fill fraction
                ' lowers the snow gradually.
                If maxY(x) < currentMaxY Then maxY(x) += 1
            Next
            ' Only columns inside the screen are drawn; the extra maxY columns still gather snow
            ' unseen.
            For x As Integer = 0 To Display_Mode.Width - 1
                stationarylines(2 * x) = New CustomVertex.TransformedColored(x, maxY(x), 0, 1, Color.White.ToArgb())
                stationarylines(2 * x + 1) = New CustomVertex.TransformedColored(x, Display_Mode.Height, 0, 1, Color.White.ToArgb())
            Next
            Direct3D_Device.DrawUserPrimitives(PrimitiveType.LineList, Display_Mode.Width, stationarylines)
        End If

        If mySettings.showText Then
            ' The greeting's level rises from 0 to 255 and falls back as tocoloregg runs to 509.
            Dim level As Integer = tocoloregg
            ' Makes a triangle wave: 300 becomes 210, so brightness peaks at 255 and returns to 0
            ' every 510 Timer2 ticks.
            If level > 255 Then level = 510 - level
            ' The greeting is recentred every frame, using integer halves of the spare width and
            ' height.
            rectfrag.Location = New Point((Display_Mode.Width - rectfrag.Width) \ 2, (Display_Mode.Height - rectfrag.Height) \ 2)
            fontyfrag.DrawText(Nothing, textfrag, rectfrag, DrawTextFormat.NoClip, If(eeggcolorrain, Color.FromArgb(level, 0, 0), Color.FromArgb(level, level, level)))
        End If

        framecount += 1
        ' fps holds the number of frames drawn in the last full second.
        If Now.Ticks - ticks >= TimeSpan.TicksPerSecond Then
            fps = framecount
            framecount = 0
            ticks = Now.Ticks
        End If
        If mySettings.displayFPS Then
            fonty.DrawText(Nothing, "FPS: " & fps, rect, DrawTextFormat.NoClip, Color.White)
        End If
        If mySettings.debug Then
            debugText = getDebug()
            fonty.DrawText(Nothing, debugText, New Rectangle(rect.X, rect.Y + 15, 0, 0), DrawTextFormat.NoClip, Color.White)
        End If

        Direct3D_Device.EndScene()
        Direct3D_Device.Present()
    End Sub

    Private Sub frmMain_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LostFocus
    End Sub

    Private Sub frmMain_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        Static mouseX As Integer
        Static mouseY As Integer
        Static moveCount As Integer

        ' In screensaver mode any pressed button closes at once.
        If Not (e.Button = Windows.Forms.MouseButtons.None) And ScreenSaverMode Then
            CloseAll()
        End If

        ' Not binds looser than =, so this counts only moves where both x and y changed. Since the
        ' check runs before the increment, the seventh such move closes the screensaver.
        If Not mouseX = e.X And Not mouseY = e.Y Then
            If ScreenSaverMode And moveCount > 5 Then
                CloseAll()
            End If
            moveCount = moveCount + 1
        End If
        mouseX = e.X
        mouseY = e.Y
    End Sub

    ''' <summary>
    ''' The back buffer follows the client size, so the device is rebuilt once resizing ends.
    ''' </summary>
    Private Sub frmMain_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
        RestartRender()

    End Sub

#Region "Form Init Stuff"

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        Me.SetStyle(ControlStyles.Opaque Or _
      ControlStyles.AllPaintingInWmPaint Or _
        ControlStyles.UserPaint, True)

        ' tmrRender's handler is attached here rather than with Handles, once for each form
        ' instance.
        AddHandler tmrRender.Tick, AddressOf tmrRender_Tick
    End Sub

#End Region


End Class
