Imports System.ComponentModel

' Windows Forms controls are made on one thread at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' The element as the host joins it: a kernel on a site folder, an object, then OBJIFrame.
Partial Public Class ElementTests
    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test gets its own random site folder and
    ''' kernel.
    ''' </summary>
    Private m_site As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    ''' <summary>
    ''' The kernel turns sources into paths relative to m_site, so the tests build their paths under
    ''' it.
    ''' </summary>
    Private m_kernel As New CLMKernel(m_site)

    Public Sub New()
        Directory.CreateDirectory(m_site)
    End Sub

    Private Function NewElement(Optional name As String = "iframe1") As OBJIFrame
        Dim obj As New CLMObject(m_kernel, name, "LMIFrame")
        Dim elem As New OBJIFrame()
        elem.Init(obj)
        elem.GetDefaultWH(obj.w, obj.h)
        Return elem
    End Function

    ' What an export or a save writes, through a real file.
    Private Function Written(write As Action(Of KernFileIO.KernFileIO)) As String
        ' Every call reuses out.txt. StreamWriter.WriteLine ends lines with the platform newline,
        ' which is turned into vbLf so the expectations hold on any system.
        Dim file = Path.Combine(m_site, "out.txt")
        Dim fio As New KernFileIO.KernFileIO(file, True)
        write(fio)
        fio.Close()
        Return IO.File.ReadAllText(file).Replace(vbCrLf, vbLf)
    End Function

    Private Function Loaded(text As String) As OBJIFrame
        Dim file = Path.Combine(m_site, "in.txt")
        IO.File.WriteAllText(file, text)
        Dim elem = NewElement()
        Dim fio As New KernFileIO.KernFileIO(file, False)
        ' Loaded asserts the load here, so a test that expects a failed load, such as a truncated
        ' file, must open the file itself.
        Assert.True(elem.Load(fio))
        fio.Close()
        Return elem
    End Function

    <Fact>
    Public Sub Insert_InDesktopLayout()
        Dim elem = NewElement()
        Assert.Equal({400, 300}, {elem.m_objectwrp.w, elem.m_objectwrp.h})
        Assert.Equal("IFrame", elem.GetPresetName())
        Assert.Equal("iframe1", elem.ObjectName)
        Assert.True(elem.SupportsApparition AndAlso elem.SupportsFrame)
        Assert.Equal(0, elem.m_objectwrp.IsFullWidth)
        Assert.NotNull(elem.m_bmpDraw)
    End Sub

    <Fact>
    Public Sub Insert_InMobileLayout_IsFullWidthWithVerticalMargins()
        ' The mobile flag must be on before Init. Init then resets the left and right margins of 9
        ' to 0, sets top and bottom to 3 and sets IsFullWidth to -1, which is True as an Integer.
        m_kernel.isjQueryMobileVersion = True
        Dim obj As New CLMObject(m_kernel, "iframe1", "LMIFrame") With {.margin_left = 9, .margin_right = 9}
        Dim elem As New OBJIFrame()
        elem.Init(obj)
        elem.GetDefaultWH(obj.w, obj.h)
        Assert.Equal({3, 3, 0, 0, -1}, {obj.margin_top, obj.margin_bottom, obj.margin_left, obj.margin_right, obj.IsFullWidth})
        Assert.Equal({250, 100}, {obj.w, obj.h})
    End Sub

    <Fact>
    Public Sub SaveAndLoad_KeepSourceRelativeInTheFile()
        Dim elem = NewElement()
        ' An absolute path under the site is saved as "pages/home.pag" with a forward slash. Load
        ' turns it back into the same absolute path, as the equality below checks.
        elem.m_src = Path.Combine(m_site, "pages", "home.pag")
        elem.m_scrolling = OBJIFrame.settingNo
        elem.m_backgroundColor = "ARGB:FF102030"
        Dim text = Written(AddressOf elem.Save)
        ' The file holds exactly three lines, in this order: source, scrolling, background.
        Assert.Equal("pages/home.pag" & vbLf & "no" & vbLf & "ARGB:FF102030" & vbLf, text)

        Dim back = Loaded(text)
        Assert.Equal({elem.m_src, "no", "ARGB:FF102030"}, {back.m_src, back.m_scrolling, back.m_backgroundColor})
        Assert.Equal("IFrame {", back.SetPageMarkerTag())
    End Sub

    <Fact>
    Public Sub SaveAndLoad_EmptySourceIsNull_AndWebAddressStays()
        Dim elem = NewElement()
        ' An empty source is written as the word NULL and read back as an empty string.
        Assert.StartsWith("NULL" & vbLf, Written(AddressOf elem.Save))
        Assert.Equal("", Loaded("NULL" & vbLf & "auto" & vbLf & "ARGB:00FFFFFF").m_src)

        elem.m_src = "https://example.org/a"
        Dim text = Written(AddressOf elem.Save)
        ' A web address is kept as written in both directions rather than being made relative or
        ' absolute.
        Assert.StartsWith("https://example.org/a" & vbLf, text)
        Assert.Equal("https://example.org/a", Loaded(text).m_src)
    End Sub

    <Fact>
    Public Sub Load_TruncatedFile_GivesFalse()
        Dim file = Path.Combine(m_site, "in.txt")
        ' With only two of the three lines present, Load must answer False instead of letting the
        ' reader's EndOfStreamException escape.
        IO.File.WriteAllText(file, "NULL" & vbLf & "yes" & vbLf)
        Dim fio As New KernFileIO.KernFileIO(file, False)
        Assert.False(NewElement().Load(fio))
        fio.Close()
    End Sub

    Private Function Drawn(elem As OBJIFrame) As Bitmap
        Dim bmp As New Bitmap(400, 300)
        Using graf = Graphics.FromImage(bmp)
            elem.Draw(graf, 0, 0, 400, 300)
        End Using
        Return bmp
    End Function

    <Fact>
    Public Sub Draw_BackgroundBorderAndIcon()
        Dim elem = NewElement()
        elem.m_backgroundColor = "ARGB:FF102030"
        Dim bmp = Drawn(elem)
        ' The corner is the black border, a few pixels in is the background colour, and the middle
        ' of 400x300 holds the icon's top-left pixel, so the icon is centred at 200,150.
        Assert.Equal(Color.Black.ToArgb(), bmp.GetPixel(0, 0).ToArgb())
        Assert.Equal(Color.FromArgb(&H10, &H20, &H30).ToArgb(), bmp.GetPixel(5, 5).ToArgb())
        Assert.Equal(elem.m_bmpDraw.GetPixel(0, 0).ToArgb(), bmp.GetPixel(200, 150).ToArgb())

        Using thumb As New Bitmap(16, 16)
            elem.DrawThumbnail(Graphics.FromImage(thumb), 16, 16)
            Assert.Equal(elem.m_bmpThumbnail.GetPixel(0, 0).ToArgb(), thumb.GetPixel(8, 8).ToArgb())
        End Using
    End Sub

    <Fact>
    Public Sub Draw_PageSource_DrawsItsThumbnailInstead()
        ' For a .pag source, the drawing uses a "~tn_" PNG beside the page in place of the icon.
        ' The red centre shows that thumbnail is drawn, and the corner shows the palette's third
        ' colour rather than black.
        Using tn As New Bitmap(20, 10)
            Graphics.FromImage(tn).Clear(Color.Red)
            tn.Save(Path.Combine(m_site, "~tn_home.png"), Imaging.ImageFormat.Png)
        End Using
        Dim elem = NewElement()
        elem.m_src = Path.Combine(m_site, "home.pag")
        elem.m_backgroundColor = "GlobalColor3"
        Dim bmp = Drawn(elem)
        Assert.Equal(Color.SteelBlue.ToArgb(), bmp.GetPixel(0, 0).ToArgb())
        Assert.Equal(Color.Red.ToArgb(), bmp.GetPixel(200, 150).ToArgb())
    End Sub

    <Fact>
    Public Sub ExportCSS_FrameMarkupSizesTheInnerDiv()
        Dim elem = NewElement()
        ' Without frame CSS, no rule for an inner div is written.
        Dim plain = Written(Sub(fio) elem.ExportCSSObject(fio, "", "", "obj1", 2, True, 10, 20, 400, 300))
        Assert.StartsWith("#obj1 {position:absolute;left:10px;top:20px;width:400px;height:300px;", plain)
        Assert.DoesNotContain("Inner", plain)
        ' Any frame CSS adds a second rule that gives "obj1Inner" the same width and height as the
        ' element.
        Dim framed = Written(Sub(fio) elem.ExportCSSObject(fio, "", "border:1px solid;", "obj1", 2, True, 10, 20, 400, 300))
        Assert.EndsWith("#obj1Inner {width:400px;height:300px;}" & vbLf, framed)
    End Sub

    <Fact>
    Public Sub ExportHTML_TransparentAndOpaqueBackground()
        Dim elem = NewElement()
        elem.m_src = "https://example.org/"
        ' The default background has alpha 0, so it is exported as transparent. An opaque colour
        ' becomes its RGB in hex, for example FF102030 becomes #102030.
        Dim html = Written(Sub(fio) elem.ExportHTMLLayoutObjectPre(fio, "", "", "", "obj1", 0))
        Assert.Equal("<div id='obj1'>" & vbLf &
                     "  <iframe name='obj1Inner' src='https://example.org/' width='100%' height='100%' frameborder=0 scrolling=auto allowtransparency=true style=""background-color:transparent;"">" & vbLf &
                     "  </iframe>" & vbLf & "</div>" & vbLf, html)
        elem.m_backgroundColor = "ARGB:FF102030"
        html = Written(Sub(fio) elem.ExportHTMLLayoutObjectPre(fio, "", "", "", "obj1", 0))
        Assert.Contains("style=""background-color: #102030;""", html)
    End Sub

    <Fact>
    Public Sub ExportHTML_PageSourceBecomesItsWebFile_WithAndWithoutFrame()
        Dim elem = NewElement()
        ' A .pag source is exported as its web file, pages/home.html, relative to the site. An
        ' inner div with the frame markup is written only when frame markup is given.
        elem.m_src = Path.Combine(m_site, "pages", "home.pag")
        Dim plain = Written(Sub(fio) elem.ExportHTMLLayoutObjectPre(fio, "", "", "", "obj1", 0))
        Assert.Contains("src='pages/home.html'", plain)
        Assert.DoesNotContain("<div id='obj1Inner'>", plain)
        Dim framed = Written(Sub(fio) elem.ExportHTMLLayoutObjectPre(fio, "<div class='fr'>", "</div><!--fr-->", "", "obj1", 0))
        Assert.Contains("src='pages/home.html'", framed)
        Assert.Contains("    <div class='fr'>" & vbLf & "  <div id='obj1Inner'>", framed)
        Assert.Contains("  </div><!--fr-->" & vbLf & "</div>", framed)
    End Sub

    <Fact>
    Public Sub ExportDHTML_InBothLayouts()
        Dim elem = NewElement()
        ' In the desktop layout the element registers its div in LMObjects. In the mobile layout
        ' it writes only the base parameter.
        Assert.Equal("LMObjects[objindex++] = LMDiv(p);" & vbLf, Written(Sub(fio) elem.ExportToDHTML(fio, "obj1", "p")))
        ' The flag is changed after the element was made, so ExportToDHTML reads the layout at
        ' export time.
        m_kernel.isjQueryMobileVersion = True
        Assert.Equal("p" & vbLf, Written(Sub(fio) elem.ExportToDHTML(fio, "obj1", "p")))
    End Sub

    <Fact>
    Public Sub PropertyGrid_HidesLinkToolTipRollOverAndAction()
        ' Only browsable properties are listed, and the base class's link, tooltip, rollover and
        ' action must not appear among them.
        Dim props = TypeDescriptor.GetProperties(NewElement().GetPropertyClass(), {BrowsableAttribute.Yes})
        For Each name In {"Link", "ToolTip", "RollOver", "Event_Action"}
            Assert.Null(props.Find(name, False))
        Next
    End Sub

    <Fact>
    Public Sub CopyFrom_CopiesSourceScrollingAndBackground()
        Dim elem = NewElement()
        elem.m_src = "https://example.org/"
        elem.m_scrolling = OBJIFrame.settingYes
        elem.m_backgroundColor = "GlobalColor3"
        Dim copy = NewElement("iframe2")
        copy.CopyFrom(elem)
        ' The three settings are copied, but the copy keeps its own name.
        Assert.Equal({"https://example.org/", "yes", "GlobalColor3"}, {copy.m_src, copy.m_scrolling, copy.m_backgroundColor})
        Assert.Equal("iframe2", copy.ObjectName)
    End Sub

    <Fact>
    Public Sub HostTabs_GetTheElementAndItsSettings()
        Dim elem = NewElement()
        Dim options As New UCTabOptions, position As New UCTabPosition, actions As New UCTabActions
        elem.SetTabOptions(options)
        elem.SetTabPosition(position)
        elem.SetTabActions(actions)
        Assert.Same(elem.m_objectwrp, options.m_objwrp)
        Assert.Equal("IFrame", options.m_title)
        Assert.Same(elem.m_objectwrp, position.m_objwrp)
        Assert.Equal({True, True, True, False, False, True, True, True, True}, position.m_flags)
        ' Host relies on these flags: it adds the options and position tabs and leaves out the
        ' hidden actions tab.
        Assert.True(options.Visible AndAlso position.Visible)
        Assert.False(actions.Visible)
        Assert.Equal({0, True, False, False}, {elem.WantLink(), elem.WantDefaultVisualActions(), elem.WantDefaultMouseEvents(), elem.WantDefaultControlBarActions()})
    End Sub
End Class
