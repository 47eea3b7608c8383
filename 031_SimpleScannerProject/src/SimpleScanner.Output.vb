' Writes numbered status and scan lines into the form's text boxes, newest first, flags a reset
' after errors, and starts datuming from its button.
Imports BribeDor
Imports Microsoft.VisualBasic
Imports System


Partial Friend Class SimpleScanner
    Inherits System.Windows.Forms.Form

	Private f As Long

#Region " Windows Form Designer generated code "

	Private Enum MOTION_HANDLES
		PROBE_PROTECT_HANDLE = 1
		MAKE_CONTACT_HANDLE = 2
		BREAK_CONTACT_HANDLE = 3
		SCAN_HANDLE = 4
		CALIB_HANDLE = 4
		DATUM_HANDLE = 5

	End Enum

#End Region

	Private Function ShowError(ByRef msg As String, ByRef EventType As String, ByRef handle_Renamed As Short) As Object
		' Set before the button refresh so the buttons reflect the reset flag.
		ResetRequired = True
		UpdateButtonsState()
		TextOut(EventType & " (Handle " & handle_Renamed & " ): " & msg)
	End Function

	Private Sub TextOut(ByRef str_Renamed As String)
		' Prepends the line, so with d at 3 the text "3: msg" lands on top.
		txtStatus.Text = d & ": " & str_Renamed & Chr(13) & Chr(10) & txtStatus.Text
		d = d + 1
	End Sub

	''' <summary>
	''' Only changes the buffer; call ScanDataStart before and ScanDataEnd after so the text box is
	''' updated once.
	''' </summary>
	Private Sub ScanDataOut(ByRef str As String)
		ScanDataStr = f & ": " & str & Chr(13) & Chr(10) & ScanDataStr
		f = f + 1
	End Sub

	Private Sub ScanDataStart()
		ScanDataStr = txtScanData.Text


	End Sub

	Private Sub ScanDataEnd()
		txtScanData.Text = ScanDataStr

	End Sub

	Private Sub OnDatum(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DatumButton.Click
		gControl.Motion.Datum(MOTION_HANDLES.DATUM_HANDLE, ProbeModeTypes.AS_CONTINOUS, True) 'using continuous datuming otherwise datums at 0.5mm max

	End Sub
End Class
