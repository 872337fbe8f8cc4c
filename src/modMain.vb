Module modMain
    Public ScreenSaverMode As Boolean
    Public previewHwnd As IntPtr
    Public WINDOW_TITLE As String = "caldenia.co.uk Snow"

    ''' <summary>
    ''' Reads the screensaver command line: none (window), /s (screensaver), /p &lt;hwnd&gt; (preview)
    ''' or /c (configure). Windows may join the handle with a colon and write the letters in
    ''' either case.
    ''' </summary>
    Public Sub Main(ByVal args() As String)
        Dim mode As String = ""
        If args.Length > 0 Then mode = args(0).ToLower()

        If mode.StartsWith("/p") Then
            Dim hwnd As String = mode.Substring(2).TrimStart(":"c)
            If hwnd = "" And args.Length > 1 Then hwnd = args(1)
            previewHwnd = New IntPtr(CLng(hwnd))
            Application.Run(My.Forms.frmMain)
        ElseIf mode.StartsWith("/c") Then
            ScreenSaverMode = True
            Application.Run(My.Forms.frmOptions)
        Else
            ScreenSaverMode = mode.StartsWith("/s")
            Application.Run(My.Forms.frmMain)
        End If
    End Sub

    ''' <summary>
    ''' Ends the program when the device can't be had or is lost.
    ''' </summary>
    Public Sub suicide()
        End
    End Sub
End Module
