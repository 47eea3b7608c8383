' Holds the CAD extension's settings in shared fields. LoadSettings builds the
' application-settings and user-preference managers, has each read its settings, and caches the
' resulting preferences object. A separate debug-options structure is also kept here.
Imports Velvovex
Imports Velvovex.A3DUtilities
Imports Velvovex.GlobalTypes
Imports System.Xml.Serialization

Friend Class CADProgramSettings

    Friend Shared AppSettings As CADAppSettingsManager
    Friend Shared UserPreferenceManager As CADUserPreferencesManager
    Friend Shared UserPreferences As CAD_UserPreferences


    Friend Shared Sub LoadSettings(Optional reload As Boolean = False)

        If AppSettings Is Nothing OrElse reload Then
            AppSettings = New CADAppSettingsManager(MySettings.AppSettings)
        End If

        If UserPreferenceManager Is Nothing OrElse reload Then
            UserPreferenceManager = New CADUserPreferencesManager(MySettings.UserPreferences)
        End If


        ' This runs on every call, not only on reload, so existing managers reread their settings.
        ' It must come before Preferences is read, since GetSettings fills it.
        AppSettings.GetSettings()
        UserPreferenceManager.GetSettings()

        UserPreferences = UserPreferenceManager.Preferences

    End Sub

    Friend Structure DebugOptionsT
        Friend ComparePointErrorMin As Double
        Friend ComparePointErrorMax As Double

        Friend DisableSinglePointCircle As Boolean

    End Structure

    Friend Shared DebugOptions As DebugOptionsT
End Class
