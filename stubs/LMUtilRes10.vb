' Stand-in for the host program's utility library (LMUtilRes10).
Namespace LMUtilRes10

    ' A text box for a file path or a web address.
    Public Class LMPathBox
        Inherits TextBox
    End Class

    ' An image loaded from a file; Active tells whether it loaded.
    Public Class CBmp
        Private m_bmp As Bitmap

        Public Sub New(file As String)
            Try
                m_bmp = New Bitmap(New MemoryStream(IO.File.ReadAllBytes(file)))
            Catch ex As Exception
                ' Not an image: Active answers False.
            End Try
        End Sub

        Public Function Active() As Boolean
            Return m_bmp IsNot Nothing
        End Function

        Public ReadOnly Property Width As Integer
            Get
                Return m_bmp.Width
            End Get
        End Property

        Public ReadOnly Property Height As Integer
            Get
                Return m_bmp.Height
            End Get
        End Property

        Public Sub Draw(graf As Graphics, x As Integer, y As Integer)
            graf.DrawImage(m_bmp, x, y, m_bmp.Width, m_bmp.Height)
        End Sub
    End Class

End Namespace
