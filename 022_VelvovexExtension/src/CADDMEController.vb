' Drives a CAD-based DME on top of the settings-aware base controller, reporting CNC and peck-scan
' support and loading settings through CADOfflineDME_Settings. Open opens the temperature sensor
' before the error map that takes it, and falls back to a manual sensor or a fresh map when either
' fails, recording the error instead of stopping. Close shuts both down independently and then
' clears them.
Imports System.ComponentModel
<Description("CAD DME Controller"),
   A3DUtilities.Selectable(A3DUtilities.SelectableType.Selectable)>
Public Class CADDMEController
   Inherits DME.DMEControllerWithSettings

   Public Overrides ReadOnly Property CNCCapable As Boolean
      Get
         Return True
      End Get
   End Property

   Public Overrides Sub LoadSettings(Optional reload As Boolean = False)
      Instrumentation.Tracer.MyTrace.LogCallInfo(GlobalTypes.Instrumentation.TS_Settings)
      CADOfflineDME_Settings.LoadSettings(reload)
   End Sub

   ''' <summary>
   ''' Replaces only the error map and leaves the temperature sensor as it is.
   ''' </summary>
   Friend Sub InitialiseDevices()
      _errormap = New DME.MetrologyCompensations

   End Sub

   Public Overloads Sub Open(ParentDME As DME.DMESystem,
                             UISyncObject As Windows.Forms.Form,
                             theError As GlobalTypes.A3DError)

      Try
         MyBase.Open(ParentDME, UISyncObject, theError)

         'Temperature sensor and error map must be opened first.
         Try
            ' After Close has set _temperature to Nothing, this call throws and the catch
            ' substitutes a manual sensor. The error map is likewise recreated on reopen.
            _temperature.Open(ParentDME, theError)
         Catch ex As Exception
            _temperature = New DME.TemperatureSensorManual
            _temperature.Open(ParentDME, theError)
            theError.AddMsg(ex, "CADDMEController.Open(temperature)")
         End Try
         Try
            _errormap.Open(ParentDME, theError,
                           _temperature)
         Catch ex As Exception
            _errormap = New DME.MetrologyCompensations
            _errormap.Open(ParentDME, theError,
                           _temperature)
            theError.AddMsg(ex, "CADDMEController.OpenDevices(errormap)")
         End Try


      Catch ex As Exception
         theError.AddMsg(ex, "CADDMEController.Open")
         Throw ex
      End Try
   End Sub

   Public Overrides Sub Close()
      MyBase.Close()
      ' Each device closes inside its own Try, so a failure in one is logged and the other still
      ' closes.
      Try
         If _temperature IsNot Nothing Then _temperature.Close()
      Catch ex As Exception
         A3DUtilities.ApplicationLog.Log(ex.Message)
      End Try
      Try
         If _errormap IsNot Nothing Then _errormap.Close()
      Catch ex As Exception
         A3DUtilities.ApplicationLog.Log(ex.Message)
      End Try
      _temperature = Nothing
      _errormap = Nothing
   End Sub

   'Overriden properties to reflect physical capabilities.
   Public Overrides ReadOnly Property SupportsPeckScan As Boolean
      Get
         Return True
      End Get
   End Property

   Public Overrides Function CurrentHeadAlignment() As A3DUtilities.ProbeHeadAB
      ' The alignment comes from the simulator's current probe direction.
      Return New A3DUtilities.ProbeHeadAB(CNCSimulator.CurrentProbeDirection())
   End Function

End Class
