Imports Velvovex.A3DCommonUI

''' <summary>
''' Import progress window: hosts ucCADImport (file name, state, progress bar, Abort) while a
''' CAD file loads. CADSystem opens it for each import and closes it when the import ends.
''' </summary>
Friend Class fmCADImport
    Inherits BaseForm

    Private WithEvents _ucCADImport As ucCADImport

    Public Sub New()
        _ucCADImport = New ucCADImport With {.Name = "ucCADImport", .Dock = DockStyle.Fill}
        Me.Name = "fmCADImport"
        Me.FormBorderStyle = FormBorderStyle.FixedToolWindow
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.Manual
        Me.ClientSize = _ucCADImport.Size
        Me.Controls.Add(_ucCADImport)
    End Sub

    Public Sub Initialise(filename As String, CADImport As CADImport)
        Me.Text = IO.Path.GetFileName(filename)
        _ucCADImport.Initialise(filename, CADImport)
    End Sub

    ''' <summary>A closed window stops following the import, so later imports' progress does not reach it.</summary>
    Private Sub fmCADImport_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        _ucCADImport.Initialise(Nothing, Nothing)
    End Sub

End Class
