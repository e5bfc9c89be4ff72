' Stand-in for the host's KernFileIO assembly: the line-based file writer and reader of pages and exports.
Namespace KernFileIO
    Public Class KernFileIO
        Private m_writer As IO.StreamWriter
        Private m_reader As IO.StreamReader

        Public Sub New(ByVal path As String, ByVal forWriting As Boolean)
            If forWriting Then
                m_writer = New IO.StreamWriter(path)
            Else
                m_reader = New IO.StreamReader(path)
            End If
        End Sub

        Public Sub WriteString(ByVal s As String)
            m_writer.WriteLine(s)
        End Sub

        ''' <summary>Reads the next line; throws at the end of the file.</summary>
        Public Sub LoadStringW(ByRef s As String)
            s = m_reader.ReadLine()
            If s Is Nothing Then Throw New IO.EndOfStreamException("Unexpected end of file")
        End Sub

        Public ReadOnly Property AtEnd As Boolean
            Get
                Return m_reader.EndOfStream
            End Get
        End Property

        Public Sub Close()
            If m_writer IsNot Nothing Then m_writer.Close()
            If m_reader IsNot Nothing Then m_reader.Close()
        End Sub
    End Class
End Namespace
