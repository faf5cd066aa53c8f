''' <summary>
''' The notifier window: a borderless window drawn from its background bitmap, with a close bitmap at
''' its place and the rectangles that hold its title and text.
''' </summary>
Public Class TaskBarNotifier
    Inherits Form

    Private closeBitmap As Bitmap
    Private closeBitmapLocation As Point

    Public Property TitleRectangle() As Rectangle
    Public Property TextRectangle() As Rectangle

    Public Sub New()
        FormBorderStyle = FormBorderStyle.None
        ShowInTaskbar = False
        TopMost = True
    End Sub

    ''' <summary>
    ''' The window takes the bitmap's size, and the transparent colour is left out of it.
    ''' </summary>
    Public Sub SetBackgroundBitmap(ByVal image As Image, ByVal transparencyColor As Color)
        BackgroundImage = image
        TransparencyKey = transparencyColor
        Size = image.Size
    End Sub

    Public Sub SetCloseBitmap(ByVal image As Image, ByVal transparencyColor As Color, ByVal position As Point)
        closeBitmap = New Bitmap(image)
        closeBitmap.MakeTransparent(transparencyColor)
        closeBitmapLocation = position
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        If closeBitmap IsNot Nothing Then e.Graphics.DrawImage(closeBitmap, closeBitmapLocation)
    End Sub
End Class
