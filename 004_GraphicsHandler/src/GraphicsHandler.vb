Option Strict On
Option Explicit On

Imports System.Drawing.Drawing2D

''' <summary>
''' Draws into an offscreen 32bpp RGB bitmap (Mono's libgdiplus fails to draw some 24bpp sizes on screen) and copies it onto a canvas on request, with optional
''' overlays added to a copy.
''' </summary>
Public Class GraphicsHandler

    Private mSize As Size 'The current size. As far as the user's concerned, mSize and Size are identical
    Private mBitmap As Bitmap 'The bitmap which is being used internally
    Private mGraphics As Graphics 'The graphics object being used to draw on the buffer
    Private mCanvas As Graphics 'The destination of what's drawn when using the Present method
    Private WithEvents mCanvasControl As Control
    Private mSmoothingMode As SmoothingMode = SmoothingMode.None

    Public SizeClipValue As Byte = 0
    Public Event Regen()
    Public Event RequestOverlays(ByVal Graphics As Graphics, ByRef Cancel As Boolean)


    Public Property Size() As Size
        Get
            ' Reports the buffer size less SizeClipValue on both axes, e.g. 400x300 with clip 2
            ' gives 398x298; the bitmap keeps the full size.
            Return New Size(mSize.Width - SizeClipValue, mSize.Height - SizeClipValue)
        End Get
        Set(ByVal value As Size)

            ' A Bitmap cannot have a zero dimension, so a zero size, such as a minimized control,
            ' keeps the old buffer.
            If value.Width = 0 Or value.Height = 0 Then Exit Property

            mSize = value
            Dim OldBitmap As Bitmap = mBitmap
            Dim OldGraphics As Graphics = mGraphics
            ' Each new size starts a blank buffer, so Regen tells listeners to redraw.
            mBitmap = New Bitmap(mSize.Width, mSize.Height, Imaging.PixelFormat.Format32bppRgb)
            mGraphics = Graphics.FromImage(mBitmap)
            mGraphics.SmoothingMode = SmoothingMode
            ' The snap threads copy the buffer under its lock, so the old one is released under it.
            If OldBitmap IsNot Nothing Then
                SyncLock OldBitmap
                    OldGraphics.Dispose()
                    OldBitmap.Dispose()
                End SyncLock
            End If
            RaiseEvent Regen()

        End Set
    End Property

    Public ReadOnly Property Bitmap() As Bitmap

        Get
            Return mBitmap
        End Get

    End Property

    Public ReadOnly Property Graphics() As Graphics

        Get
            Return mGraphics
        End Get

    End Property

    Public Property Canvas() As Graphics

        Get
            Return mCanvas
        End Get
        Set(ByVal value As Graphics)
            mCanvas = value
            mCanvas.SmoothingMode = SmoothingMode
        End Set

    End Property

    Public Property CanvasControl() As Control

        Get
            If mCanvasControl Is Nothing Then Return Nothing Else Return mCanvasControl
        End Get
        Set(ByVal value As Control)
            mCanvasControl = value
            Canvas = mCanvasControl.CreateGraphics
            Me.Size = mCanvasControl.Size

        End Set
    End Property

    Public Property SmoothingMode() As SmoothingMode

        Get
            Return mSmoothingMode
        End Get
        Set(ByVal value As SmoothingMode)
            ' Both the buffer and the canvas must already exist, or this throws.
            mSmoothingMode = value
            mGraphics.SmoothingMode = value
            mCanvas.SmoothingMode = value

        End Set

    End Property

    Public Sub New(ByVal nSize As Size, ByVal nCanvas As Graphics)

        Size = nSize
        Canvas = nCanvas

    End Sub

    Public Sub New(ByVal nCanvasControl As Control, Optional ByVal nSizeClipValue As Byte = 0)

        CanvasControl = nCanvasControl
        SizeClipValue = nSizeClipValue


    End Sub

    Public Sub DrawToGraphics(ByVal Destination As Graphics, Optional ByVal WithOverlays As Boolean = True)

        Dim mBitmapCopy As Bitmap

        ' Overlays are drawn on a copy so they never reach the persistent buffer, and each call
        ' starts clean.
        SyncLock mBitmap
            mBitmapCopy = CType(mBitmap.Clone, Bitmap)
        End SyncLock

        If WithOverlays Then

            Dim mOverlayGraphics As Graphics = Graphics.FromImage(mBitmapCopy)
            mOverlayGraphics.SmoothingMode = SmoothingMode
            Dim lCancel As Boolean = False
            ' Handlers draw onto the copy; setting Cancel skips the copy to Destination.
            RaiseEvent RequestOverlays(mOverlayGraphics, lCancel)
            mOverlayGraphics.Dispose()

            If lCancel Then
                mBitmapCopy.Dispose()
                Exit Sub
            End If

        End If

        SyncLock Destination
            Destination.DrawImage(mBitmapCopy, 0, 0)
        End SyncLock
        mBitmapCopy.Dispose()


    End Sub

    Public Sub Present()

        DrawToGraphics(mCanvas, True)

    End Sub

    Private Sub mControl_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles mCanvasControl.Paint

        Me.Canvas = mCanvasControl.CreateGraphics
        Me.DrawToGraphics(e.Graphics)

    End Sub

    Private Sub mControl_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles mCanvasControl.Resize

        ' Regen handlers run inside the Size setter, so they can redraw before Present shows the
        ' buffer.
        Size = mCanvasControl.Size
        Me.Canvas = mCanvasControl.CreateGraphics
        Present()

    End Sub

End Class
