Imports Velvovex.GlobalTypes
Imports Velvovex.DME
<System.ComponentModel.Description("Scales reading from CAD Offline Programming")>
Public Class CADScales
    Inherits Scales

    ''' <summary>
    ''' Holds the tip position minus the active probe offset.
    ''' </summary>
    Private _currentPosition As CoOrdinate

    Public Overrides Sub Open(ParentDME As DMESystem, theError As A3DError)
        MyBase.Open(ParentDME, theError)
    End Sub

    Public Sub New()
        ' Reads zero until SetStylusTipPosition is first called.
        _currentPosition.Zero()
    End Sub

    ''' <summary>
    ''' Needs ParentDME with a controller and an active probe set when called.
    ''' </summary>
    Friend Sub SetStylusTipPosition(pos As CoOrdinate)
        ' Updating this will keep the growing whiskers updated
        _currentPosition = pos - ParentDME.Controller.ProbeManager.ActiveProbe.Offset
    End Sub

    ''' <summary>
    ''' Ignores its arguments and leaves zRotation unchanged; only returns the last stored value.
    ''' </summary>
    Public Overrides Function Position(readModelPosition As Boolean, ByRef zRotation As Double, age As ReadingStyle) As CoOrdinate
        ' Position the probe's tip at the same place as the machine.
        ' Note: the controller decides what to do with the scales and subsequent
        ' machine status!

        Return _currentPosition
    End Function
End Class
