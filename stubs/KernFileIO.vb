' Stand-in for the host program's file library (KernFileIO): one string a line of a real file.
Namespace KernFileIO

    Public Class KernFileIO
        Private m_writer As StreamWriter
        Private m_reader As StreamReader

        Public Sub New(file As String, write As Boolean)
            If write Then
                m_writer = New StreamWriter(file)
            Else
                m_reader = New StreamReader(file)
            End If
        End Sub

        Public Sub WriteString(s As String)
            m_writer.WriteLine(s)
        End Sub

        ' Throws past the end of the file.
        Public Sub LoadStringW(ByRef s As String)
            Dim line = m_reader.ReadLine()
            If line Is Nothing Then Throw New EndOfStreamException()
            s = line
        End Sub

        Public Sub Close()
            m_writer?.Close()
            m_reader?.Close()
        End Sub
    End Class

End Namespace
