Imports KernelManageObject

' The element's settings tab, through ShowTabElement.
Partial Public Class ElementTests

    <Fact>
    Public Sub SettingsTab_ShowsAndEditsTheElement()
        ' The tab cache is shared by every element and every test, so it is cleared for a fresh
        ' TabIFrame to be built for this element.
        CLMManageObject.m_tabelems.Clear()
        Dim elem = NewElement()
        elem.m_src = "https://example.org/"
        elem.m_scrolling = OBJIFrame.settingNo
        elem.m_backgroundColor = "GlobalColor2"
        Dim page As New TabPage()
        elem.ShowTabElement(page)
        Dim tab = CType(page.Controls(0), TabIFrame)
        Dim find = Function(name As String) tab.Controls.Find(name, True)(0)
        Assert.Equal("https://example.org/", find("txtSrc").Text)
        Assert.Equal("no", find("ComboSrolling").Text)
        Assert.Equal("GlobalColor2", tab.UcLibColorBackground.Couleur)
        Assert.Same(elem.m_objectwrp, CType(find("UcManageNameAndAlt1"), UCManageNameAndAlt).m_objwrp)
        ' Filling the tab with the element's values must not record any undo step.
        Assert.Equal(0, m_kernel.m_undosteps)

        Dim reflected As New List(Of String)
        AddHandler m_kernel.PropertyReflected, AddressOf reflected.Add
        ' Each of the three edits writes straight into the element, pushes one undo step and
        ' reflects the change once under the element's name. Index 0 of the scrolling combo is
        ' "yes".
        CType(find("ComboSrolling"), ComboBox).SelectedIndex = 0
        tab.UcLibColorBackground.Couleur = "GlobalColor3"
        find("txtSrc").Text = Path.Combine(m_site, "home.pag")
        Assert.Equal({"yes", "GlobalColor3", Path.Combine(m_site, "home.pag")}, {elem.m_scrolling, elem.m_backgroundColor, elem.m_src})
        Assert.Equal(3, m_kernel.m_undosteps)
        Assert.Equal({"iframe1", "iframe1", "iframe1"}, reflected)

        ' A second element reuses the cached tab, which shows its own values.
        Dim other = NewElement("iframe2")
        Dim page2 As New TabPage()
        other.ShowTabElement(page2)
        Assert.Same(tab, page2.Controls(0))
        ' The cached tab now shows the second element's defaults: an empty source, "auto"
        ' scrolling and a transparent white background.
        Assert.Equal({"", "auto", "ARGB:00FFFFFF"}, {find("txtSrc").Text, find("ComboSrolling").Text, tab.UcLibColorBackground.Couleur})
        ' Rebinding the tab to another element adds no undo step.
        Assert.Equal(3, m_kernel.m_undosteps)
    End Sub
End Class
