Imports Velvovex.A3DUtilities
Imports Velvovex.A3DCore

Partial Friend Class fmModelOffset
    Inherits Velvovex.A3DCommonUI.BaseForm

    Friend Event ModelOffsetHasChanged(ByVal f As Velvovex.A3DCore.Feature, ByVal redoFit As Boolean)

#Region "Private Members"

    Private _CADSystem As CADSystem
    Private _feature As Feature
    Private _defaultOffset As Double
    Private _featureOffset As Double

#End Region

#Region "Public Constructor"

    Public Sub New(ByVal CADSystem As CADSystem, ByVal feature As Feature)
        Me._CADSystem = CADSystem
        Me._feature = feature

        ' This call is required by the Windows Form Designer.
        Me.InitializeComponent()

        Me.MakeTop()

    End Sub

#End Region

#Region "Events"

    Private Sub fmModelOffset_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' translate the form.
        ControlText.SetText(Me.tbOK, 2555, Nothing)
        ControlText.SetText(Me.tbCancel, 202, Nothing)
        ControlText.SetText(Me.tbApply, 2565, Nothing)
        ControlText.SetText(Me.tbClearAll, 4269, Nothing)
        ControlText.SetText(Me.llDefaultOffset, 4270, False)
        ControlText.SetText(Me.llOffsetForThisFeature, 4271, False)
        ControlText.SetText(Me.llLeaveBlankForThisFeature, 4272, False)

        Me._defaultOffset = Me._CADSystem.GetModelOffset()

        ' Construct the layout.
        Me.SetUI()

    End Sub

#End Region

#Region "API procedures"

    Friend Sub ChangeFeature(ByVal theFeature As Feature)

        ' Without a CADSystem, the feature and display are left as they were.
        If Me._CADSystem IsNot Nothing Then
            Me._feature = theFeature
            ' Standard offset can also change so just get it again.
            Me._defaultOffset = Me._CADSystem.GetModelOffset()

            ' Update the UI.
            Me.SetUI()
        End If

    End Sub

#End Region

#Region "UI Setup"

    Private Sub SetUI()

        ' Display the standard offset.
        Me.txDefaultOffset.Text = UIFormatting.FormatLinearValue(Me._defaultOffset)

        If Me._feature Is Nothing Then
            Me.txFeatureOffset.Enabled = False
            ' NaN here means "no override". With no feature selected, ApplyChanges also leaves its
            ' own value NaN, so it never sees a feature change.
            Me._featureOffset = Double.NaN
        Else
            Me.txFeatureOffset.Enabled = True
            Me._featureOffset = Me._CADSystem.GetFeatureOffset(Me._feature)

            ' A NaN from GetFeatureOffset is shown as a blank box, the same form the user enters
            ' to mean "use the default".
            If Double.IsNaN(Me._featureOffset) Then
                Me.txFeatureOffset.Text = ""
            Else
                Me.txFeatureOffset.Text = UIFormatting.FormatLinearValue(Me._featureOffset)
            End If
        End If

    End Sub

#End Region

