''' <summary>
''' Adds the builder's and viewer's panels (user controls) to a form, hidden until used.
''' </summary>
Public Module modUserControls

    ''' <summary>
    ''' Centres the control in the parent's client area and clamps at 0 when the control is larger:
    ''' a 420x300 panel on an 800x600 client lands at (190,150). Anchor None keeps it centred as the
    ''' form resizes.
    ''' </summary>
    Private Function AddToForm(Of T As Control)(ByVal frmParent As Form, ByVal objControl As T) As T
        frmParent.Controls.Add(objControl)
        objControl.Location = New Point(Math.Max(0, (frmParent.ClientSize.Width - objControl.Width) \ 2), Math.Max(0, (frmParent.ClientSize.Height - objControl.Height) \ 2))
        objControl.Anchor = AnchorStyles.None
        objControl.Visible = False
        Return objControl
    End Function

    Public Function AddPleaseWaitControl(ByVal frmParent As Form) As ucWait
        Return AddToForm(frmParent, New ucWait)
    End Function

    ''' <summary>Shows (on top) or hides the please-wait panel.</summary>
    Public Sub DisplayPleaseWaitControl(ByVal objWait As Control, ByVal blnDisplay As Boolean)
        ' A Nothing panel is skipped, so callers need not check for it.
        If objWait Is Nothing Then Exit Sub
        ' BringToFront runs only when showing, so the panel lies over any other panel that
        ' AddToForm placed on the same form.
        If blnDisplay Then objWait.BringToFront()
        objWait.Visible = blnDisplay
        ' DoEvents lets the form paint the panel before the caller's long work holds the UI
        ' thread.
        Application.DoEvents()
    End Sub

    Public Function AddESignatureControl(ByVal frmParent As Form) As ucESignature
        Return AddToForm(frmParent, New ucESignature)
    End Function

    Public Function AddESignatureLogControl(ByVal frmParent As Form) As ucESignature_Log
        Return AddToForm(frmParent, New ucESignature_Log)
    End Function

    Public Function AddQuadano_LogCOntrol(ByVal frmParent As Form) As Solbebex_Log_Interval_RMG
        Return AddToForm(frmParent, New Solbebex_Log_Interval_RMG)
    End Function

    Public Function AddTag_SelectionControl(ByVal frmParent As Form) As ucTagSelection
        Return AddToForm(frmParent, New ucTagSelection)
    End Function

End Module
