' Edits an inline frame element's source, scrolling mode and background color from a tab of
' controls. Reset or Init loads the element's values into the controls and only then raises the
' init flag. After that, each change handler pushes an undo step, writes the control's value into
' the OBJIFrame field, and reports the change by object name. The page and URL buttons only set
' the text box, so its change handler does the saving.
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

    Public Sub New(ByVal objmanage As OBJIFrame, ByVal obj As CLMObject)
        InitializeComponent()
        m_IFrame = objmanage
        m_objwrp = obj
    End Sub

    ''' <summary>
    ''' Shows the element's values. m_blnInitDone is set last, so filling the controls records no
    ''' undo step.
    ''' </summary>
    Public Sub Init()
        m_objwrp.GetKernel(m_kernel)
        txtSrc.Text = m_IFrame.m_src
        ' The array order must match the Select Case in ComboSrolling_SelectedIndexChanged (0 yes,
        ' 1 no, 2 auto). A value outside the three gives -1, which leaves no item selected.
        ComboSrolling.SelectedIndex = Array.IndexOf({OBJIFrame.settingYes, OBJIFrame.settingNo, OBJIFrame.settingAuto}, m_IFrame.m_scrolling)
        UcLibColorBackground.Couleur = m_IFrame.m_backgroundColor
        UcManageNameAndAlt1.Init(m_objwrp)
        m_blnInitDone = True
    End Sub

    Public Sub Reset(ByVal objmanage As OBJIFrame, ByVal obj As CLMObject)

        ' While this flag is False, the change handlers exit at once, so control updates made
        ' during Init record no undo step.
        m_blnInitDone = False

        m_IFrame = objmanage
        m_objwrp = obj

        Init()

    End Sub

    Private Sub UcLibColorBackground_SettingChanged() Handles UcLibColorBackground.SettingChanged
        If m_blnInitDone = False Then Exit Sub
        ' The undo step is pushed before the field is written, so it is taken while the old value
        ' is still in place.
        m_kernel.PushUndoModifyObject(m_objwrp, False)

        m_IFrame.m_backgroundColor = UcLibColorBackground.Couleur
        m_kernel.ReflectPropertyChange(m_objwrp.objectname)

    End Sub

    Private Sub ComboSrolling_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboSrolling.SelectedIndexChanged
        If m_blnInitDone = False Then Exit Sub
        m_kernel.PushUndoModifyObject(m_objwrp, False)

        ' An index of -1 matches no case, so scrolling keeps its value, though an undo step and a
        ' change report are still made.
        Select Case (ComboSrolling.SelectedIndex)
            Case 0
                m_IFrame.m_scrolling = OBJIFrame.settingYes
            Case 1
                m_IFrame.m_scrolling = OBJIFrame.settingNo
            Case 2
                m_IFrame.m_scrolling = OBJIFrame.settingAuto
        End Select
        m_kernel.ReflectPropertyChange(m_objwrp.objectname)
    End Sub

    Private Sub txtSrc_TextChanged(sender As Object, e As EventArgs) Handles txtSrc.TextChanged
        If m_blnInitDone = False Then Exit Sub
        m_kernel.PushUndoModifyObject(m_objwrp, False)

        m_IFrame.m_src = txtSrc.Text
        m_kernel.ReflectPropertyChange(m_objwrp.objectname)
    End Sub

    ' Lets the user pick one of the site's pages.
    Private Sub butPage_Click(sender As Object, e As EventArgs) Handles butPage.Click
        Using dlg As New OpenFileDialog With {.Filter = "Pages (*.pag)|*.pag", .InitialDirectory = m_kernel.SiteFolder}
            If dlg.ShowDialog() = DialogResult.OK Then txtSrc.Text = dlg.FileName
        End Using
    End Sub

    Private Sub butUrl_Click(sender As Object, e As EventArgs) Handles butUrl.Click
        Dim url = InputBox("URL", "IFrame", txtSrc.Text)
        ' An empty result, as when the prompt is cancelled, leaves the source unchanged.
        If url <> "" Then txtSrc.Text = url
    End Sub
End Class
