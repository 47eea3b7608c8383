Imports System.Drawing
Imports System.Windows.Forms
Imports Velvovex.A3DCore
Imports Velvovex.DME
Imports Velvovex.Extension
Imports Velvovex.GlobalTypes

''' <summary>
''' Does the host application's part for the CAD extension: builds the host's application object
''' (inspection with one workpiece, machine, events) and main window, creates CADSystem as the
''' host does and calls Open, AddUIElements, AddDockableControls, AddSetupControls, AddReports,
''' LoadSettings and Show, then Close on exit. "--offline" sets the host's offline state, so the
''' extension installs its own simulated controller; a file argument is loaded as the CAD model.
''' </summary>
Public Module Program

    <STAThread>
    Sub Main(args As String())
        Application.EnableVisualStyles()
        Dim main = New Form With {.Name = "fmHost", .Text = "CAD host", .Size = New Size(1100, 750)}
        Dim app = CreateHost(main, args.Contains("--offline"))
        Dim cad = StartExtension(app, main)
        Dim model = args.FirstOrDefault(Function(a) Not a.StartsWith("--"))
        If model IsNot Nothing Then
            ' As when the host opens an inspection that names a CAD model, once its window is up.
            AddHandler main.Shown, Sub()
                                       Dim data = DirectCast(cad.GetInspectionProperties(), CADData)
                                       data.GetDataForWorkpieceType(app.CurrentWP.Type).CADFilename = IO.Path.GetFullPath(model)
                                       cad.SetInspectionProperties(app.Insp, data)
                                   End Sub
        End If
        AddHandler main.FormClosed, Sub() cad.Close()
        Application.Run(main)
    End Sub

    ''' <summary>The host's application object with an inspection of one workpiece.</summary>
    Function CreateHost(main As Form, offline As Boolean) As A3DCoreApp
        Dim app As New A3DCoreApp With {.MainUIForm = main, .AppForm = main}
        Dim wp As New Workpiece(New WorkpieceType)
        app.Insp.WP = wp
        app.Insp.Workpieces.Add(wp)
        Dim probes As New ProbeManager
        probes.AddProbe(New CMMProbe("Ball 2mm", 1.0))
        app.DME.Controller = New DMEController With {.ProbeManager = probes, .ParentDME = app.DME}
        app.VisionManager = New VisionSystem
        app.GlobalState.Offline = offline
        app.GlobalState.OfflineMode = offline
        Velvovex3D.GlobalVariables.A3D = app
        Return app
    End Function

    ''' <summary>Starts the extension as the host does and puts its parts into the main window.</summary>
    Function StartExtension(app As A3DCoreApp, main As Form) As CADSystem
        Dim cad As New CADSystem
        cad.LoadSettings()      ' the host loads every extension's settings before opening it
        cad.Open(app, main)
        Dim addins As New List(Of UIAddin)
        cad.AddUIElements(addins)
        Dim dockables As New List(Of Velvovex.A3DCommonUI.ucDockableControl)
        cad.AddDockableControls(dockables)
        Dim setupPages As New SetupInfoList(Of ucSetupControlBase)
        cad.AddSetupControls("CAD", setupPages)
        Dim reports As New List(Of ReportBase)
        cad.AddReports(reports)

        Dim menu As New MenuStrip With {.Name = "msHost"}
        Dim setupMenu As New ToolStripMenuItem("Setup") With {.Name = "miSetup"}
        For Each page In setupPages.Entries.Where(Function(p) p.UserData IsNot Nothing)
            Dim entry = page
            setupMenu.DropDownItems.Add(New ToolStripMenuItem(entry.Key, Nothing, Sub() ShowSetupPage(entry)) With {.Name = "mi" & entry.Key})
        Next
        menu.Items.Add(setupMenu)
        ' The extension's Settings buttons ask for the host's settings dialog at one of its pages.
        AddHandler app.EventManager.ShowSettingsDialog, Sub(key, modal) ShowSetupPage(setupPages.Entries.Single(Function(p) p.Key = key))
        Dim reportsMenu As New ToolStripMenuItem("Reports") With {.Name = "miReports", .Enabled = reports.Count > 0}
        menu.Items.Add(reportsMenu)
        For Each d In dockables
            d.Dock = DockStyle.Fill
            main.Controls.Add(d)
        Next
        ' The host docks its dockable controls once its window is up.
        AddHandler main.Shown, Sub() dockables.ForEach(Sub(d) d.DockMe(New ContextMenuStrip With {.Name = "cmDROView"}))
        ' A control's dock button asks the host to take it back into the main window or to float it.
        AddHandler app.EventManager.DockControl,
            Sub(state, d)
                If Not state Then d.UnDockMe() : Return
                d.DockMe(New ContextMenuStrip With {.Name = "cmDROView"})
                d.Dock = DockStyle.Fill
                main.Controls.Add(d)
                d.BringToFront()    ' docked last, so it fills what the menu and toolbars leave
            End Sub
        For Each addin In addins
            Dim bar = TryCast(addin.Toolbar, ToolStrip)
            If bar IsNot Nothing Then bar.Dock = DockStyle.Top : main.Controls.Add(bar)
        Next
        main.Controls.Add(menu)
        main.MainMenuStrip = menu
        cad.Show(main)
        Return cad
    End Function

    ''' <summary>The host's setup dialog for one page: OK validates and applies the page, then saves the settings; Cancel drops the changes.</summary>
    Function ShowSetupPage(entry As SetupInfoList(Of ucSetupControlBase).Entry) As DialogResult
        Dim page = DirectCast(Activator.CreateInstance(entry.ControlType), Velvovex.A3DCommonUI.ucSetupControl)
        page.Initialise(entry.UserData)
        Using dlg As New Form With {.Text = entry.Text, .Size = New Size(page.Width + 40, page.Height + 90)}
            Dim ok As New Button With {.Text = "OK", .Name = "bnOK", .Dock = DockStyle.Bottom}
            Dim cancel As New Button With {.Text = "Cancel", .Name = "bnCancel", .Dock = DockStyle.Bottom, .DialogResult = DialogResult.Cancel}
            page.Dock = DockStyle.Fill
            dlg.Controls.Add(page)
            dlg.Controls.Add(ok)
            dlg.Controls.Add(cancel)
            AddHandler cancel.Click, Sub() page.CancelChanges()
            AddHandler ok.Click, Sub()
                                     If page.ApplyChanges() Then
                                         Velvovex.A3DUtilities.ApplicationSettingsManager.SaveAll()
                                         dlg.DialogResult = DialogResult.OK
                                     End If
                                 End Sub
            Return dlg.ShowDialog()
        End Using
    End Function

End Module
