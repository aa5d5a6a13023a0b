Partial Class TabIFrame
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents butUrl As System.Windows.Forms.Button
    Friend WithEvents txtSrc As LMUtilRes10.LMPathBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ImageUtilList As System.Windows.Forms.ImageList
    Friend WithEvents butPage As System.Windows.Forms.Button
    Public WithEvents UcLibColorBackground As LMWebCreatorKernelRes10.UCLibColorCombo
    Friend WithEvents Label5 As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TabIFrame))
        Me.ComboSrolling = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.butPage = New System.Windows.Forms.Button()
        Me.ImageUtilList = New System.Windows.Forms.ImageList(Me.components)
        Me.butUrl = New System.Windows.Forms.Button()
        Me.txtSrc = New LMUtilRes10.LMPathBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.UcLibColorBackground = New LMWebCreatorKernelRes10.UCLibColorCombo()
        Me.PanelName = New System.Windows.Forms.Panel()
        Me.UcManageNameAndAlt1 = New LMWebCreatorKernelRes10.UCManageNameAndAlt()
        Me.Panel1.SuspendLayout()
        Me.PanelName.SuspendLayout()
        Me.SuspendLayout()
        '
        'ComboSrolling
        '
        resources.ApplyResources(Me.ComboSrolling, "ComboSrolling")
        Me.ComboSrolling.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboSrolling.FormattingEnabled = True
        Me.ComboSrolling.Items.AddRange(New Object() {resources.GetString("ComboSrolling.Items"), resources.GetString("ComboSrolling.Items1"), resources.GetString("ComboSrolling.Items2")})
        Me.ComboSrolling.Name = "ComboSrolling"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'butPage
        '
        resources.ApplyResources(Me.butPage, "butPage")
        Me.butPage.ImageList = Me.ImageUtilList
        Me.butPage.Name = "butPage"
        '
        'ImageUtilList
        '
        Me.ImageUtilList.ImageStream = CType(resources.GetObject("ImageUtilList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageUtilList.TransparentColor = System.Drawing.Color.Fuchsia
        Me.ImageUtilList.Images.SetKeyName(0, "")
        Me.ImageUtilList.Images.SetKeyName(1, "")
        '
        'butUrl
        '
        resources.ApplyResources(Me.butUrl, "butUrl")
        Me.butUrl.ImageList = Me.ImageUtilList
        Me.butUrl.Name = "butUrl"
        '
        'txtSrc
        '
        resources.ApplyResources(Me.txtSrc, "txtSrc")
        Me.txtSrc.Name = "txtSrc"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'Panel1
        '
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Controls.Add(Me.Label9)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.txtSrc)
        Me.Panel1.Controls.Add(Me.butUrl)
        Me.Panel1.Controls.Add(Me.ComboSrolling)
        Me.Panel1.Controls.Add(Me.butPage)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.UcLibColorBackground)
        Me.Panel1.Name = "Panel1"
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        '
        'UcLibColorBackground
        '
        resources.ApplyResources(Me.UcLibColorBackground, "UcLibColorBackground")
        Me.UcLibColorBackground.CheckBoxTrans = True
        Me.UcLibColorBackground.ComboOffsetX = 64
        Me.UcLibColorBackground.Couleur = "GlobalColor1"
        Me.UcLibColorBackground.HideTrans = False
        Me.UcLibColorBackground.LabelOffsetX = 0
        Me.UcLibColorBackground.Name = "UcLibColorBackground"
        Me.UcLibColorBackground.NoPalette = False
        '
        'PanelName
        '
        resources.ApplyResources(Me.PanelName, "PanelName")
        Me.PanelName.Controls.Add(Me.UcManageNameAndAlt1)
        Me.PanelName.Name = "PanelName"
        '
        'UcManageNameAndAlt1
        '
        resources.ApplyResources(Me.UcManageNameAndAlt1, "UcManageNameAndAlt1")
        Me.UcManageNameAndAlt1.Name = "UcManageNameAndAlt1"
        '
        'TabIFrame
        '
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.PanelName)
        Me.Name = "TabIFrame"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.PanelName.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ComboSrolling As ComboBox
    Friend WithEvents Panel1 As Panel
    Friend WithEvents PanelName As Panel
    Friend WithEvents UcManageNameAndAlt1 As LMWebCreatorKernelRes10.UCManageNameAndAlt
    Friend WithEvents Label9 As Label
End Class
