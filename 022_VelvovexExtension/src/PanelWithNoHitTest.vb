Friend Class Infolabel
    Inherits System.Windows.Forms.Label

    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        ' Returning -1 (HTTRANSPARENT) passes the mouse to the window beneath, so presses over
        ' these labels reach ucFeatureInfo. Without this, dragging and the right-click menu would
        ' not work over the text.
        If m.Msg = &H84 Then   ' &H84 = WM_NCHITTEST

            ' this makes the control seem invisible to mouse clicks
            m.Result = CType(-1, IntPtr)
            Exit Sub
        End If
        MyBase.WndProc(m)
    End Sub


End Class

''' <summary>
''' Same pass-through as Infolabel, for the table.
''' </summary>
Friend Class TableLayoutWithNoHitTest
    Inherits System.Windows.Forms.TableLayoutPanel

    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        If m.Msg = &H84 Then   ' &H84 = WM_NCHITTEST

            ' this makes the control seem invisible to mouse clicks
            m.Result = CType(-1, IntPtr)
            Exit Sub
        End If
        MyBase.WndProc(m)
    End Sub

End Class
''' <summary>
''' Same pass-through as Infolabel, for the outline panel.
''' </summary>
Friend Class PanelWithNoHitTest
    Inherits System.Windows.Forms.Panel

    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        If m.Msg = &H84 Then   ' &H84 = WM_NCHITTEST

            ' this makes the control seem invisible to mouse clicks
            m.Result = CType(-1, IntPtr)
            Exit Sub
        End If
        MyBase.WndProc(m)
    End Sub

End Class
