''' <summary>
''' Shared GDI+ helpers that scale a whole source image into a destination rectangle, fill part or
''' all of an image with a solid colour, and make a resized bitmap copy. The Image overloads open a
''' Graphics on the target and dispose of it themselves, while the Graphics overload of
''' CopyRegionIntoImage lets a caller reuse one Graphics for several draws.
''' </summary>
Public Class ImageUtils

    Public Shared Sub CopyRegionIntoImage(ByVal srcImage As System.Drawing.Image, ByVal dstImage As System.Drawing.Image, ByVal destRegion As System.Drawing.Rectangle)
        Using grD As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(dstImage)
            CopyRegionIntoImage(srcImage, grD, destRegion)
        End Using
    End Sub

    Public Shared Sub CopyRegionIntoImage(ByVal srcImage As System.Drawing.Image, ByVal gr As System.Drawing.Graphics, ByVal destRegion As System.Drawing.Rectangle)
        ' The source rectangle spans the whole source image, so DrawImage stretches or shrinks it
        ' to fill destRegion; a 100x50 source drawn into a 200x100 region is scaled by two.
        Dim srcRegion As New System.Drawing.Rectangle(New System.Drawing.Point(0, 0), srcImage.Size)
        gr.DrawImage(srcImage, destRegion, srcRegion, System.Drawing.GraphicsUnit.Pixel)
    End Sub

    Public Shared Sub FillImage(ByVal img As System.Drawing.Image, colour As System.Drawing.Color)
        FillImageRegion(img, New System.Drawing.Rectangle(0, 0, img.Width, img.Height), colour)
    End Sub

    Public Shared Sub FillImageRegion(ByVal img As System.Drawing.Image, region As System.Drawing.Rectangle, colour As System.Drawing.Color)
        Using grDest As Drawing.Graphics = Drawing.Graphics.FromImage(img)
            Using srcBrush As New System.Drawing.SolidBrush(colour)
                grDest.FillRectangle(srcBrush, region)
            End Using
        End Using
    End Sub

    'Stateless function
    Public Shared Function ResizeImage(img As System.Drawing.Image, width As Integer, height As Integer) As System.Drawing.Image
        ' The bitmap is newly created and returned to the caller, who must dispose of it; img is
        ' only read.
        Dim newImg As System.Drawing.Bitmap = New System.Drawing.Bitmap(width, height)

        Using gr As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(newImg)
            gr.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.HighQuality
            gr.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic
            gr.PixelOffsetMode = System.Drawing.Drawing2D.PixelOffsetMode.HighQuality
            gr.DrawImage(img, New System.Drawing.Rectangle(0, 0, width, height))
        End Using

        Return newImg
    End Function

End Class
