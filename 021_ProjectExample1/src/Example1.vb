Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Imports System.Runtime.InteropServices
Imports Velbetor.Enclib
Friend Class Example1
    Inherits System.Windows.Forms.Form

	'*
	'*	Driver DLL Example Program in Visual Basic
	'*
	'*	DESCRIPTION:
	'*
	'*	The Visual Basic example program linking to the Driver
	'*	Dynamic Link Library.
	'*

	'************************************************************************
	'*                                  LOCAL                               *
	'*                             STORAGE DEFINITIONS                      *
	'************************************************************************
	
		'*
		'*	The Axes names	
		'*
		Private Axes_name(12) As String

		'*
		'*	Version string
		'*
		Private Version_string As String

		'*
		'*	Generic Variables
		'*
		Dim Channel As Short

		Dim temp As Short
	
	'************************************************************************
	'*                           GLOBAL FUNCTIONS                           *
	'************************************************************************
	
    Private Sub Example1_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		'*****************************************************************
		'*	Load the ENC.DLL 
		'*****************************************************************
		If open_encoder <> 0 Then
			' End stops the program at once, so no driver call below runs after a failed open.
			' The message box's modal loop would tick the timer before rows 1 to 3 exist, so it is stopped first.
			TimerUpdate.Enabled = False
			MsgBox("Unable to load Driver Info", MsgBoxStyle.Exclamation, "Digital Read Out")
			End
		End If

		write_encoder(COMMANDS.DIGITAL_FILTER, 1, 10)

		write_encoder(COMMANDS.PROBE_MODE, 1, 1)
	
		'*
		'*	Setup the address pointer and the display labels
		'*	for each of the three channels.
		'*
		For Channel = 1 To 3

			'*** Set the Channel
			write_encoder(COMMANDS.POINTER, CShort(Channel - 1), 1)

			With LabelName
				.Load(Channel)
				With .Item(Channel)
					' Load copies element 0, so each new row starts at the header's Top and is
					' pushed down by Channel heights, e.g. 16 + 20 × 2 = 56 pixels for channel 2.
					.Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(.Top) + VB6.PixelsToTwipsY(.Height) * Channel)
					' A newly loaded array element starts hidden, so it has to be shown here.
					.Visible = True
				End With

			End With

			With LabelPosition
				.Load(Channel)
				With .Item(Channel)
					.Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(.Top) + VB6.PixelsToTwipsY(.Height) * Channel)
					.Visible = True
				End With
			End With

			With LabelMark
				.Load(Channel)
				With .Item(Channel)
					.Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(.Top) + VB6.PixelsToTwipsY(.Height) * Channel)
					.Visible = True
				End With
			End With

			With LabelVelocity
				.Load(Channel)
				With .Item(Channel)
					.Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(.Top) + VB6.PixelsToTwipsY(.Height) * Channel)
					.Visible = True
				End With
			End With

			With LabelAccel
				.Load(Channel)
				With .Item(Channel)
					.Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(.Top) + VB6.PixelsToTwipsY(.Height) * Channel)
					.Enabled = True
					.Visible = True
				End With
			End With

			With LabelProbe
				.Load(Channel)
				With .Item(Channel)
					.Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(.Top) + VB6.PixelsToTwipsY(.Height) * Channel)
					.Enabled = True
					.Visible = True
				End With
			End With

		Next 
		
        ' Setting Checked raises CheckedChanged when the value changes, which writes the same
        ' value back to the driver.
        _ProbeEnableCheckBox.Checked = read_encoder(COMMANDS.PROBE_ENABLE, 0)
    End Sub

    Private Sub Example1_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
		close_encoder()
    End Sub

    ''' <summary>
    ''' The timer runs on the UI thread, so it cannot tick before Load has created rows 1 to 3,
    ''' except inside the failed open's message box, before which Load stops it.
    ''' </summary>
    Private Sub TimerUpdate_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TimerUpdate.Tick
		'**** Set the axis names.
		LabelName.Item(1).Text = "x"
		LabelName.Item(2).Text = "y"
		LabelName.Item(3).Text = "z"


		For Channel = 1 To 3
            ' Display rows are 1 to 3 because index 0 holds the column headers, while the driver
            ' numbers channels from 0.
            LabelPosition.Item(Channel).Text = read_encoder(COMMANDS.FEEDBACK, CShort(Channel - 1))
            LabelMark.Item(Channel).Text = read_encoder(COMMANDS.MARK, CShort(Channel - 1))
            LabelVelocity.Item(Channel).Text = read_encoder(COMMANDS.VELOCITY, CShort(Channel - 1))
            LabelAccel.Item(Channel).Text = read_encoder(COMMANDS.ACCELERATION, CShort(Channel - 1))
            LabelProbe.Item(Channel).Text = read_encoder(COMMANDS.PROBE, CShort(Channel - 1))
        Next
    End Sub

    Private Sub OnProbeEnableChanged(ByVal sender As System.Object, ByVal e As EventArgs) Handles _ProbeEnableCheckBox.CheckedChanged
        ' Option Strict Off converts the Boolean implicitly, and in Visual Basic True becomes -1
        ' when it is converted to a number.
        write_encoder(COMMANDS.PROBE_ENABLE, 0, _ProbeEnableCheckBox.Checked)
    End Sub
End Class
