' Stand-in for Managed DirectX (Microsoft.DirectX, Microsoft.DirectX.Direct3D), which is Windows-only
' and not served by any package registry. It keeps the real API's signatures for the members the
' program calls, and does the least that shows a frame: each frame is drawn with System.Drawing
' into a back buffer and painted into the device's window on Present. It is no renderer.
Imports System.Drawing
Imports System.Windows.Forms

Namespace Microsoft.DirectX
    Public Enum Format
        A8R8G8B8 = 21
        X8R8G8B8 = 22
        R5G6B5 = 23
    End Enum
End Namespace

Namespace Microsoft.DirectX.Direct3D
    Public Enum DeviceType
        Hardware = 1
        Reference = 2
    End Enum

    Public Enum CreateFlags
        SoftwareVertexProcessing = 32
    End Enum

    Public Enum SwapEffect
        Discard = 1
    End Enum

    Public Enum ClearFlags
        Target = 1
    End Enum

    Public Enum PrimitiveType
        PointList = 1
        LineList = 2
    End Enum

    <Flags()> Public Enum VertexFormats
        Transformed = 4
        Diffuse = 64
    End Enum

    <Flags()> Public Enum DrawTextFormat
        SingleLine = 32
        NoClip = 256
    End Enum

    Public Structure DisplayMode
        Public Width As Integer
        Public Height As Integer
        Public Format As Format
    End Structure

    Public Class PresentParameters
        Public Windowed As Boolean
        Public BackBufferCount As Integer
        Public BackBufferWidth As Integer
        Public BackBufferHeight As Integer
        Public SwapEffect As SwapEffect
        Public BackBufferFormat As Format
    End Class

    Public NotInheritable Class Manager
        ' Like most machines, this one has the hardware device only: the reference rasterizer
        ' comes with the DirectX SDK.
        Public Shared Function CheckDeviceType(ByVal adapter As Integer, ByVal checkType As DeviceType, ByVal displayFormat As Format, ByVal backBufferFormat As Format, ByVal windowed As Boolean) As Boolean
            Return checkType = DeviceType.Hardware AndAlso [Enum].IsDefined(GetType(Format), displayFormat) AndAlso [Enum].IsDefined(GetType(Format), backBufferFormat)
        End Function
    End Class

    Public NotInheritable Class CustomVertex
        Public Structure TransformedColored
            Public Const Format As VertexFormats = VertexFormats.Transformed Or VertexFormats.Diffuse
            Public X As Single
            Public Y As Single
            Public Z As Single
            Public Rhw As Single
            Public Color As Integer

            Public Sub New(ByVal xvalue As Single, ByVal yvalue As Single, ByVal zvalue As Single, ByVal rhwvalue As Single, ByVal c As Integer)
                X = xvalue : Y = yvalue : Z = zvalue : Rhw = rhwvalue : Color = c
            End Sub
        End Structure
    End Class

    Public Class Sprite
    End Class

    Public Class Device
        Implements IDisposable

        ''' <summary>
        ''' This stub never raises DeviceLost, whereas Managed DirectX raises it when the device is
        ''' lost.
        ''' </summary>
        Public Event DeviceLost As EventHandler
        Public VertexFormat As VertexFormats
        Private ReadOnly window As IntPtr
        Private backBuffer As Bitmap
        Friend scene As Graphics
        Private isDisposed As Boolean

        Public Sub New(ByVal adapter As Integer, ByVal deviceType As DeviceType, ByVal renderWindowHandle As IntPtr, ByVal behaviorFlags As CreateFlags, ByVal presentationParameters() As PresentParameters)
            window = renderWindowHandle
            ' A window of another program (a preview host) has no size here, so the back buffer
            ' then covers the screen and the window clips it.
            Dim size As Size = Screen.PrimaryScreen.Bounds.Size
            Dim owner As Control = Control.FromHandle(renderWindowHandle)
            If presentationParameters(0).Windowed Then
                If owner IsNot Nothing Then size = owner.ClientSize
            Else
                ' Full-screen: the window covers the screen, and the back buffer has the size asked for.
                Dim form As Form = TryCast(owner, Form)
                If form IsNot Nothing Then
                    form.FormBorderStyle = FormBorderStyle.None
                    form.Bounds = Screen.PrimaryScreen.Bounds
                    form.TopMost = True
                End If
                size = New Size(presentationParameters(0).BackBufferWidth, presentationParameters(0).BackBufferHeight)
            End If
            backBuffer = New Bitmap(Math.Max(size.Width, 1), Math.Max(size.Height, 1))
        End Sub

        Public ReadOnly Property Disposed() As Boolean
            Get
                Return isDisposed
            End Get
        End Property

        ''' <summary>
        ''' The flags, depth and stencil are ignored here, and the whole back buffer is always
        ''' filled with the colour; Direct3D clears only the buffers the flags name.
        ''' </summary>
        Public Sub Clear(ByVal flags As ClearFlags, ByVal color As Color, ByVal zdepth As Single, ByVal stencil As Integer)
            Using g As Graphics = Graphics.FromImage(backBuffer)
                g.Clear(color)
            End Using
        End Sub

        Public Sub BeginScene()
            scene = Graphics.FromImage(backBuffer)
        End Sub

        ''' <summary>
        ''' This stub always reads the data as TransformedColored, ignoring VertexFormat, Z and Rhw,
        ''' whereas Direct3D reads the stream by the vertex format set; points become one-pixel
        ''' squares.
        ''' </summary>
        Public Sub DrawUserPrimitives(ByVal primitiveType As PrimitiveType, ByVal primitiveCount As Integer, ByVal vertexStreamZeroData As Object)
            Dim vertices() As CustomVertex.TransformedColored = CType(vertexStreamZeroData, CustomVertex.TransformedColored())
            For i As Integer = 0 To primitiveCount - 1
                If primitiveType = PrimitiveType.PointList Then
                    Using brush As New SolidBrush(Color.FromArgb(vertices(i).Color))
                        scene.FillRectangle(brush, vertices(i).X, vertices(i).Y, 1, 1)
                    End Using
                Else
                    Dim a As CustomVertex.TransformedColored = vertices(2 * i)
                    Dim b As CustomVertex.TransformedColored = vertices(2 * i + 1)
                    Using pen As New Pen(Color.FromArgb(a.Color))
                        scene.DrawLine(pen, a.X, a.Y, b.X, b.Y)
                    End Using
                End If
            Next
        End Sub

        Public Sub EndScene()
            scene.Dispose()
            scene = Nothing
        End Sub

        Public Sub Present()
            Using g As Graphics = Graphics.FromHwnd(window)
                g.DrawImageUnscaled(backBuffer, 0, 0)
            End Using
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            isDisposed = True
            backBuffer.Dispose()
        End Sub
    End Class

    Public Class Font
        Implements IDisposable

        Private ReadOnly device As Device
        Private ReadOnly face As System.Drawing.Font
        Private isDisposed As Boolean

        Public Sub New(ByVal device As Device, ByVal font As System.Drawing.Font)
            Me.device = device
            face = font
        End Sub

        Public ReadOnly Property Disposed() As Boolean
            Get
                Return isDisposed
            End Get
        End Property

        Public Function MeasureString(ByVal sprite As Sprite, ByVal text As String, ByVal format As DrawTextFormat, ByVal color As Color) As Rectangle
            Return New Rectangle(Point.Empty, TextRenderer.MeasureText(text, face))
        End Function

        ''' <summary>
        ''' The text is drawn at the rectangle's top-left corner with GDI+, ignoring the rectangle's
        ''' size, the sprite and the format flags, whereas Direct3D lays the text out in the
        ''' rectangle according to those flags.
        ''' </summary>
        Public Function DrawText(ByVal sprite As Sprite, ByVal text As String, ByVal rect As Rectangle, ByVal format As DrawTextFormat, ByVal color As Color) As Integer
            Using brush As New SolidBrush(color)
                device.scene.DrawString(text, face, brush, rect.X, rect.Y)
            End Using
            Return MeasureString(sprite, text, format, color).Height
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            isDisposed = True
            face.Dispose()
        End Sub
    End Class
End Namespace
