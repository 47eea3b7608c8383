Imports Velvovex.DME
Imports Velvovex.GlobalTypes

Partial Public Class CADProbe

    ''' <summary>
    ''' One stylus of a star: a copy of <paramref name="other"/> pointing in a touch direction,
    ''' named after it.
    ''' </summary>
    Public Sub New(direction As ProbeManager.StylusDirectionEnum, other As CADProbe, otherComponents As String)
        Me.New(GenerateProbeName(direction, other._stylusRadius * 2, other._offset.Distance(CoOrdinate.Origin), other._nominalAB.AAxis, other._nominalAB.BAxis, otherComponents), other)
        StyusName = other.StyusName
        StarDirection = direction
    End Sub

    ''' <summary>
    ''' A probe name from its stylus: "D{diameter}L{length}", then "A{a}B{b}" when the head angles
    ''' are known, the star direction when there is one (-1 for none), then the other components.
    ''' </summary>
    Public Shared Function GenerateProbeName(direction As ProbeManager.StylusDirectionEnum, diameter As Double, length As Double, a As Double, b As Double, otherComponents As String) As String
        Dim name As String = String.Format(Globalization.CultureInfo.InvariantCulture, "D{0:0.###}L{1:0.###}", diameter, length)
        If Not Double.IsNaN(a) AndAlso Not Double.IsNaN(b) Then name &= String.Format(Globalization.CultureInfo.InvariantCulture, "A{0:0.#}B{1:0.#}", a, b)
        If CInt(direction) >= 0 Then name &= " " & direction.ToString()
        If Not String.IsNullOrWhiteSpace(otherComponents) Then name &= " " & otherComponents.Trim()
        Return name
    End Function

End Class
