' Hides the base class's Link, ToolTip, RollOver and Event_Action from the property grid of an
' iframe element. Each is shadowed by a read-only copy marked Browsable(False) that returns the
' base value unchanged.
Imports System.ComponentModel
Imports System.Drawing.Design

Imports KernelManageObject
Imports LMWebCreatorKernelRes10

Public Class IFramePropertyClass
    Inherits ClassBasePropertiesObject

    Public Sub New(ByVal objet As LMHypKernelWrp10.CLMObject, manobjet As CLMManageObject)
        MyBase.New(objet)
        ' The manager arrives typed as CLMManageObject and is narrowed to OBJIFrame at run time,
        ' so any other manager type fails here with an invalid cast.
        m_IFrame = manobjet
    End Sub

    Private m_IFrame As OBJIFrame = Nothing

    <Browsable(False)>
    Public Shadows ReadOnly Property Link As CLink
        Get
            Return MyBase.Link
        End Get
    End Property
    <Browsable(False)>
    Public Shadows ReadOnly Property ToolTip() As String
        Get
            Return MyBase.ToolTip
        End Get
    End Property
    <Browsable(False)>
    Public Shadows ReadOnly Property RollOver() As String
        Get
            Return MyBase.RollOver
        End Get
    End Property
    <Browsable(False)>
    Public Shadows ReadOnly Property Event_Action() As String
        Get
            Return MyBase.Event_Action
        End Get
    End Property

End Class
