' Options dialog for the snow display: it loads saved settings into its controls, keeps labels and
' tooltips in step with the sliders, and writes every control back to My.Settings when the first
' button is released with any mouse button but the right one. In screensaver mode the buttons read
' Ok and Cancel, and saving closes the form. Otherwise they read Apply and Hide, and saving
' restarts the main form's rendering. Loading also starts an asynchronous version query; its
' callback shows a new-version link. The speed slider holds three times the saved speed, so
' loading multiplies by 3 and saving divides by 3.
Imports System.Net

Public Class frmOptions

    Private Sub frmOptions_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The captions match what Button1_MouseUp does in each mode: closing after saving, or
        ' applying to the running display.
        If ScreenSaverMode = True Then
            Button1.Text = "Ok"
            Button2.Text = "Cancel"

        Else
            Button1.Text = "Apply"
            Button2.Text = "Hide"
        End If
        'load settings:
        On Error Resume Next

        ' With On Error Resume Next in force, a failing assignment is skipped and the following
        ' settings still load. A TrackBar throws on a Value outside its range.
        With My.Settings
            sDebug.Checked = .debug
            sDirection.Value = .direction
            sShowFPS.Checked = .displayFPS
            sDoesLay.Checked = .doesLay
            sEvaporation.Value = .evaporation
            sHeightVariance.Value = .heightVariance
            sMinimumHeight.Value = .minimumHeight
            sSnowAmount.Value = .snowAmount
            sSnowSmoothness.Value = .snowSmoothness
            sWaviness.Value = .waviness
            sShowText.Checked = .showText
            ' The four laying-related sliders are usable only while laying is on, the same rule
            ' sDoesLay_CheckedChanged applies later.
            sSnowSmoothness.Enabled = sDoesLay.Checked
            sEvaporation.Enabled = sDoesLay.Checked
            sMinimumHeight.Enabled = sDoesLay.Checked
            sHeightVariance.Enabled = sDoesLay.Checked
            ' A saved speed of 2 shows as 6 on the slider.
            sSpeed.Value = .speed * 3
            sText.Text = .displayText
        End With
        ' The debug box stays hidden unless it was saved as on; right-releasing Button1 reveals
        ' it.
        sDebug.Visible = sDebug.Checked

        ' The handlers are called directly so the label and tooltips describe the loaded values
        ' before any user scroll; none of them reads sender or e.
        sSnowAmount_Scroll(Me, Nothing)
        sDirection_Scroll(Me, Nothing)
        sWaviness_Scroll(Me, Nothing)

        Using client As WebClient = New WebClient
            Dim versionUri As Uri

            ' The query string carries this build's product version.
            versionUri = New Uri("http://www.flakeworks.example/ajax/version.php?software=snow2011&version=" & Application.ProductVersion)
            AddHandler client.DownloadStringCompleted, New DownloadStringCompletedEventHandler(AddressOf DownloadStringCallback)
            client.DownloadStringAsync(versionUri)
        End Using

    End Sub
    Public Sub DownloadStringCallback(ByVal sender As Object, ByVal e As DownloadStringCompletedEventArgs)
        ' If the request was not canceled and did not throw 
        ' an exception, dayplay the result in the UI.
        If (Not e.Cancelled AndAlso e.Error Is Nothing) Then
            ' A successful reply other than the exact text "current" reveals the link. A cancelled
            ' or failed request changes nothing.
            If e.Result <> "current" Then
                lblNewVersion.Visible = True
            End If
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
    End Sub

    Private Sub sDoesLay_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles sDoesLay.CheckedChanged
        sSnowSmoothness.Enabled = sDoesLay.Checked
        sEvaporation.Enabled = sDoesLay.Checked
        sMinimumHeight.Enabled = sDoesLay.Checked
        sHeightVariance.Enabled = sDoesLay.Checked
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        OpenInBrowser("http://www.flakeworks.example/?utm_source=software&utm_medium=link&utm_campaign=snow")
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        frmAbout.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Picks a label by the first upper bound the amount falls below. For example, 12000 fails
    ''' 2000, 5000 and 10000 but passes 20000, giving "Heavy snow". Above 50000 no branch matches
    ''' and the label keeps its previous text.
    ''' </summary>
    Private Sub sSnowAmount_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles sSnowAmount.Scroll
        Dim tmp As Integer
        tmp = sSnowAmount.Value
        If tmp < 2000 Then
            lSnowAmount.Text = "Snow flurry"
        Else
            If tmp < 5000 Then
                lSnowAmount.Text = "Light snow"
            Else
                If tmp < 10000 Then
                    lSnowAmount.Text = "Gentle snow"
                Else
                    If tmp < 20000 Then
                        lSnowAmount.Text = "Heavy snow"
                    Else
                        If tmp < 30000 Then
                            lSnowAmount.Text = "Snow storm"
                        Else
                            If tmp < 40000 Then
                                lSnowAmount.Text = "Blizzard"
                            Else
                                If tmp <= 50000 Then
                                    lSnowAmount.Text = "White out"
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If
        ' The tooltip always shows the raw amount, whatever the label says.
        ToolTip1.SetToolTip(Me.sSnowAmount, sSnowAmount.Value.ToString)
    End Sub

    Private Sub sDirection_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles sDirection.Scroll
        If sDirection.Value = 0 Then
            ToolTip1.SetToolTip(Me.sDirection, "No wind direction")
        Else
            ' The sign gives the side and the magnitude the strength, so -3 shows "Left 3" and 4
            ' shows "Right 4".
            ToolTip1.SetToolTip(Me.sDirection, CStr(IIf(sDirection.Value < 0, "Left ", "Right ")) & Math.Abs(sDirection.Value).ToString)
        End If
    End Sub

    Private Sub sWaviness_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles sWaviness.Scroll
        If sWaviness.Value = 0 Then
            ToolTip1.SetToolTip(Me.sWaviness, "No wind")
        Else
            ToolTip1.SetToolTip(Me.sWaviness, sWaviness.Value.ToString)
        End If
    End Sub

    Private Sub Button1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button1.MouseUp
        ' A right-button release only reveals the debug box and saves nothing.
        If e.Button = Windows.Forms.MouseButtons.Right Then
            sDebug.Visible = True
        Else
            With My.Settings
                .debug = sDebug.Checked
                .direction = sDirection.Value
                .displayFPS = sShowFPS.Checked
                .doesLay = sDoesLay.Checked
                .evaporation = sEvaporation.Value
                .heightVariance = sHeightVariance.Value
                .minimumHeight = sMinimumHeight.Value
                .snowAmount = sSnowAmount.Value
                .snowSmoothness = sSnowSmoothness.Value()
                .waviness = sWaviness.Value
                .showText = sShowText.Checked()
                .displayText = sText.Text()
                ' The inverse of the load-time scaling: a slider at 6 saves speed 2.
                .speed = sSpeed.Value() / 3
                ' Saving persists the values, so the next load and the main form read the same
                ' settings.
                .Save()
            End With
            If ScreenSaverMode = True Then
                Me.Close()
            Else
                ' Outside screensaver mode the form stays open and the running display picks up
                ' the new settings.
                My.Forms.frmMain.RestartRender()
            End If
        End If
    End Sub

    ''' <summary>
    ''' ValueChanged also fires when Value changes from code or the keyboard, so the label and
    ''' tooltip stay correct without a Scroll event.
    ''' </summary>
    Private Sub sSnowAmount_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles sSnowAmount.ValueChanged
        sSnowAmount_Scroll(Me, Nothing)
    End Sub

    Private Sub sDirection_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles sDirection.ValueChanged
        sDirection_Scroll(Me, Nothing)
    End Sub

    Private Sub sWaviness_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles sWaviness.ValueChanged
        sWaviness_Scroll(Me, Nothing)
    End Sub

    Private Sub sSpeed_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles sSpeed.Scroll
        ToolTip1.SetToolTip(sSpeed, sSpeed.Value.ToString)
    End Sub

    Private Sub lblNewVersion_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblNewVersion.LinkClicked
        OpenInBrowser("http://www.flakeworks.example/snow.html?utm_source=software&utm_medium=link&utm_campaign=snow")
    End Sub

    ''' <summary>
    ''' Mono on Linux no longer hands a URL given to Process.Start on to the desktop, so there the
    ''' desktop's xdg-open gets it.
    ''' </summary>
    Private Sub OpenInBrowser(ByVal url As String)
        ' Any platform reporting Unix goes through xdg-open.
        If Environment.OSVersion.Platform = PlatformID.Unix Then
            System.Diagnostics.Process.Start("xdg-open", url)
        Else
            System.Diagnostics.Process.Start(url)
        End If
    End Sub
End Class
