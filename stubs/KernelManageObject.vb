' Stand-in for the host program's element library (KernelManageObject): the base class of every
' element that the host creates and calls.
Namespace KernelManageObject

    Public MustInherit Class CLMManageObject
        ' The host's CLMObject of this element.
        Public m_privateobjectwrp As Object
        Public Property SupportsApparition As Boolean
        Public Property SupportsFrame As Boolean
        ' Settings tabs by dllname, shared by all elements.
        Public Shared m_tabelems As New Dictionary(Of String, Object)

        Public MustOverride Sub Init(objet As Object)
        Public MustOverride ReadOnly Property ObjectName As String
        Public MustOverride Function Load(fio As KernFileIO.KernFileIO) As Boolean
        Public MustOverride Function Save(fio As KernFileIO.KernFileIO) As Boolean
        Public MustOverride Function SetPageMarkerTag() As String
        Public MustOverride Sub Draw(graf As Graphics, xi As Integer, yi As Integer, wi As Integer, hi As Integer)
        Public MustOverride Sub DrawThumbnail(graf As Graphics, wi As Integer, hi As Integer)
        Public MustOverride Function ExportHTMLLayoutObjectPre(fio As KernFileIO.KernFileIO, strFrameStart As String, strFrameEnd As String, alt As String, userid As String, ByRef tab As Integer) As Boolean
        Public MustOverride Function ExportToDHTML(fio As KernFileIO.KernFileIO, userid As String, strBaseParam As String) As Boolean
        Public MustOverride Function GetPresetName() As String
        Public MustOverride Function GetPropertyClass() As Object
        Public MustOverride Sub ShowTabElement(tab As TabPage)
        Public MustOverride Sub SetTabOptions(tab As Object)
        Public MustOverride Sub SetTabPosition(tab As Object)
        Public MustOverride Sub SetTabActions(tab As Object)
        Public MustOverride Sub CopyFrom(obj As CLMManageObject)
        Public MustOverride Sub GetDefaultWH(ByRef w As Integer, ByRef h As Integer)
        Public MustOverride Function WantLink() As Integer
        Public MustOverride Function WantDefaultMouseEvents() As Boolean
        Public MustOverride Function WantDefaultVisualActions() As Boolean
        Public MustOverride Function WantDefaultControlBarActions() As Boolean

        ' Writes the element's own CSS rule: place, size, layer, visibility, its CSS and its frame's.
        Public Overridable Function ExportCSSObject(Fio As KernFileIO.KernFileIO, strCSSObj As String, strCSSFrame As String, userid As String, zindex As Integer, visible As Boolean, x As Integer, y As Integer, w As Integer, h As Integer) As Boolean
            Fio.WriteString("#" & userid & " {position:absolute;left:" & x & "px;top:" & y & "px;width:" & w & "px;height:" & h & "px;z-index:" & zindex & ";visibility:" & If(visible, "visible", "hidden") & ";" & strCSSObj & strCSSFrame & "}")
            Return True
        End Function
    End Class

End Namespace
