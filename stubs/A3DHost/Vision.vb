' Stands in for the host's vision system that 022_VelvovexExtension serves camera images to
' when offline: the camera's size and scale, image requests the extension answers from the CAD
' view, and the images it sends back to be shown.
Imports Velvovex.DME

Namespace Global.Velvovex.GlobalTypes

    Partial Public Interface IVisionManager
        Event CameraPropertiesChanged(cameraSize As Size, pixelsPerMM As Double)
        Event ExternalImageRequest(ByRef ImageDetails As Velvovex.A3DCore.VisionTypes.MetrologyImageDetails, ByRef imageStruct As ImageStructure, ByRef Handled As Boolean)
        Function GetCameraProperties(ByRef cameraSize As Size, ByRef pixelsPerMM As Double) As Boolean
        Sub ShowThisImage(probe As ProbeData, centre As CoOrdinate, image As ImageStructure, pixelsPerMM As Double)
    End Interface

    ''' <summary>A grey-level camera image.</summary>
    Partial Public Class ImageStructure
        Public Width As Integer
        Public Height As Integer
        Public Pixels As Byte()
        Public Shared Function FromBitmap(bmp As Bitmap) As ImageStructure
            Dim img As New ImageStructure With {.Width = bmp.Width, .Height = bmp.Height, .Pixels = New Byte(bmp.Width * bmp.Height - 1) {}}
            For y As Integer = 0 To bmp.Height - 1
                For x As Integer = 0 To bmp.Width - 1
                    Dim c = bmp.GetPixel(x, y)
                    img.Pixels(y * bmp.Width + x) = CByte((CInt(c.R) + c.G + c.B) \ 3)
                Next
            Next
            Return img
        End Function
    End Class

    ''' <summary>The host's camera: asks an extension for images where it has no real camera.</summary>
    Public Class VisionSystem
        Implements IVisionManager
        Public Event CameraPropertiesChanged(cameraSize As Size, pixelsPerMM As Double) Implements IVisionManager.CameraPropertiesChanged
        Public Event ExternalImageRequest(ByRef ImageDetails As Velvovex.A3DCore.VisionTypes.MetrologyImageDetails, ByRef imageStruct As ImageStructure, ByRef Handled As Boolean) Implements IVisionManager.ExternalImageRequest
        Public CameraSize As New Size(64, 48)
        Public PixelsPerMM As Double = 10
        Public ReadOnly ShownImages As New List(Of ImageStructure)
        Public Function GetCameraProperties(ByRef cameraSize As Size, ByRef pixelsPerMM As Double) As Boolean Implements IVisionManager.GetCameraProperties
            cameraSize = Me.CameraSize
            pixelsPerMM = Me.PixelsPerMM
            Return True
        End Function
        Public Sub ShowThisImage(probe As ProbeData, centre As CoOrdinate, image As ImageStructure, pixelsPerMM As Double) Implements IVisionManager.ShowThisImage
            ShownImages.Add(image)
        End Sub
        ''' <summary>Asks for the image at a machine position; Nothing when nobody answered.</summary>
        Public Function RequestImage(position As CoOrdinate) As ImageStructure
            Dim details As New Velvovex.A3DCore.VisionTypes.MetrologyImageDetails With {.Position = position}
            Dim image As ImageStructure = Nothing
            Dim handled As Boolean
            RaiseEvent ExternalImageRequest(details, image, handled)
            Return If(handled, image, Nothing)
        End Function
    End Class

End Namespace

Namespace Global.Velvovex.A3DCore.VisionTypes
    Partial Public Class MetrologyImageDetails
        Public Position As CoOrdinate
    End Class
End Namespace
