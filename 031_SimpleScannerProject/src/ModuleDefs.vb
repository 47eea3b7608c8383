' Fits a circle through three probe points in the XY or YZ plane, and formats points and vectors
' as text with four decimals. It also forms a normalised cross product. Each fitting function
' reads only the first three items of the array. It returns the centre and mean radius through the
' ByRef CIRCLEXY, with a Boolean for success. On False, the new centre has only its averaged
' out-of-plane coordinate set.
Imports Microsoft.VisualBasic.Compatibility

Module ModuleDefs

    Structure CIRCLEXY
        Dim dCentre As BribeDor.ClassPoint
        Dim dRadius As Double
    End Structure

    ''' <summary>
    ''' The slopes of chords 0-1 and 1-2 locate the centre where their perpendicular bisectors meet.
    ''' For example, (1,0), (0,1) and (-1,0) give slopes -1 and 1, centre (0,0) and radius 1.
    ''' </summary>
    Function CircleCalculatexy(ByRef pt() As BribeDor.ClassProbeItem, ByRef TheCircle As ModuleDefs.CIRCLEXY) As Boolean
        TheCircle.dCentre = New BribeDor.ClassPointClass
        TheCircle.dCentre.z = (pt(0).Point.z + pt(1).Point.z + pt(2).Point.z) / 3
        Dim dxcorrection As Double = (pt(1).Point.y - pt(0).Point.y) / (pt(1).Point.x - pt(0).Point.x)
        Dim dycorrection As Double = (pt(2).Point.y - pt(1).Point.y) / (pt(2).Point.x - pt(1).Point.x)
        ' A zero first slope would make 1/dxcorrection divide by zero. An infinite or NaN slope
        ' comes from a vertical chord or from two points sharing x.
        If 0 = dxcorrection OrElse Double.IsInfinity(dxcorrection) OrElse Double.IsNaN(dxcorrection) OrElse Double.IsInfinity(dycorrection) OrElse Double.IsNaN(dycorrection) Then
            Return False
        End If
        ' Only the first slope is tested for zero, so dycorrection may be zero here.
        TheCircle.dCentre.x = ((dxcorrection * dycorrection * (pt(0).Point.y - pt(2).Point.y)) + (dycorrection * (pt(0).Point.x + pt(1).Point.x)) - (dxcorrection * (pt(1).Point.x + pt(2).Point.x))) / (2 * (dycorrection - dxcorrection))
        TheCircle.dCentre.y = -(1 / dxcorrection) * (TheCircle.dCentre.x - ((pt(0).Point.x + pt(1).Point.x) / 2)) + ((pt(0).Point.y + pt(1).Point.y) / 2)
        ' The radius is the mean of the three centre-to-point distances, which evens out small
        ' measurement scatter.
        TheCircle.dRadius = 0
        TheCircle.dRadius += Math.Sqrt(Math.Pow(pt(0).Point.x - TheCircle.dCentre.x, 2) + Math.Pow(pt(0).Point.y - TheCircle.dCentre.y, 2))
        TheCircle.dRadius += Math.Sqrt(Math.Pow(pt(1).Point.x - TheCircle.dCentre.x, 2) + Math.Pow(pt(1).Point.y - TheCircle.dCentre.y, 2))
        TheCircle.dRadius += Math.Sqrt(Math.Pow(pt(2).Point.x - TheCircle.dCentre.x, 2) + Math.Pow(pt(2).Point.y - TheCircle.dCentre.y, 2))
        TheCircle.dRadius = TheCircle.dRadius / 3
        Return True
    End Function

    ''' <summary>
    ''' Mirrors CircleCalculatexy with z in the role of x. The centre's x is the mean of the three x
    ''' values.
    ''' </summary>
    Function CircleCalculateyz(ByRef pt() As BribeDor.ClassProbeItem, ByRef TheCircle As ModuleDefs.CIRCLEXY) As Boolean
        TheCircle.dCentre = New BribeDor.ClassPointClass
        TheCircle.dCentre.x = (pt(0).Point.x + pt(1).Point.x + pt(2).Point.x) / 3
        Dim dxcorrection As Double = (pt(1).Point.y - pt(0).Point.y) / (pt(1).Point.z - pt(0).Point.z)
        Dim dycorrection As Double = (pt(2).Point.y - pt(1).Point.y) / (pt(2).Point.z - pt(1).Point.z)
        If 0 = dxcorrection OrElse Double.IsInfinity(dxcorrection) OrElse Double.IsNaN(dxcorrection) OrElse Double.IsInfinity(dycorrection) OrElse Double.IsNaN(dycorrection) Then
            Return False
        End If
        TheCircle.dCentre.z = ((dxcorrection * dycorrection * (pt(0).Point.y - pt(2).Point.y)) + (dycorrection * (pt(0).Point.z + pt(1).Point.z)) - (dxcorrection * (pt(1).Point.z + pt(2).Point.z))) / (2 * (dycorrection - dxcorrection))
        TheCircle.dCentre.y = -(1 / dxcorrection) * (TheCircle.dCentre.z - ((pt(0).Point.z + pt(1).Point.z) / 2)) + ((pt(0).Point.y + pt(1).Point.y) / 2)
        TheCircle.dRadius = 0
        TheCircle.dRadius += Math.Sqrt(Math.Pow(pt(0).Point.z - TheCircle.dCentre.z, 2) + Math.Pow(pt(0).Point.y - TheCircle.dCentre.y, 2))
        TheCircle.dRadius += Math.Sqrt(Math.Pow(pt(1).Point.z - TheCircle.dCentre.z, 2) + Math.Pow(pt(1).Point.y - TheCircle.dCentre.y, 2))
        TheCircle.dRadius += Math.Sqrt(Math.Pow(pt(2).Point.z - TheCircle.dCentre.z, 2) + Math.Pow(pt(2).Point.y - TheCircle.dCentre.y, 2))
        TheCircle.dRadius = TheCircle.dRadius / 3
        Return True
    End Function


    Function fmtPt(ByRef p As BribeDor.ClassPoint) As String
        Return "(" & VB6.Format(p.x, "###0.0000") & "," & VB6.Format(p.y, "###0.0000") & "," & VB6.Format(p.z, "###0.0000") & ")"
    End Function

    ''' <summary>
    ''' Copies the point into a new vector and normalises it, so the text shows direction only, not
    ''' length.
    ''' </summary>
    Function fmPtAsVct(ByRef v As BribeDor.ClassPoint) As String
        Dim lVct As BribeDor.ClassVector = New BribeDor.ClassVectorClass
        lVct.i = v.x
        lVct.j = v.y
        lVct.k = v.z
        lVct.Normalise()
        Return "(" & VB6.Format(lVct.i, "###0.0000") & "," & VB6.Format(lVct.j, "###0.0000") & "," & VB6.Format(lVct.k, "###0.0000") & ")"
    End Function

    Function fmtVct(ByRef v As BribeDor.ClassVector) As String
        Return "(" & VB6.Format(v.i, "###0.0000") & "," & VB6.Format(v.j, "###0.0000") & "," & VB6.Format(v.k, "###0.0000") & ")"
    End Function

    ''' <summary>
    ''' Writes u×v into the caller's r, then scales it to unit length. For example, (1,0,0)×(0,1,0)
    ''' gives (0,0,1).
    ''' </summary>
    Sub CrossProduct(ByRef u As BribeDor.ClassVector, ByRef v As BribeDor.ClassVector, ByRef r As BribeDor.ClassVector)
        r.i = u.j * v.k - u.k * v.j
        r.j = u.k * v.i - u.i * v.k
        r.k = u.i * v.j - u.j * v.i
        r.Normalise()
    End Sub

End Module
