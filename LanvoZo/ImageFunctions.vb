''' <summary>
''' Shared GDI+ helpers that each return a new image and leave their input unchanged. They scale to
''' an exact size, scale alpha, place an image on a white canvas, stamp a caption band, or decode
''' bytes into an image. They hold no shared state and can be called in any order, and the caller
''' owns every image they return.
''' </summary>
Public Class ImageFunctions

    ''' <summary>
    ''' Scales a copy of the source to exactly x by y pixels, so aspect ratio is not kept: 200x100
    ''' into 50x50 shrinks width by 4 and height by 2. No return type is declared, so the result
    ''' comes back as Object.
    ''' </summary>
    Public Shared Function ResizeImage(ByVal i_bmp As Bitmap, ByVal x As Integer, ByVal y As Integer)
        Dim objBmpImage = New Bitmap(i_bmp)

        ' Create the new image we will draw on.
        Dim objCleanUpBmpImage = New Bitmap(x, y)


        ' Create a graphics object to draw with
        Dim objGraphics = Graphics.FromImage(objCleanUpBmpImage)

        ' Really high quality
        objGraphics.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic

        objGraphics.DrawImage(objBmpImage, New Rectangle(0, 0, x, y), New Rectangle(0, 0, objBmpImage.Width, objBmpImage.Height), GraphicsUnit.Pixel)

        ' Clean up the graphics
        objGraphics.Dispose()
        objBmpImage.Dispose()

        Return objCleanUpBmpImage

    End Function

    ''' <summary>
    ''' A new ColorMatrix is identity, so only Matrix33, the alpha scale, changes anything: opacity
    ''' 0.5 halves every pixel's alpha and 1 leaves it as it was.
    ''' </summary>
    Public Shared Function SetImageOpacity(ByVal image As Image, ByVal opacity As Single) As Bitmap
        Try
            'create a Bitmap the size of the image provided  
            Dim bmp As New Bitmap(image.Width, image.Height)

            'create a graphics object from the image  
            Using gfx As Graphics = Graphics.FromImage(bmp)

                'create a color matrix object  
                Dim matrix As New System.Drawing.Imaging.ColorMatrix()

                'set the opacity  
                matrix.Matrix33 = opacity

                'create image attributes  
                Dim attributes As New System.Drawing.Imaging.ImageAttributes()

                'set the color(opacity) of the image  
                attributes.SetColorMatrix(matrix, System.Drawing.Imaging.ColorMatrixFlag.[Default], System.Drawing.Imaging.ColorAdjustType.Bitmap)

                'now draw the image  
                gfx.DrawImage(image, New Rectangle(0, 0, bmp.Width, bmp.Height), 0, 0, image.Width, image.Height, GraphicsUnit.Pixel, attributes)
            End Using

            Return bmp
        Catch ex As Exception
            ' Failures are shown in a message box and give Nothing, so callers must check for
            ' Nothing.
            MessageBox.Show(ex.Message)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Draws the image at its own size at the top-left without scaling: 100x80 on a 120x100 canvas
    ''' leaves 20-pixel white strips right and bottom, and a smaller canvas crops.
    ''' </summary>
    Public Shared Function ResizeImageCanvas(ByVal newCanvasWidth As Integer, ByVal newCanvasHeight As Integer, ByVal originalImage As Image) As Image
        Dim thumbnail As New Bitmap(newCanvasWidth, newCanvasHeight)
        Using surface As Graphics = Graphics.FromImage(thumbnail)
            surface.Clear(Color.White)
            surface.DrawImage(originalImage, 0, 0, originalImage.Width, originalImage.Height)
        End Using
        Return thumbnail
    End Function

    Public Shared Function TextOnImage(ByVal _img As Image, ByVal Text As String,
                               ByVal Format As System.Drawing.Imaging.ImageFormat,
                               ByVal Font As Font, ByVal Color As Color,
                               ByVal Position As Point) As Image
        Dim _brush As New SolidBrush(Color)
        Dim _imagesize As New Size
        _imagesize.Height = _img.Height
        _imagesize.Width = _img.Width
        Dim _bmp As New Bitmap(_img, _imagesize)
        Dim _graphics As Graphics = Graphics.FromImage(_bmp)
        Dim StrF As New StringFormat()
        StrF.Alignment = StringAlignment.Center
        StrF.LineAlignment = StringAlignment.Center


        ' The caption band is the bottom 20 pixels at full width, filled black; on a 300x200 image
        ' it spans y 180 to 200, with the text centred in it.
        Dim stringRectangle As New Rectangle(0, _imagesize.Height - 20, _imagesize.Width, 20)
        _graphics.FillRectangle(Brushes.Black, New RectangleF(0, _imagesize.Height - 20, _imagesize.Width, 20))


        _graphics.DrawString(Text, Font, _brush, stringRectangle, StrF)
        _graphics.Dispose()
        _brush.Dispose()
        StrF.Dispose()

        Return _bmp
    End Function


    Public Shared Function byteArrayToImage(ByVal byteArrayIn As Byte()) As Image
        ' The stream is left open, as an image from Image.FromStream needs its stream while in
        ' use.
        Dim ms As New IO.MemoryStream(byteArrayIn)
        Return Image.FromStream(ms)
    End Function


End Class
