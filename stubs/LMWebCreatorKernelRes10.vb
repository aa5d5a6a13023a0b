' Stand-in for the host program's shared controls library (LMWebCreatorKernelRes10): the base of an
' element's property-grid class, the colour combo, the name control and the host's own tabs.
Imports LMHypKernelWrp10

Namespace LMWebCreatorKernelRes10

    Public Class CLink
    End Class

    Public Class ClassBasePropertiesObject
        Public Sub New(objet As CLMObject)
        End Sub

        Public ReadOnly Property Link As New CLink
        Public Property ToolTip As String = ""
        Public Property RollOver As String = ""
        Public Property Event_Action As String = ""
    End Class

    ' Offers the palette's colours by name; Couleur is the chosen name or "ARGB:AARRGGBB" value.
    Public Class UCLibColorCombo
        Inherits UserControl
        Private m_combo As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 120}

        Public Property CheckBoxTrans As Boolean
        Public Property HideTrans As Boolean
        Public Property NoPalette As Boolean
        Public Property LabelOffsetX As Integer

        Public Event SettingChanged()

        Public Sub New()
            For i = 1 To CLMKernel.Palette.Length
                m_combo.Items.Add("GlobalColor" & i)
            Next
            AddHandler m_combo.SelectedIndexChanged, Sub() RaiseEvent SettingChanged()
            Controls.Add(m_combo)
        End Sub

        Public Property ComboOffsetX As Integer
            Get
                Return m_combo.Left
            End Get
            Set(value As Integer)
                m_combo.Left = value
            End Set
        End Property

        Public Property Couleur As String
            Get
                Return m_combo.Text
            End Get
            Set(value As String)
                If Not m_combo.Items.Contains(value) Then m_combo.Items.Add(value)
                m_combo.SelectedItem = value
            End Set
        End Property
    End Class

    ' Shows the element's name.
    Public Class UCManageNameAndAlt
        Inherits UserControl
        Public m_objwrp As CLMObject
        Private m_name As New Label With {.AutoSize = True}

        Public Sub New()
            Controls.Add(m_name)
        End Sub

        Public Sub Init(obj As CLMObject)
            m_objwrp = obj
            m_name.Text = "Name: " & obj.objectname
        End Sub
    End Class

    ' The host's options tab.
    Public Class UCTabOptions
        Inherits UserControl
        Public m_objwrp As CLMObject
        Public m_title As String

        Public Sub Init(obj As CLMObject, title As String)
            m_objwrp = obj
            m_title = title
            Controls.Add(New Label With {.Text = title & ": " & obj.objectname, .AutoSize = True})
        End Sub
    End Class

    ' The host's position tab; flags tells which settings the element offers.
    Public Class UCTabPosition
        Inherits UserControl
        Public m_objwrp As CLMObject
        Public m_flags As Boolean()

        Public Sub InitTP(obj As CLMObject, ParamArray flags As Boolean())
            m_objwrp = obj
            m_flags = flags
            Controls.Add(New Label With {.Text = obj.w & " x " & obj.h & " px", .AutoSize = True})
        End Sub
    End Class

    ' The host's actions tab.
    Public Class UCTabActions
        Inherits UserControl
    End Class

End Namespace
