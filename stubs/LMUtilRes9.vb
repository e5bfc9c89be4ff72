' Stand-in for the host's LMUtilRes9 assembly: a LOGFONT-like font description.
Namespace LMUtilRes9
    Public Class CLogFont
        Public lfFaceName As String
        ''' <summary>Negative: the character height in pixels.</summary>
        Public lfHeight As Integer
        ''' <summary>700 is bold.</summary>
        Public lfWeight As Integer
        ''' <summary>A colour string such as "#FF0000"; "" for none.</summary>
        Public fontcolorStr As String = ""

        Public Sub New(ByVal face As String, ByVal height As Integer, ByVal weight As Integer)
            lfFaceName = face
            lfHeight = height
            lfWeight = weight
        End Sub

        Public Function CreateFont() As Font
            Return New Font(lfFaceName, Math.Abs(lfHeight), If(lfWeight >= 700, FontStyle.Bold, FontStyle.Regular), GraphicsUnit.Pixel)
        End Function

        Public ReadOnly Property col As Color
            Get
                If fontcolorStr = "" Then Return Color.Black
                Return ColorTranslator.FromHtml(fontcolorStr)
            End Get
        End Property
    End Class
End Namespace
