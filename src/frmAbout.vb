''' <summary>
''' Titles the about box with the program's window title and, on a second line, its product version.
''' </summary>
Public Class frmAbout

    Private Sub frmAbout_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblTitle.Text = WINDOW_TITLE & vbCrLf & "Version " & Application.ProductVersion
    End Sub
End Class
