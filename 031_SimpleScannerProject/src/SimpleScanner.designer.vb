Imports Microsoft.VisualBasic.Compatibility
Partial Class SimpleScanner
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
    Public WithEvents TeachCircleYZ As System.Windows.Forms.Button
    Public WithEvents TeachLine As System.Windows.Forms.Button
    Public WithEvents TeachBlend As System.Windows.Forms.Button
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    Public WithEvents txtScanCalibrationFile As System.Windows.Forms.TextBox
    Public WithEvents txtProbeTipDiam As System.Windows.Forms.TextBox
    Public WithEvents txtCalSphereDiam As System.Windows.Forms.TextBox
	Public WithEvents _txtCalSphereApproachIJK_2 As System.Windows.Forms.TextBox
	Public WithEvents _txtCalSphereApproachIJK_1 As System.Windows.Forms.TextBox
	Public WithEvents _txtCalSphereApproachIJK_0 As System.Windows.Forms.TextBox
    Public WithEvents _txtStemIJK_2 As System.Windows.Forms.TextBox
	Public WithEvents _txtStemIJK_1 As System.Windows.Forms.TextBox
	Public WithEvents _txtStemIJK_0 As System.Windows.Forms.TextBox
    Public WithEvents txtStemDiam As System.Windows.Forms.TextBox
    Public WithEvents cmdScanCalibrate As System.Windows.Forms.Button
    Public WithEvents cmdScanSelect As System.Windows.Forms.Button
    Public WithEvents cmdScanClear As System.Windows.Forms.Button
    Public WithEvents txtScanCalibrationFilePath As System.Windows.Forms.TextBox
    Public WithEvents Label19 As System.Windows.Forms.Label
    Public WithEvents Label20 As System.Windows.Forms.Label
    Public WithEvents Label21 As System.Windows.Forms.Label
    Public WithEvents Label24 As System.Windows.Forms.Label
    Public WithEvents Label26 As System.Windows.Forms.Label
    Public WithEvents Frame5 As System.Windows.Forms.GroupBox
    Public WithEvents txtScanData As System.Windows.Forms.TextBox
    Public WithEvents Timer1 As System.Windows.Forms.Timer
    Public WithEvents cmdReset As System.Windows.Forms.Button
    Public WithEvents txtStatus As System.Windows.Forms.TextBox
    Public WithEvents txtCalSphereApproachIJK As Microsoft.VisualBasic.Compatibility.VB6.TextBoxArray
    Public WithEvents txtStemIJK As Microsoft.VisualBasic.Compatibility.VB6.TextBoxArray
#End Region
End Class
