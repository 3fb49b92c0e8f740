' Stand-in for the host program (namespace LMUtilRes11): the font description the host stores as
' one string, and its path text box.
Namespace LMUtilRes11
    Public Class CLogFont
        ''' <summary>The face name, spaces stored as "~".</summary>
        Public lfFaceName As String
        ''' <summary>Negative: the character height in pixels.</summary>
        Public lfHeight As Integer
        Public lfWeight As Integer
        Public lfItalic As Byte
        Public lfUnderline As Byte
        Public lfStrikeOut As Byte
        Public col As Color = Color.Black

        Public Sub New(face As String, height As Integer, weight As Integer)
            lfFaceName = face.Replace(" ", "~")
            lfHeight = height
            lfWeight = weight
        End Sub

        ''' <summary>Face, height, weight, italic, underline, strike-out and colour, space separated.</summary>
        Public Property fontcolorStr As String
            Get
                Return String.Join(" ", lfFaceName, lfHeight, lfWeight, lfItalic, lfUnderline, lfStrikeOut,
                                   String.Format("#{0:X2}{1:X2}{2:X2}", col.R, col.G, col.B))
            End Get
            Set(value As String)
                Dim p() As String = value.Trim().Split(" "c)
                lfFaceName = p(0)
                lfHeight = CInt(p(1))
                lfWeight = CInt(p(2))
                lfItalic = CByte(p(3))
                lfUnderline = CByte(p(4))
                lfStrikeOut = CByte(p(5))
                col = ColorTranslator.FromHtml(p(6))
            End Set
        End Property

        Public Function CreateFont() As Font
            Dim style As FontStyle = If(lfWeight >= 600, FontStyle.Bold, FontStyle.Regular)
            If lfItalic <> 0 Then style = style Or FontStyle.Italic
            If lfUnderline <> 0 Then style = style Or FontStyle.Underline
            If lfStrikeOut <> 0 Then style = style Or FontStyle.Strikeout
            Return New Font(lfFaceName.Replace("~", " "), Math.Max(1, Math.Abs(lfHeight)), style, GraphicsUnit.Pixel)
        End Function
    End Class

    ''' <summary>A text box holding a path.</summary>
    Public Class LMPathBox
        Inherits TextBox
    End Class
End Namespace
