' Keeps the CAD offline machine settings in a module-level manager. LoadSettings creates it on
' first use or on reload and then calls GetSettings, which reads four settings groups and passes
' them to SetBaseSettings. That method assigns controller and temperature from the offline groups,
' drives and scales from the offline groups only in offline mode, and otherwise from the base CMM
' program settings, while temperature compensation and the error map always come from the base CMM
' settings.
Imports Velvovex.DME
Imports Velvovex.GlobalTypes
Imports Velvovex.A3DCommonUI

Public Module CADOfflineDME_Settings
    Friend CADOfflineDMESettings As CADDMEAppSettingsManager
    ''' <summary>
    ''' Without reload the existing manager is reused, but its groups are still read again.
    ''' </summary>
    Friend Sub LoadSettings(Optional reload As Boolean = False)
        If CADOfflineDMESettings Is Nothing OrElse reload Then
            CADOfflineDMESettings = New CADDMEAppSettingsManager(A3DUtilities.MySettings.AppSettings)
        End If
        CADOfflineDMESettings.GetSettings()
    End Sub
End Module

Public Class CADDMEAppSettingsManager
    Inherits BaseDMEAppSettingsManager

    Protected Friend Controller As CADOfflineDME_ControllerSettings
    Protected Friend Drives As CADOfflineDME_DrivesSettings
    Protected Friend Scales As CADOfflineDME_ScalesSettings
    Protected Friend Temperature As CADOfflineDME_TemperatureSettings

    Protected Friend Sub New(ByVal appSettings As A3DUtilities.ApplicationSettings)
        MyBase.New(appSettings)
    End Sub

    Public Overrides Sub GetSettings()
        MyBase.GetSettings()
        Controller = GetSettingsGroup(Of CADOfflineDME_ControllerSettings)(Nothing, False)
        Drives = GetSettingsGroup(Of CADOfflineDME_DrivesSettings)(Nothing, False)
        Scales = GetSettingsGroup(Of CADOfflineDME_ScalesSettings)(Nothing, False)
        Temperature = GetSettingsGroup(Of CADOfflineDME_TemperatureSettings)(Nothing, False)

        ' Called last so the base properties receive the groups just read.
        SetBaseSettings(Me)
    End Sub

    Public Overrides Sub SetBaseSettings(derivedInstance As A3DUtilities.ApplicationSettingsManager)
        ' Also points the module field at this instance, so whichever manager runs GetSettings
        ' becomes the shared one.
        CADOfflineDME_Settings.CADOfflineDMESettings = DirectCast(derivedInstance, CADDMEAppSettingsManager)

        MyBase.Controller = CADOfflineDME_Settings.CADOfflineDMESettings.Controller
        If CType(Velvovex3D.GlobalVariables.A3D, A3DCore.A3DCoreApp).GlobalState.OfflineMode Then
            MyBase.Drives = CADOfflineDME_Settings.CADOfflineDMESettings.Drives
            MyBase.Scales = CADOfflineDME_Settings.CADOfflineDMESettings.Scales
        Else
            MyBase.Drives = BaseCMM_ProgramSettings.BaseCMMAppSettings.Drives
            MyBase.Scales = BaseCMM_ProgramSettings.BaseCMMAppSettings.Scales
        End If
        MyBase.Temperature = CADOfflineDME_Settings.CADOfflineDMESettings.Temperature
        Me.MachineTempComp = BaseCMM_ProgramSettings.BaseCMMAppSettings.MachineTempComp
        Me.ErrorMap = BaseCMM_ProgramSettings.BaseCMMAppSettings.ErrorMap

        MyBase.SetBaseSettings(derivedInstance)
    End Sub

    Public Overrides Sub DeserialisationErrors(typeName As String, errors As List(Of String), errStr As String)
        ' Shows errStr under a heading that names the type that failed.
        ErrorMessage.Show(Nothing, ErrorMessage.Options.None, "Errors getting settings for: " & typeName, errStr)
    End Sub
End Class

''' <summary>
''' Subclasses give each settings group its own type to pass to GetSettingsGroup.
''' </summary>
Public Class CADOfflineDME_DrivesSettings
    Inherits BaseDME_DrivesSettings
End Class

Public Class CADOfflineDME_ScalesSettings
    Inherits BaseDME_ScalesSettings
End Class

Public Class CADOfflineDME_ControllerSettings
    Inherits BaseDME_ControllerSettings

    Public Sub New()
        MyBase.New()
        ' The default working volume is a box spanning -666 to 666 on each axis.
        WorkingVolumeMax = New CoOrdinate(666, 666, 666)
        WorkingVolumeMin = New CoOrdinate(-666, -666, -666)
    End Sub
End Class

Public Class CADOfflineDME_TemperatureSettings
    Inherits BaseDME_TemperatureSettings
End Class