#Region "UI Events"

    Private Sub tbClearAll_Click(sender As Object, e As EventArgs) Handles tbClearAll.Click

        ' Remove all the offsets and clear the offset field.
        Me._CADSystem.ClearAllFeatureOffsets()
        Me.txFeatureOffset.Text = ""

        ' Store this value locally so we can test for changes when deciding to apply them to the UI.
        Me._featureOffset = Double.NaN

    End Sub

    Private Sub tbApply_Click(sender As Object, e As EventArgs) Handles tbApply.Click

        Me.ApplyChanges()

    End Sub

    Private Sub tbOK_Click(sender As Object, e As EventArgs) Handles tbOK.Click

        ' If any entry is rejected, the form stays open with its red marker showing.
        If Me.ApplyChanges() = True Then
            ' Close form.
            Me.Close()
        End If

    End Sub

    Private Function ApplyChanges() As Boolean

        Dim success As Boolean = True
        Dim featureOffsetChanged As Boolean = False

        ' Clear both markers first so only errors from this attempt are shown.
        Me.llDefaultOffsetError.Visible = False
        Me.llFeatureOffsetError.Visible = False

        ' Check the entered values.
        ' First default offset... as long as it's a number
        Dim v As Double
        ' A blank entry is flagged, as is any text that Double.TryParse rejects under
        ' the current culture.
        If String.IsNullOrWhiteSpace(Me.txDefaultOffset.Text) OrElse _
           Double.TryParse(Me.txDefaultOffset.Text, v) = False Then

            Me.llDefaultOffsetError.Visible = True
            success = False

        End If

        ' Now feature offset.
        If Not String.IsNullOrWhiteSpace(Me.txFeatureOffset.Text) AndAlso _
           Double.TryParse(Me.txFeatureOffset.Text, v) = False Then

            Me.llFeatureOffsetError.Visible = True
            success = False

        End If

        ' Check to see if both offsets are good.
        If success = True Then
            ' If we are here the default is definitely a value.
            Dim defaultOffset As Double = UIFormatting.MetricVal(True, Me.txDefaultOffset.Text, False, UIFormatting.NumberType.CADLinear)
            ' This stays NaN when no feature is selected, so SetModelOffsets then gets Nothing
            ' with NaN.
            Dim featureOffset As Double = Double.NaN
            Dim redoFit As Boolean = False

            ' Feature may not be a value.
            If Me._feature IsNot Nothing Then
                If String.IsNullOrWhiteSpace(Me.txFeatureOffset.Text) Then
                    featureOffset = Double.NaN
                Else
                    featureOffset = UIFormatting.MetricVal(True, Me.txFeatureOffset.Text, False, UIFormatting.NumberType.CADLinear)
                End If
            End If

            ' Notify potential changes.
            ' NB Feature offset will only get here if the user has actually changed something because setting
            ' the value to nan does no trigger a feature update.
            If (Double.IsNaN(featureOffset) AndAlso Not Double.IsNaN(Me._featureOffset)) OrElse _
               (Not Double.IsNaN(featureOffset) AndAlso Double.IsNaN(Me._featureOffset)) OrElse _
               (Not Double.IsNaN(featureOffset) AndAlso Not Double.IsNaN(Me._featureOffset) AndAlso featureOffset <> Me._featureOffset) Then

                ' NaN marks "no override" and never equals itself, so a plain <> cannot be used.
                ' This is reached only when an override is added, removed or changed to a
                ' different number.
                featureOffsetChanged = True

                ' Store this value locally so we can test for changes when deciding to apply them to the UI.
                Me._featureOffset = featureOffset

            End If

            ' Notified changes.
            If defaultOffset <> Me._defaultOffset OrElse featureOffsetChanged = True Then

                ' The current feature entry is passed even when only the default changed.
                Me._CADSystem.SetModelOffsets(Me._feature, featureOffset, defaultOffset, redoFit)

                ' Store this value locally so we can test for changes when deciding to apply them to the UI.
                Me._defaultOffset = defaultOffset

            End If

            ' A change to the default alone does not raise the event unless redoFit is set.
            If featureOffsetChanged = True OrElse redoFit = True Then
                ' Notify the program which will decide what to do with this information.
                RaiseEvent ModelOffsetHasChanged(Me._feature, redoFit)
            End If

        End If

        Return success

    End Function

    Private Sub tbCancel_Click(sender As Object, e As EventArgs) Handles tbCancel.Click

        Me.Close()

    End Sub

    Private Sub fmModelOffset_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Save user prefs.
        ' If being closed when the window is in a normal state then key off the current position.
        If Me.WindowState = FormWindowState.Normal Then
            ' Only the normal-state bounds are stored, so minimised or maximised bounds never
            ' overwrite them.
            CADProgramSettings.UserPreferences.ModelOffsetFormLocation = Me.Location
            CADProgramSettings.UserPreferences.ModelOffsetFormSize = Me.Size
        End If

    End Sub

#End Region

#Region "Keyboard Handling"

    Private Sub Form_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        ' Escape and Alt+F4 close without applying pending entries, the same as Cancel.
        If e.KeyCode = Keys.Escape OrElse _
           (e.KeyCode = Keys.F4 AndAlso e.Alt) Then
            e.Handled = True
            Me.Close()
        End If

    End Sub

#End Region

End Class
