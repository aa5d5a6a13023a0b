Imports LMWebCreatorKernelRes10
Imports LMUtilRes10
Imports LMHypKernelWrp10

Partial Public Class TabIFrame
    Public m_objwrp As CLMObject
    Public m_IFrame As OBJIFrame
    Public m_kernel As CLMKernel
    Public lang As String
    Public slang As String
    Private m_blnInitDone As Boolean
    Dim ResMan As System.Resources.ResourceManager 'Déclare une variable pour accéder aux ressources

    Public Sub Reset(ByVal objmanage As OBJIFrame, ByVal obj As CLMObject)

        ' While this flag is False, both change handlers exit at once, so control updates made
        ' during Init record no undo step.
        m_blnInitDone = False

        m_IFrame = objmanage
        m_objwrp = obj

        Init()

    End Sub

    Private Sub UcLibBorderColor_SettingChanged() Handles UcLibColorBackground.SettingChanged
        If m_blnInitDone = False Then Exit Sub
        m_kernel.PushUndoModifyObject(m_objwrp, False)

        m_IFrame.m_backgroundColor = UcLibColorBackground.Couleur
        m_kernel.ReflectPropertyChange(m_objwrp.objectname)

    End Sub

    Private Sub ComboSrolling_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboSrolling.SelectedIndexChanged
        If m_blnInitDone = False Then Exit Sub
        ' The undo step is pushed before the field changes so it holds the previous value.
        m_kernel.PushUndoModifyObject(m_objwrp, False)

        ' The index follows the combo item order. Any other index, such as -1, leaves m_scrolling
        ' unchanged but still pushes undo and refreshes.
        Select Case (ComboSrolling.SelectedIndex)
            Case 0
                m_IFrame.m_scrolling = "yes"
            Case 1
                m_IFrame.m_scrolling = "no"
            Case 2
                m_IFrame.m_scrolling = "auto"
        End Select
        m_kernel.ReflectPropertyChange(m_objwrp.objectname)
    End Sub
End Class
