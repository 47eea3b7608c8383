' Stands in for the host application's (A3D) Velvovex.A3DUtilities: transforms, the language
' file, number formatting, control texts, combo-box helpers, XML settings and small geometry
' helpers, typed as 022_VelvovexExtension calls them.
Imports System.IO
Imports System.Reflection
Imports System.Xml.Serialization
Imports Velvovex.GlobalTypes

Namespace Global.Velvovex.A3DUtilities

    ''' <summary>
    ''' A rigid transform: Shift(p) = R p + T, UnShift(q) = R^T (q - T); vectors rotate only.
    ''' </summary>
    Partial Public Class Transform
        Public RotationMatrix As Double(,) = {{1, 0, 0}, {0, 1, 0}, {0, 0, 1}}
        Public TranslationMatrix As Double() = {0, 0, 0}

        Public Sub New()
        End Sub
        Public Sub New(rotation As Double(,), translation As Double())
            RotationMatrix = CType(rotation.Clone(), Double(,))
            TranslationMatrix = CType(translation.Clone(), Double())
        End Sub
        ''' <summary>Twelve values: the rotation by rows, then the translation.</summary>
        ''' <summary>A pure translation.</summary>
        Public Sub New(x As Double, y As Double, z As Double)
            TranslationMatrix = {x, y, z}
        End Sub
        ''' <summary>
        ''' The frame with its origin at <paramref name="origin"/>, X towards xPoint and Y towards
        ''' yPoint (made square to X). ok is False when the points are closer than the tolerance
        ''' or in one line. With machineToFrame the transform maps machine points into the frame.
        ''' </summary>
        Public Sub New(origin As CoOrdinate, xPoint As CoOrdinate, yPoint As CoOrdinate, tolerance As Double, machineToFrame As Boolean, ByRef ok As Boolean)
            Dim x = New Vector(origin, xPoint)
            Dim yRaw = New Vector(origin, yPoint)
            Dim z = x.Cross(yRaw)
            ok = origin.Distance(xPoint) > tolerance AndAlso origin.Distance(yPoint) > tolerance AndAlso z.Length > 0.000001
            If Not ok Then Exit Sub
            z.Normalise()
            Dim y = z.Cross(x)
            Dim axes = {x, y, z}
            For r As Integer = 0 To 2
                RotationMatrix(r, 0) = axes(r).i : RotationMatrix(r, 1) = axes(r).j : RotationMatrix(r, 2) = axes(r).k
            Next
            Dim t = Rotate(origin.X, origin.Y, origin.Z, False)
            TranslationMatrix = {-t(0), -t(1), -t(2)}
            If Not machineToFrame Then
                Dim inv = CloneMe()
                For r As Integer = 0 To 2
                    For c As Integer = 0 To 2
                        RotationMatrix(r, c) = inv.RotationMatrix(c, r)
                    Next
                Next
                TranslationMatrix = {origin.X, origin.Y, origin.Z}
            End If
        End Sub
        Public Sub New(values As Double())
            For r As Integer = 0 To 2
                For c As Integer = 0 To 2
                    RotationMatrix(r, c) = values(r * 3 + c)
                Next
                TranslationMatrix(r) = values(9 + r)
            Next
        End Sub

        Public Function Shift(p As CoOrdinate) As CoOrdinate
            Dim v = Rotate(p.X, p.Y, p.Z, False)
            Return New CoOrdinate(v(0) + TranslationMatrix(0), v(1) + TranslationMatrix(1), v(2) + TranslationMatrix(2))
        End Function
        Public Function UnShift(p As CoOrdinate) As CoOrdinate
            Dim v = Rotate(p.X - TranslationMatrix(0), p.Y - TranslationMatrix(1), p.Z - TranslationMatrix(2), True)
            Return New CoOrdinate(v(0), v(1), v(2))
        End Function
        Public Function Shift(d As Vector) As Vector
            Dim v = Rotate(d.i, d.j, d.k, False)
            Return New Vector(v(0), v(1), v(2))
        End Function
        Public Function UnShift(d As Vector) As Vector
            Dim v = Rotate(d.i, d.j, d.k, True)
            Return New Vector(v(0), v(1), v(2))
        End Function
        Private Function Rotate(x As Double, y As Double, z As Double, transposed As Boolean) As Double()
            Dim r(2) As Double
            For i As Integer = 0 To 2
                If transposed Then
                    r(i) = RotationMatrix(0, i) * x + RotationMatrix(1, i) * y + RotationMatrix(2, i) * z
                Else
                    r(i) = RotationMatrix(i, 0) * x + RotationMatrix(i, 1) * y + RotationMatrix(i, 2) * z
                End If
            Next
            Return r
        End Function

        Public Function CloneMe() As Transform
            Return New Transform(RotationMatrix, TranslationMatrix)
        End Function
        Public Sub SetTranslation(x As Double, y As Double, z As Double)
            TranslationMatrix = {x, y, z}
        End Sub
        Public Sub SetTranslation(c As CoOrdinate)
            TranslationMatrix = {c.X, c.Y, c.Z}
        End Sub
        Public Function Shift(l As Line) As Line
            Return New Line With {.p = Shift(l.p), .v = Shift(l.v)}
        End Function
        Public Function UnShift(l As Line) As Line
            Return New Line With {.p = UnShift(l.p), .v = UnShift(l.v)}
        End Function
        Public Sub UpdateRotationMatrix(rotation As Double(,))
            RotationMatrix = CType(rotation.Clone(), Double(,))
        End Sub
        Public Sub UpdateTranslationMatrix(translation As Double())
            TranslationMatrix = CType(translation.Clone(), Double())
        End Sub
        ''' <summary>Follows this transform by another one: the result maps p to t.Shift(Me.Shift(p)).</summary>
        Public Sub AddToMapping(t As Transform)
            Dim r(2, 2) As Double
            For i As Integer = 0 To 2
                For j As Integer = 0 To 2
                    For k As Integer = 0 To 2
                        r(i, j) += t.RotationMatrix(i, k) * RotationMatrix(k, j)
                    Next
                Next
            Next
            Dim tr = t.Shift(New CoOrdinate(TranslationMatrix(0), TranslationMatrix(1), TranslationMatrix(2)))
            RotationMatrix = r
            TranslationMatrix = {tr.X, tr.Y, tr.Z}
        End Sub
        Public ReadOnly Property IsIdentity As Boolean
            Get
                Return Me = New Transform
            End Get
        End Property

        Public Shared Operator =(a As Transform, b As Transform) As Boolean
            If a Is Nothing OrElse b Is Nothing Then Return a Is b
            For i As Integer = 0 To 2
                If a.TranslationMatrix(i) <> b.TranslationMatrix(i) Then Return False
                For j As Integer = 0 To 2
                    If a.RotationMatrix(i, j) <> b.RotationMatrix(i, j) Then Return False
                Next
            Next
            Return True
        End Operator
        Public Shared Operator <>(a As Transform, b As Transform) As Boolean
            Return Not a = b
        End Operator
    End Class

    ''' <summary>
    ''' The host's language file: text number n. The stand-in reads "n=text" lines from
    ''' Language.txt beside the host stand-in if present, else gives "[n]".
    ''' </summary>
    Partial Public Module MyLanguageFile
        Private _texts As Dictionary(Of Integer, String)
        Public Function MsgString(id As Integer, Optional index As Integer = 0) As String
            If _texts Is Nothing Then
                _texts = New Dictionary(Of Integer, String)
                Dim f = Path.Combine(Path.GetDirectoryName(GetType(MyLanguageFile).Assembly.Location), "Language.txt")
                If File.Exists(f) Then
                    For Each l In File.ReadAllLines(f)
                        Dim p = l.IndexOf("="c)
                        Dim n As Integer
                        If p > 0 AndAlso Integer.TryParse(l.Substring(0, p), n) Then _texts(n) = l.Substring(p + 1)
                    Next
                End If
            End If
            Dim s As String = Nothing
            Return If(_texts.TryGetValue(id, s), s, "[" & id & "]")
        End Function
    End Module

    ''' <summary>Number display and entry in millimetres.</summary>
    Partial Public Module UIFormatting
        Public Enum MeasurementUnits
            Metric
            Imperial
        End Enum
        Public MeasurementUnit As MeasurementUnits = MeasurementUnits.Metric
        Public Enum NumberType
            [Decimal]
            Linear
            Lengths
            CADLinear
            Angular
            DecimalPlaces
        End Enum
        ''' <summary>The number formats linear values are shown in, metric and inch.</summary>
        Public Function DisplayFormMetric() As String
            Return "0.0000"
        End Function
        Public Function DisplayFormInch() As String
            Return "0.00000"
        End Function
        Public Function FormatLinearValue(value As Double, Optional showUnits As Boolean = False) As String
            Return value.ToString("0.0000") & If(showUnits, " mm", "")
        End Function
        Public Function FormatMetricLinearValue(value As Double, Optional showUnits As Boolean = False) As String
            Return FormatLinearValue(value, showUnits)
        End Function
        Public Function FormatValue(type As NumberType, value As Double) As String
            Return value.ToString(If(type = NumberType.Angular, "0.00", "0.0000"))
        End Function
        Public Function FormatCoordinateValue(c As CoOrdinate) As String
            Return String.Format("{0}, {1}, {2}", FormatLinearValue(c.X), FormatLinearValue(c.Y), FormatLinearValue(c.Z))
        End Function
        Public Function FormatVectorValue(v As Vector) As String
            Return String.Format("{0:0.000000}, {1:0.000000}, {2:0.000000}", v.i, v.j, v.k)
        End Function
        ''' <summary>A typed number (or a number) as a metric value; blank or bad text gives 0.</summary>
        Public Function MetricVal(value As Object) As Double
            Return MetricVal(True, value)
        End Function
        Public Function MetricVal(metric As Boolean, value As Object, Optional showErrors As Boolean = False, Optional type As NumberType = NumberType.Linear) As Double
            If TypeOf value Is Double Then Return CDbl(value)
            Dim d As Double
            Double.TryParse(CStr(value), Globalization.NumberStyles.Float, Globalization.CultureInfo.CurrentCulture, d)
            Return d
        End Function
        Public Function MetricValCoordinate(metric As Boolean, x As Object, y As Object, z As Object) As CoOrdinate
            Return New CoOrdinate(MetricVal(metric, x), MetricVal(metric, y), MetricVal(metric, z))
        End Function
    End Module

    ''' <summary>Sets control texts and tooltips from the language file.</summary>
    Partial Public Module ControlText
        Public Sub SetText(target As Object, text As String, Optional colon As Boolean = False)
            text &= If(colon, ":", "")
            If TypeOf target Is Control Then
                DirectCast(target, Control).Text = text
            ElseIf TypeOf target Is ToolStripItem Then
                DirectCast(target, ToolStripItem).Text = text
            End If
        End Sub
        ''' <summary>Text number id on a control; the third argument is a colon flag or a tooltip text number.</summary>
        Public Sub SetText(target As Object, id As Integer, Optional colonOrTooltip As Object = Nothing)
            If TypeOf colonOrTooltip Is Integer OrElse (colonOrTooltip IsNot Nothing AndAlso colonOrTooltip.GetType().IsEnum) Then Tooltip(target, CInt(colonOrTooltip))
            Dim text = MsgString(id) & If(TypeOf colonOrTooltip Is Boolean AndAlso CBool(colonOrTooltip), ":", "")
            If TypeOf target Is Control Then
                DirectCast(target, Control).Text = text
            ElseIf TypeOf target Is ToolStripItem Then
                DirectCast(target, ToolStripItem).Text = text
            ElseIf TypeOf target Is ColumnHeader Then
                DirectCast(target, ColumnHeader).Text = text
            End If
        End Sub
        Public Sub Tooltip(tip As ToolTip, target As Control, id As Integer)
            tip.SetToolTip(target, MsgString(id))
        End Sub
        Public Sub Tooltip(target As Object, text As String)
            If TypeOf target Is ToolStripItem Then DirectCast(target, ToolStripItem).ToolTipText = text
        End Sub
        Public Sub Tooltip(target As Object, id As Integer, Optional tip As ToolTip = Nothing)
            If TypeOf target Is ToolStripItem Then
                Tooltip(target, MsgString(id))
            ElseIf tip IsNot Nothing AndAlso TypeOf target Is Control Then
                tip.SetToolTip(DirectCast(target, Control), MsgString(id))
            End If
        End Sub
        ''' <summary>The host fills texts from its language file by control tag; the stand-in keeps them.</summary>
        Public Sub SetAllText(target As Object, Optional tip As ToolTip = Nothing)
        End Sub
    End Module

    Partial Public Class GeometryUtils
        Public Shared Function PointOnLineClosestToPoint(linePoint As CoOrdinate, lineDir As Vector, p As CoOrdinate) As CoOrdinate
            Dim t As Double = (p - linePoint) * lineDir
            Return linePoint.Project(lineDir, t)
        End Function
    End Class

    ''' <summary>Head A/B angles and the stylus directions they give.</summary>
    Partial Public Class ProbeHeadAB
        Public AAxisDeg As Double
        Public BAxisDeg As Double
        Public PrimaryVector As Vector = New Vector(0, 0, -1)
        Public SecondaryVector As Vector = New Vector(True)
        Public Valid As Boolean = True
    End Class

    ''' <summary>Names an enum value by a language text number (or text).</summary>
    <AttributeUsage(AttributeTargets.All)>
    Partial Public Class LRDescriptionAttribute
        Inherits Attribute
        Public ReadOnly Id As Integer
        Public ReadOnly Text As String
        Public Sub New(id As Integer)
            Me.Id = id
        End Sub
        Public Sub New(text As String)
            Me.Text = text
        End Sub
        Public ReadOnly Property Description As String
            Get
                Return If(Text, MsgString(Id))
            End Get
        End Property
    End Class

    Public Enum SelectableType
        Selectable
        NotSelectable
    End Enum

    ''' <summary>Marks a class the host may offer for selection (e.g. a DME controller).</summary>
    <AttributeUsage(AttributeTargets.Class)>
    Partial Public Class Selectable
        Inherits Attribute
        Public ReadOnly Type As SelectableType
        Public Sub New(type As SelectableType)
            Me.Type = type
        End Sub
    End Class

    ''' <summary>Where the host keeps its settings: one XML file per settings group in a folder.</summary>
    Partial Public Class ApplicationSettings
        Public ReadOnly Folder As String
        Public Sub New(folder As String)
            Me.Folder = folder
            Directory.CreateDirectory(folder)
        End Sub
        Public Function FileFor(t As Type) As String
            Return Path.Combine(Folder, t.Name & ".xml")
        End Function
    End Class

    Public Class MySettings
        Public Shared AppSettings As New ApplicationSettings(Path.Combine(SystemInfo.ApplicationDataPath(), "AppSettings"))
        Public Shared UserPreferences As New ApplicationSettings(Path.Combine(SystemInfo.ApplicationDataPath(), "UserPreferences"))
    End Class

    ''' <summary>Reads and saves the settings groups of one ApplicationSettings store.</summary>
    Partial Public Class ApplicationSettingsManager
        Protected ReadOnly Settings As ApplicationSettings
        Private ReadOnly _groups As New Dictionary(Of Type, SettingsGroup)
        ''' <summary>Every manager made, so the host can save all settings at once.</summary>
        Private Shared ReadOnly _managers As New List(Of WeakReference(Of ApplicationSettingsManager))
        Public Sub New()
        End Sub
        Public Sub New(settings As ApplicationSettings)
            Me.Settings = settings
            _managers.Add(New WeakReference(Of ApplicationSettingsManager)(Me))
        End Sub
        ''' <summary>What the host does after its setup dialog's OK: saves every manager's groups.</summary>
        Public Shared Sub SaveAll()
            For Each w In _managers
                Dim m As ApplicationSettingsManager = Nothing
                If w.TryGetTarget(m) Then m.SaveSettings()
            Next
        End Sub
        Public Overridable Sub GetSettings()
        End Sub
        Public Overridable Sub SetBaseSettings(derivedInstance As ApplicationSettingsManager)
        End Sub
        Public Overridable Sub DeserialisationErrors(typeName As String, errors As List(Of String), errStr As String)
        End Sub
        ''' <summary>The group read from its file, or a new one when there is none.</summary>
        Public Function GetSettingsGroup(Of T As {SettingsGroup, New})(Optional name As String = Nothing, Optional create As Boolean = True) As T
            Dim group As T = Nothing
            Dim f = Settings?.FileFor(GetType(T))
            If f IsNot Nothing AndAlso File.Exists(f) Then
                Try
                    Using s = File.OpenRead(f)
                        group = DirectCast(New XmlSerializer(GetType(T)).Deserialize(s), T)
                    End Using
                Catch ex As Exception
                    DeserialisationErrors(GetType(T).Name, New List(Of String) From {ex.Message}, ex.Message)
                End Try
            End If
            If group Is Nothing Then group = New T
            _groups(GetType(T)) = group
            Return group
        End Function
        ''' <summary>Writes every group read through this manager back to its file.</summary>
        Public Sub SaveSettings()
            If Settings Is Nothing Then Exit Sub
            For Each kv In _groups
                Using s = File.Create(Settings.FileFor(kv.Key))
                    Call New XmlSerializer(kv.Key).Serialize(s, kv.Value)
                End Using
            Next
        End Sub
    End Class

    ''' <summary>File dialogs of the host.</summary>
    Partial Public Class PathBrowser
        Public Shared Function GetFileForReading(Optional title As String = Nothing, Optional initialDir As String = Nothing, Optional defaultExt As String = Nothing,
                                                 Optional filter As String = Nothing, Optional showNonDefaultAsSuggestion As Boolean = False, Optional useLeadingPathSeparator As Boolean = False) As String
            Using d As New OpenFileDialog With {.Title = title, .InitialDirectory = initialDir, .DefaultExt = defaultExt, .Filter = filter}
                Return If(d.ShowDialog() = DialogResult.OK, d.FileName, Nothing)
            End Using
        End Function
        Public Shared Function GetFileForWriting(Optional title As String = Nothing, Optional initialDir As String = Nothing, Optional defaultExt As String = Nothing,
                                                 Optional filter As String = Nothing, Optional fileName As String = Nothing) As String
            Using d As New SaveFileDialog With {.Title = title, .InitialDirectory = initialDir, .DefaultExt = defaultExt, .Filter = filter, .FileName = fileName}
                Return If(d.ShowDialog() = DialogResult.OK, d.FileName, Nothing)
            End Using
        End Function
    End Class

    Partial Public Class ApplicationLog
        Public Shared Sub Log(message As String, ParamArray args() As Object)
            Trace.WriteLine(String.Format(message, args), "ApplicationLog")
        End Sub
    End Class

End Namespace

Namespace Global.Velvovex.GlobalTypes

    ''' <summary>Where the host keeps its data: A3D_DATA if set, else a folder under the temp path.</summary>
    Partial Public Class SystemInfo
        Public Enum SpecialFolders
            ImageDirectory
            SettingsDirectory
        End Enum
        Public Shared Function ApplicationDataPath(Optional fileName As String = "") As String
            Dim root = If(Environment.GetEnvironmentVariable("A3D_DATA"), Path.Combine(Path.GetTempPath(), "A3D"))
            Directory.CreateDirectory(root)
            Return Path.Combine(root, If(fileName, ""))
        End Function
        Public Shared Function GetPath(folder As SpecialFolders, fileName As String) As String
            Dim d = Path.Combine(ApplicationDataPath(), folder.ToString())
            Directory.CreateDirectory(d)
            Return Path.Combine(d, fileName)
        End Function
    End Class

    ''' <summary>Fills combo boxes with enum values (their language texts) and reads them back.</summary>
    Partial Public Class ComboBoxHelper
        Public Class EnumItem
            Public ReadOnly Value As Object
            Public Sub New(value As Object)
                Me.Value = value
            End Sub
            Public Overrides Function ToString() As String
                Return EnumHelper.GetDescription(Value)
            End Function
        End Class
        Public Shared Sub Load(Of T As Structure)(cb As ComboBox, selected As T, Optional clearFirst As Boolean = True)
            Load(Of T)(cb, CObj(selected), clearFirst)
        End Sub
        Public Shared Sub Load(Of T)(cb As ComboBox, selected As Object, Optional clearFirst As Boolean = True)
            If clearFirst Then cb.Items.Clear()
            For Each v In [Enum].GetValues(GetType(T)).Cast(Of Object)().Distinct()
                If CInt(v) >= 0 Then cb.Items.Add(New EnumItem(v))
            Next
            If selected IsNot Nothing Then SetSelectedItem(Of T)(cb, CType(selected, T), 0) Else If cb.Items.Count > 0 Then cb.SelectedIndex = 0
        End Sub
        Public Shared Function GetSelectedValue(Of T)(cb As ComboBox) As T
            Dim item = TryCast(cb.SelectedItem, EnumItem)
            Return If(item Is Nothing, Nothing, CType(item.Value, T))
        End Function
        Public Shared Sub SetSelectedItem(Of T)(cb As ComboBox, value As T, defaultIndex As Integer)
            For i As Integer = 0 To cb.Items.Count - 1
                Dim item = TryCast(cb.Items(i), EnumItem)
                If item IsNot Nothing AndAlso item.Value.Equals(value) Then cb.SelectedIndex = i : Exit Sub
            Next
            If defaultIndex < cb.Items.Count Then cb.SelectedIndex = defaultIndex
        End Sub
        ''' <summary>Selects the item with this text (else the default index); True when found.</summary>
        Public Shared Function SetSelectedItem(cb As ComboBox, text As String, Optional defaultIndex As Integer = 0, Optional tag As Object = Nothing) As Boolean
            Dim i = cb.FindStringExact(text)
            Dim found = i >= 0
            If Not found AndAlso defaultIndex < cb.Items.Count Then i = defaultIndex
            cb.SelectedIndex = i
            Return found
        End Function
        ''' <summary>Copies the combo box's text (or its whole list) to the clipboard.</summary>
        Public Shared Sub CopyToClipboard(cb As ComboBox, Optional allItems As Boolean = False)
            Dim text = If(allItems, String.Join(Environment.NewLine, cb.Items.Cast(Of Object)()), cb.Text)
            If text <> "" Then Clipboard.SetText(text)
        End Sub
    End Class

    Partial Public Class EnumHelper
        Public Shared Function GetDescription(value As Object) As String
            ' By value: an enum may give one value several names, only one of them described.
            Dim a = value.GetType().GetFields(BindingFlags.Public Or BindingFlags.Static).Where(Function(f) f.GetValue(Nothing).Equals(value)) _
                .Select(Function(f) f.GetCustomAttribute(Of A3DUtilities.LRDescriptionAttribute)()).FirstOrDefault(Function(d) d IsNot Nothing)
            Return If(a Is Nothing, value.ToString(), a.Description)
        End Function
    End Class

End Namespace
