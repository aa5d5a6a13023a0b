' The host's part: creates the element, then exports, draws or copies it, or shows it in a window.
Module Host
    Private m_kernel As CLMKernel

    <STAThread>
    Sub Main(args As String())
        ' Without a file argument the host prints the usage line and stops before it makes a
        ' kernel or an element.
        If args.Length = 0 Then
            Console.WriteLine("Usage: LMIFrameHost.exe FILE [--mobile] [--frame] [--export HTMLFILE] [--preview PNGFILE] [--copy FILE2]")
            Return
        End If
        ' The full path makes GetDirectoryName return a folder even for a bare file name, and that
        ' folder becomes the kernel's site folder. Relative sources in the file are resolved
        ' against it.
        Dim file = Path.GetFullPath(args(0))
        Dim opts = args.ToList()
        ' The --mobile flag is set in the initializer, before NewElement runs. The element reads
        ' it when it sizes itself: the tests get 250x100 with full width in the mobile layout and
        ' 400x300 otherwise.
        m_kernel = New CLMKernel(Path.GetDirectoryName(file)) With {.isjQueryMobileVersion = opts.Contains("--mobile")}
        Dim elem = NewElement("iframe1")
        ' If the file does not exist, the element keeps its defaults, and closing the window
        ' creates the file through Save.
        If IO.File.Exists(file) Then
            Dim fio = New KernFileIO.KernFileIO(file, False)
            ' A failed Load is only reported, and the run goes on with whatever the element holds.
            If Not elem.Load(fio) Then Console.WriteLine("Could not read " & file)
            ' The reader is closed here, so the same path can later be reopened for writing by the
            ' export or by the save on close.
            fio.Close()
        End If
        Dim obj = elem.m_objectwrp
        Console.WriteLine($"{elem.GetPresetName()} {elem.ObjectName} {obj.w}x{obj.h} WantLink={elem.WantLink()} WantDefaultMouseEvents={elem.WantDefaultMouseEvents()} WantDefaultVisualActions={elem.WantDefaultVisualActions()} WantDefaultControlBarActions={elem.WantDefaultControlBarActions()} SupportsApparition={elem.SupportsApparition} SupportsFrame={elem.SupportsFrame}")

        Dim frame = opts.Contains("--frame")
        ' This returns the word that follows a flag, or Nothing when the flag is absent. For
        ' example, with "a.lmi --export out.html" it gives "out.html".
        Dim arg = Function(name As String) If(opts.Contains(name), opts(opts.IndexOf(name) + 1), Nothing)
        If arg("--export") IsNot Nothing Then
            Dim fio = New KernFileIO.KernFileIO(arg("--export"), True)
            fio.WriteString("<html><head><style>")
            ' The element's rule is written for id iframe1 at 10,10, layer 1, visible. With
            ' --frame the gray border goes in as frame CSS, and the tests show the element then
            ' adds an "iframe1Inner" rule of the same size.
            elem.ExportCSSObject(fio, "", If(frame, "border:2px solid gray;", ""), "iframe1", 1, True, 10, 10, obj.w, obj.h)
            fio.WriteString("</style></head><body>")
            elem.ExportHTMLLayoutObjectPre(fio, If(frame, "<div class='frame'>", ""), If(frame, "</div>", ""), "", "iframe1", 0)
            ' The element's desktop DHTML line is "LMObjects[objindex++] = LMDiv(p);", so this
            ' script must declare LMObjects, objindex and LMDiv before it. The quotes in
            ' "'iframe1'" make p a string literal for LMDiv.
            fio.WriteString("<script>var LMObjects = [], objindex = 0; function LMDiv(id) { return document.getElementById(id); }")
            elem.ExportToDHTML(fio, "iframe1", "'iframe1'")
            fio.WriteString("</script></body></html>")
            fio.Close()
        End If
        If arg("--preview") IsNot Nothing Then
            ' The extra 74 pixels are a 10-pixel gap plus the 64-pixel thumbnail. An element of
            ' 400x300 gives a 474x300 image.
            Using bmp As New Bitmap(obj.w + 74, obj.h), graf = Graphics.FromImage(bmp)
                graf.Clear(Color.Gray)
                elem.Draw(graf, 0, 0, obj.w, obj.h)
                ' The origin is moved so that DrawThumbnail, which takes no position, draws at x =
                ' w + 10.
                graf.TranslateTransform(obj.w + 10, 0)
                elem.DrawThumbnail(graf, 64, 64)
                bmp.Save(arg("--preview"), Imaging.ImageFormat.Png)
            End Using
        End If
        If arg("--copy") IsNot Nothing Then
            ' The copy gets its own name. The tests show that CopyFrom takes the source, scrolling
            ' and background but keeps that name.
            Dim copy = NewElement("iframe2")
            copy.CopyFrom(elem)
            Save(copy, arg("--copy"))
        End If
        ' Any output flag ends the run without a window. --mobile or --frame on their own still
        ' open it.
        If {"--export", "--preview", "--copy"}.Any(AddressOf opts.Contains) Then Return

        ' The host's window: the element's tab and the host's own, its property grid and its drawing.
        Dim form As New Form With {.Text = "LMIFrame - " & file, .Size = New Size(900, 500)}
        Dim tabs As New TabControl With {.Dock = DockStyle.Left, .Width = 460}
        Dim tabOptions As New UCTabOptions, tabPosition As New UCTabPosition, tabActions As New UCTabActions
        ' The element must configure the host tabs before their Visible is read below. The element
        ' hides the actions tab.
        elem.SetTabOptions(tabOptions)
        elem.SetTabPosition(tabPosition)
        elem.SetTabActions(tabActions)
        tabs.TabPages.Add(elem.GetPresetName())
        elem.ShowTabElement(tabs.TabPages(0))
        For Each tab As Control In {tabOptions, tabPosition, tabActions}
            ' The host shows only the tabs that the element leaves visible.
            If tab.Visible Then
                ' Substring(5) drops the "UCTab" prefix, so "UCTabOptions" becomes "Options".
                tabs.TabPages.Add(tab.GetType().Name.Substring(5))
                tabs.TabPages(tabs.TabPages.Count - 1).Controls.Add(tab)
            End If
        Next
        Dim grid As New PropertyGrid With {.Dock = DockStyle.Bottom, .Height = 150, .SelectedObject = elem.GetPropertyClass()}
        Dim view As New Panel With {.Dock = DockStyle.Fill}
        AddHandler view.Paint, Sub(s, e) elem.Draw(e.Graphics, 10, 10, obj.w, obj.h)
        ' The settings tab reports each edit through ReflectPropertyChange, which raises this
        ' event, so the drawing repaints after every change.
        AddHandler m_kernel.PropertyReflected, Sub(name) view.Invalidate()
        ' Closing the window always writes the element back over the file it was opened from.
        AddHandler form.FormClosed, Sub() Save(elem, file)
        ' The view is added first because WinForms docks the controls at the front of the
        ' collection last, so the Fill panel takes the space the grid and tabs leave.
        form.Controls.AddRange({view, grid, tabs})
        Application.Run(form)
    End Sub

    ''' <summary>
    ''' Init must come before GetDefaultWH, which writes the default size into the object's w and h
    ''' by reference.
    ''' </summary>
    Private Function NewElement(name As String) As OBJIFrame
        Dim obj As New CLMObject(m_kernel, name, "LMIFrame")
        Dim elem As New OBJIFrame()
        elem.Init(obj)
        elem.GetDefaultWH(obj.w, obj.h)
        Return elem
    End Function

    ''' <summary>
    ''' The file is opened for writing, which replaces its content with the three lines the element
    ''' saves.
    ''' </summary>
    Private Sub Save(elem As OBJIFrame, file As String)
        Dim fio = New KernFileIO.KernFileIO(file, True)
        elem.Save(fio)
        fio.Close()
    End Sub
End Module
