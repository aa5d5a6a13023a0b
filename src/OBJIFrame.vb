' Edits, stores and exports an iframe page element whose state is three strings: source, scrolling
' mode and background colour. Init must run first, because it fetches the kernel, builds the
' property-grid wrapper and loads the preview bitmaps that the later members use. Load and Save
' handle the three strings in the same order, and store the source as a relative path or "NULL".
' Draw renders the editor preview. The export members write the CSS sizing rule, the HTML div and
' iframe markup, and the DHTML script line for the same userid.
Imports System
Imports System.ComponentModel
Imports System.Drawing
Imports System.Drawing.Design
Imports System.Reflection
Imports System.IO

Imports LMHypKernelWrp10
Imports KernFileIO
Imports LMWebCreatorKernelRes10
Imports LMUtilRes10
Imports KernelManageObject
Imports System.Resources

Public Class OBJIFrame
    Inherits CLMManageObject

    ''' <summary>
    ''' These values are written straight into the iframe's scrolling attribute at export.
    ''' </summary>
    Public Const settingYes As String = "yes"
    Public Const settingNo As String = "no"
    Public Const settingAuto As String = "auto"

    Dim m_kernel As CLMKernel
    Public m_netcomclass As IFramePropertyClass
    Public m_src As String = ""
    Public m_scrolling As String = settingAuto
    ''' <summary>
    ''' The colour is kept as a palette string and is only resolved to RGB and opacity through
    ''' FindColorInPalette when drawing or exporting.
    ''' </summary>
    Public m_backgroundColor As String = "ARGB:00FFFFFF"

    Public m_bmpDraw As System.Drawing.Bitmap
    Public m_bmpThumbnail As System.Drawing.Bitmap
    Private m_ResMan As New ResourceManager("LMIFrame.strings", Me.GetType().Assembly)

    Public Sub New()
    End Sub

    Public Overrides Sub Init(objet As Object)
        ' The wrapper must be stored before m_objectwrp is read, because that property only casts
        ' this field.
        m_privateobjectwrp = objet
        m_objectwrp.GetKernel(m_kernel)
        m_netcomclass = New IFramePropertyClass(m_objectwrp, Me)
        m_bmpDraw = m_ResMan.GetObject("ImageDraw")
        m_bmpThumbnail = m_ResMan.GetObject("ImageThumbnail")
        ' Magenta pixels in the thumbnail resource become transparent.
        m_bmpThumbnail.MakeTransparent(Color.Magenta)
        SupportsApparition = True
        SupportsFrame = True
        ' The mobile layout uses a small vertical margin, no horizontal margin, and full width.
        If (m_kernel.isjQueryMobileVersion) Then
            m_objectwrp.margin_top = 3
            m_objectwrp.margin_bottom = 3
            m_objectwrp.margin_left = 0
            m_objectwrp.margin_right = 0

            m_objectwrp.IsFullWidth = -1
        End If
    End Sub

    Public Overrides ReadOnly Property ObjectName As String
        Get
            If m_objectwrp Is Nothing Then
                Return ""
            Else
                Return m_objectwrp.objectname
            End If
        End Get
    End Property

    Public Shadows ReadOnly Property m_objectwrp As CLMObject
        Get
            Return CType(m_privateobjectwrp, CLMObject)
        End Get
    End Property

    ''' <summary>
    ''' Reads in the same order Save writes. Any exception returns False, and the fields read before
    ''' the failure keep their new values.
    ''' </summary>
    Public Overrides Function Load(fio As KernFileIO.KernFileIO) As Boolean
        Try
            fio.LoadStringW(m_src)
            ' "NULL" marks an empty source, because an empty string is not written directly.
            If m_src = "NULL" Then
                m_src = ""
            Else
                m_src = m_kernel.FileToAbsolutePath(m_src)
            End If
            fio.LoadStringW(m_scrolling)
            fio.LoadStringW(m_backgroundColor)
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    Public Overrides Function SetPageMarkerTag() As String
        Return "IFrame {"
    End Function

    Public Overrides Function Save(fio As KernFileIO.KernFileIO) As Boolean
        If m_src = "" Then
            fio.WriteString("NULL")
        Else
            fio.WriteString(m_kernel.FileToRelatifPath(m_src))
        End If
        fio.WriteString(m_scrolling)
        fio.WriteString(m_backgroundColor)
        Return True
    End Function

    ''' <summary>
    ''' For a .pag source, a saved thumbnail next to the page is tried first (for example
    ''' C:\site\home.pag leads to C:\site\~tn_home.png, then ~tn_home.gif). If it is found, it is
    ''' centred on the background fill. Otherwise a bordered box with the centred draw icon is
    ''' shown.
    ''' </summary>
    Public Overrides Sub Draw(graf As System.Drawing.Graphics, xi As Integer, yi As Integer, wi As Integer, hi As Integer)
        Dim opacite As Double, R, G, B, unused As Integer
        m_kernel.FindColorInPalette(m_backgroundColor, opacite, R, G, B, unused, -1)
        Dim xpos, ypos As Integer
        If (m_src.ToLower().EndsWith(".pag")) Then
            'static pages : draw thumb if possible
            Dim finfo As FileInfo = New FileInfo(m_src)
            ' Strips the extension by length: "home.pag" has 8 characters minus 4, so Mid$ keeps
            ' "home".
            Dim fname = Strings.Mid$(finfo.Name, 1, Strings.Len(finfo.Name) - Strings.Len(finfo.Extension))
            Dim imgtn = finfo.DirectoryName + "\~tn_" + fname + ".png"
            If Not (System.IO.File.Exists(imgtn)) Then
                imgtn = finfo.DirectoryName + "\~tn_" + fname + ".gif"
            End If
            If (System.IO.File.Exists(imgtn)) Then
                Dim bmp = New CBmp(imgtn)
                If bmp.Active() Then
                    Using brush As New SolidBrush(Color.FromArgb(R, G, B))
                        graf.FillRectangle(brush, xi, yi, wi, hi)
                    End Using
                    bmp.Draw(graf, xi + (wi - bmp.Width) / 2, yi + (hi - bmp.Height) / 2)
                    Return
                End If
            End If
        End If
        Using brush As New SolidBrush(Color.FromArgb(R, G, B))
            graf.FillRectangle(brush, xi, yi, wi, hi)
        End Using
        ' Width and height are reduced by one so the right and bottom border lines fall inside the
        ' filled area.
        graf.DrawRectangle(Pens.Black, xi, yi, wi - 1, hi - 1)
        ' Centring here uses the object's own w and h rather than the wi and hi passed in, and the
        ' Double result is converted implicitly to Integer.
        xpos = (m_objectwrp.w - m_bmpDraw.Width) / 2 + 0.5
        ypos = (m_objectwrp.h - m_bmpDraw.Height) / 2 + 0.5
        graf.DrawImage(m_bmpDraw, xi + xpos, yi + ypos)
    End Sub

    Public Overrides Sub DrawThumbnail(graf As System.Drawing.Graphics, wi As Integer, hi As Integer)
        graf.DrawImage(m_bmpThumbnail, 0, 0, wi, hi)
    End Sub

    Public Overrides Function ExportCSSObject(Fio As KernFileIO.KernFileIO, strCSSObj As String, strCSSFrame As String, userid As String, zindex As Integer, visible As Boolean, x As Integer, y As Integer, w As Integer, h As Integer) As Boolean
        ' The base rule is written in both cases. With a frame, a second rule sizes the inner div,
        ' for example "#obj1Inner {width:400px;height:300px;}", so the iframe's 100% size fills
        ' it.
        If strCSSFrame.Count <= 0 Then
            MyBase.ExportCSSObject(Fio, strCSSObj, strCSSFrame, userid, zindex, visible, x, y, w, h)
            Return True
        End If
        MyBase.ExportCSSObject(Fio, strCSSObj, strCSSFrame, userid, zindex, visible, x, y, w, h)
        Fio.WriteString("#" & userid & "Inner" & " {width:" & CStr(w) & "px;height:" & CStr(h) & "px;}")
        Return True
    End Function

    Public Overrides Function ExportHTMLLayoutObjectPre(fio As KernFileIO.KernFileIO, strFrameStart As String, strFrameEnd As String, alt As String, userid As String, ByRef tab As Integer) As Boolean
        Dim filesrc As String = ""
        ' A .pag source is replaced by its exported web file name, using the kernel's web
        ' extension and a relative web path. Any other source is used verbatim.
        If (m_src.ToLower.EndsWith(".pag")) Then
            Dim ext As String
            ext = m_kernel.GetWebExtensionFromPageFile(m_src)
            m_kernel.GetExportNameExt(m_src, ext, filesrc)
            filesrc = m_kernel.FileToRelatifPathWeb(filesrc)
        Else
            filesrc = m_src
        End If
        Dim bkcol As String
        Dim opacite As Double, R, G, B, unused As Integer
        m_kernel.FindColorInPalette(m_backgroundColor, opacite, R, G, B, unused, -1)
        ' Any opacity below 1 makes the background transparent. Otherwise each channel becomes two
        ' hex digits, for example G=8 gives "008" and then "08".
        If opacite < 1 Then
            bkcol = "allowtransparency=true style=""background-color:transparent;"""
        Else
            bkcol = "allowtransparency=true style=""background-color: #" & Strings.Right("00" & Hex$(R), 2) & Strings.Right("00" & Hex$(G), 2) & Strings.Right("00" & Hex$(B), 2) & ";"""
        End If

        ' With a frame, the frame markup wraps an inner div that the CSS rule sizes. Without one,
        ' the iframe sits directly in the outer div. In both cases the iframe is named userid
        ' followed by "Inner".
        If strFrameStart.Count > 0 Then
            fio.WriteString("<div id='" & userid & "'>")
            fio.WriteString("    " & strFrameStart)
            fio.WriteString("  <div id='" & userid & "Inner" & "'>")
            fio.WriteString("    <iframe name='" & userid & "Inner' src='" & filesrc & "' width='100%' height='100%' frameborder=0 scrolling=" + m_scrolling + " " + bkcol + ">")
            fio.WriteString("    </iframe>")
            fio.WriteString("  </div>")
            fio.WriteString("  " & strFrameEnd)
            fio.WriteString("</div>")
        Else
            fio.WriteString("<div id='" & userid & "'>")
            fio.WriteString("  <iframe name='" & userid & "Inner' src='" & filesrc & "' width='100%' height='100%' frameborder=0 scrolling=" + m_scrolling + " " + bkcol + ">")
            fio.WriteString("  </iframe>")
            fio.WriteString("</div>")
        End If

        Return True
    End Function

    Public Overrides Function ExportToDHTML(fio As KernFileIO.KernFileIO, userid As String, strBaseParam As String) As Boolean
        ' The mobile version writes the base parameters as they are. Otherwise they are wrapped in
        ' an LMDiv call and appended to the LMObjects script array.
        If m_kernel.isjQueryMobileVersion() Then
            fio.WriteString(strBaseParam)
        Else
            fio.WriteString("LMObjects[objindex++] = LMDiv(" & strBaseParam & ");")
        End If
        Return True
    End Function

    Public Overrides Function GetPresetName() As String
        Return m_ResMan.GetString("RES_ABRVNAME")
    End Function

    Public Overrides Function GetPropertyClass() As Object
        Return m_netcomclass
    End Function

    ''' <summary>
    ''' One TabIFrame is built per dllname and cached in m_tabelems. Later calls reuse it and Reset
    ''' it to this object instead of creating a new one.
    ''' </summary>
    Public Overrides Sub ShowTabElement(tab As System.Windows.Forms.TabPage)
        Dim itf As TabIFrame
        If (m_tabelems.ContainsKey(m_objectwrp.dllname) = False) Then
            itf = New TabIFrame(Me, m_objectwrp)
            itf.BackColor = Color.FromKnownColor(KnownColor.Control)
            itf.ForeColor = Color.FromKnownColor(KnownColor.WindowText)
            itf.Init()
            m_tabelems.Add(m_objectwrp.dllname, itf)
        Else
            itf = m_tabelems(m_objectwrp.dllname)
            itf.Reset(Me, m_objectwrp)
        End If
        tab.Controls.Add(itf)
    End Sub

    Public Overrides Sub SetTabOptions(tab As Object)
        tab.Init(m_objectwrp, m_ResMan.GetString("RES_ABRVNAME"))
        tab.Visible = True
    End Sub

    Public Overrides Sub CopyFrom(obj As CLMManageObject)
        Dim objcopy As OBJIFrame
        ' CType throws if the source object is not an OBJIFrame. Only the three persisted strings
        ' are copied.
        objcopy = CType(obj, OBJIFrame)
        m_src = objcopy.m_src
        m_scrolling = objcopy.m_scrolling
        m_backgroundColor = objcopy.m_backgroundColor
    End Sub

    ''' <summary>
    ''' The default size is smaller in the mobile version.
    ''' </summary>
    Public Overrides Sub GetDefaultWH(ByRef w As Integer, ByRef h As Integer)
        If m_kernel.isjQueryMobileVersion() Then
            w = 250
            h = 100
        Else
            w = 400
            h = 300
        End If
    End Sub

    ''' <summary>
    ''' This element takes no link, no default mouse events and no control-bar actions, but keeps
    ''' the default visual actions.
    ''' </summary>
    Public Overrides Function WantLink() As Integer
        Return 0
    End Function

    Public Overrides Function WantDefaultMouseEvents() As Boolean
        Return False
    End Function

    Public Overrides Function WantDefaultVisualActions() As Boolean
        Return True
    End Function

    Public Overrides Function WantDefaultControlBarActions() As Boolean
        Return False
    End Function

    Public Overrides Sub SetTabPosition(tab As Object)
        tab.InitTP(m_objectwrp, True, True, True, False, False, True, True, True, True)
        tab.Visible = True
    End Sub

    Public Overrides Sub SetTabActions(tab As Object)
        ' The actions tab is hidden for this element.
        tab.Visible = False
    End Sub

End Class
