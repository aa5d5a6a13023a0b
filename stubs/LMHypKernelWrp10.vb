' Stand-in for the host program's kernel library (LMHypKernelWrp10): the kernel knows the site
' folder and the layout; the host's undo itself is not rebuilt.
Namespace LMHypKernelWrp10

    Public Class CLMKernel
        ' Colours that the palette names GlobalColor1, GlobalColor2 ... stand for.
        Public Shared Palette As Color() = {Color.White, Color.Black, Color.SteelBlue, Color.Orange}

        Public ReadOnly Property SiteFolder As String
        Public Property isjQueryMobileVersion As Boolean
        Public m_undosteps As Integer

        Public Event PropertyReflected(objectname As String)

        Public Sub New(site As String)
            SiteFolder = site
        End Sub

        ' Reads "ARGB:AARRGGBB" or a palette name; gives red, green and blue in that order.
        Public Sub FindColorInPalette(colour As String, ByRef opacity As Double, ByRef red As Integer, ByRef green As Integer, ByRef blue As Integer, ByRef unused As Integer, index As Integer)
            Dim c As Color = Color.Black
            If colour.StartsWith("ARGB:") Then
                c = Color.FromArgb(Convert.ToInt32(colour.Substring(5), 16))
            ElseIf colour.StartsWith("GlobalColor") Then
                c = Palette(CInt(colour.Substring(11)) - 1)
            End If
            opacity = c.A / 255
            red = c.R
            green = c.G
            blue = c.B
        End Sub

        Public Function FileToRelatifPath(file As String) As String
            Dim root = SiteFolder.TrimEnd("/"c, "\"c)
            If file.Length > root.Length AndAlso file.StartsWith(root) AndAlso "/\".Contains(file(root.Length)) Then
                Return file.Substring(root.Length + 1)
            End If
            Return file
        End Function

        Public Function FileToAbsolutePath(file As String) As String
            If file.Contains("://") OrElse Path.IsPathRooted(file) Then Return file
            Return Path.Combine(SiteFolder, file)
        End Function

        Public Function FileToRelatifPathWeb(file As String) As String
            Return FileToRelatifPath(file).Replace("\", "/")
        End Function

        Public Function GetWebExtensionFromPageFile(pagefile As String) As String
            Return ".html"
        End Function

        Public Sub GetExportNameExt(pagefile As String, ext As String, ByRef webfile As String)
            webfile = Path.ChangeExtension(pagefile, ext)
        End Sub

        Public Sub PushUndoModifyObject(obj As CLMObject, grouped As Boolean)
            m_undosteps += 1
        End Sub

        Public Sub ReflectPropertyChange(objectname As String)
            RaiseEvent PropertyReflected(objectname)
        End Sub
    End Class

    Public Class CLMObject
        Public objectname As String
        Public dllname As String
        Public w, h As Integer
        Public margin_top, margin_bottom, margin_left, margin_right As Integer
        Public IsFullWidth As Integer
        Private m_kernel As CLMKernel

        Public Sub New(kernel As CLMKernel, name As String, dll As String)
            m_kernel = kernel
            objectname = name
            dllname = dll
        End Sub

        Public Sub GetKernel(ByRef kernel As CLMKernel)
            kernel = m_kernel
        End Sub
    End Class

End Namespace
