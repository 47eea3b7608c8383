' Value structures that group settings for placing a part on a table: corner fixture sizes and
' origin, granite slab, major and minor grid, model file and colour, and a volume limit.
' CADVolumeLimits stores radius-style and min/max bounds side by side, and CADVolume Limit names
' the kind of limit. Both are structures, so assigning a CADPartLocationOptions copies its nested
' VolumeLimits value.
Imports Velvovex.A3DUtilities
Imports Velvovex.GlobalTypes

Public Structure CADPartLocationOptions
    Public AllowFreeMovement As Boolean  ' 0 lock the part once placed on the table
    Public AutoLocatePart As Boolean  ' 1 Automatically locate part
    Public CornerHorizontalHeight As Double
    Public CornerHorizontalWidth As Double
    Public CornerVerticalHeight As Double
    Public CornerVerticalWidth As Double
    Public CornerThickness As Double
    Public CornerOrigin As CoOrdinate

    Public GraniteHeight As Double
    Public GraniteColour As SerialisableColour
    Public GraniteTransparency As Double

    Public GridMajorColour As SerialisableColour
    Public GridMajorSpacing As Double
    Public GridMajorTransparency As Double

    Public GridMinorColour As SerialisableColour
    Public GridMinorSpacing As Double
    Public GridMinorTransparency As Double

    Public ModelColour As SerialisableColour
    Public ModelFilename As String
    Public ShowGrid As Boolean
    ''' <summary>
    ''' This field is a structure, so changing it through a copy of the parent leaves the original's
    ''' limits untouched.
    ''' </summary>
    Public VolumeLimits As CADVolumeLimits
End Structure


''' <summary>
''' The values 0, 1 and 2 are the states VolumeLimitType can hold.
''' </summary>
Public Enum CADVolumeLimit As Integer
    VOLLIM_None = 0
    VOLLIM_MinMax = 1
    VOLLIM_Radius = 2
End Enum

''' <summary>
''' A default value has VolumeLimitType VOLLIM_None (0), and Radius, the centre and every bound at
''' zero. Both groups of fields exist whatever the type.
''' </summary>
Public Structure CADVolumeLimits
    Public VolumeLimitType As CADVolumeLimit

    'radius style limits
    Public Radius As Single
    Public CentreX As Single
    Public CentreY As Single
    Public CentreZ As Single

    'simple MinMax volume limits
    Public Xmin As Single
    Public Ymin As Single
    Public Zmin As Single
    Public Xmax As Single
    Public Ymax As Single
    Public Zmax As Single
End Structure
