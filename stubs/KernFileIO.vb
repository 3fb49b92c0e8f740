' Stand-in for the host program (namespace KernFileIO): the line-based text file that pages and
' exports are written to and read from.
Namespace KernFileIO
    Public Class KernFileIO
        Private ReadOnly m_text As New Text.StringBuilder()
        Private ReadOnly m_reader As IO.StringReader

        ''' <summary>A file to write.</summary>
        Public Sub New()
        End Sub

        ''' <summary>A file to read, from its text.</summary>
        Public Sub New(text As String)
            m_reader = New IO.StringReader(text)
        End Sub

        ''' <summary>Writes s as one line; s may hold line breaks of its own.</summary>
        Public Sub WriteString(s As String)
            m_text.Append(s).Append(vbCrLf)
        End Sub

        ''' <summary>Reads the next line; throws at the end of the file.</summary>
        Public Sub LoadStringW(ByRef s As String)
            s = m_reader.ReadLine()
            If s Is Nothing Then Throw New IO.EndOfStreamException()
        End Sub

        Public Overrides Function ToString() As String
            Return m_text.ToString()
        End Function
    End Class
End Namespace
