' Test helper: drives forms the way a user does (find a control by name, answer a modal dialog).
Imports System.Collections.Generic
Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Module Ui
    Public Function Find(Of T As Control)(root As Control, name As String) As T
        Return DirectCast(root.Controls.Find(name, True).Single(), T)
    End Function

    ''' <summary>Raises a control's event as a user's action does (method: its On... method, e.g. OnMouseDown).</summary>
    Public Sub Raise(c As Control, method As String, e As EventArgs)
        GetType(Control).GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {e})
    End Sub

    ''' <summary>An answer for Dialogs: types the path into Mono's open/save file dialog and confirms.</summary>
    Public Function ChooseFile(path As String) As Action(Of Form)
        Const any = BindingFlags.NonPublic Or BindingFlags.Instance
        Return Sub(f)
                   Dim dialog = f.GetType().GetField("owner", any).GetValue(f)
                   DirectCast(GetType(FileDialog).GetField("fileNameComboBox", any).GetValue(dialog), ComboBox).Text = path
                   DirectCast(GetType(FileDialog).GetField("openSaveButton", any).GetValue(dialog), Button).PerformClick()
               End Sub
    End Function

    ''' <summary>The text a dialog shows: a message box's message, else its caption and controls.</summary>
    Public Function TextOf(f As Form) As String
        Dim msg As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
        If msg IsNot Nothing Then Return f.Text & ": " & CStr(msg.GetValue(f))
        Return f.Text & ": " & String.Join(" ", f.Controls.Cast(Of Control)().Select(Function(c) c.Text))
    End Function

    ''' <summary>
    ''' Runs the action; each modal window it opens is recorded and handed to answer (or closed).
    ''' Returns their texts.
    ''' </summary>
    Public Function Dialogs(action As Action, Optional answer As Action(Of Form) = Nothing) As List(Of String)
        Dim seen As New List(Of String)
        Dim known As New HashSet(Of Form)(Application.OpenForms.Cast(Of Form)())
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick, Sub(s, e)
                                   For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                       If known.Contains(f) OrElse Not f.Visible Then Continue For
                                       known.Add(f)
                                       seen.Add(TextOf(f))
                                       If answer IsNot Nothing Then answer(f) Else f.Close()
                                   Next
                               End Sub
        timer.Start()
        Try
            action()
        Finally
            timer.Stop()
            timer.Dispose()
        End Try
        Return seen
    End Function
End Module
