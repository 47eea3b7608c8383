Namespace My.Resources

    ''' <summary>
    ''' My.Resources view of the plug-in's images: the strongly typed class is
    ''' Velvovex.Extension.CustomisableResources, and two images it lacks are looked up by name.
    ''' </summary>
    Friend Class CustomisableResources
        Inherits Global.Velvovex.Extension.CustomisableResources

        Friend Shared ReadOnly Property SmileyHappy32x32() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("SmileyHappy32x32"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend Shared ReadOnly Property SmileyFrown32x32() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("SmileyFrown32x32"), System.Drawing.Bitmap)
            End Get
        End Property
    End Class

    Friend Module Images
        ''' <summary>The CAD icon.</summary>
        Friend ReadOnly Property CAD() As System.Drawing.Icon
            Get
                Return Global.Velvovex.Extension.CustomisableResources.CAD
            End Get
        End Property
    End Module

End Namespace
