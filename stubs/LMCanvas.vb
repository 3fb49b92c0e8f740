' Stand-in for the host program (namespace LMCanvas): the host's container object, which the
' accordion uses for each of its sections.
Imports System.Drawing.Drawing2D
Imports LMHypKernelWrp11

Namespace LMCanvas
    Public Delegate Function ExportCSSObjectHook(obj As OBJCanvas, fio As KernFileIO.KernFileIO, ByRef strCSSObj As String, ByRef strCSSFrame As String, userid As String, zindex As Integer, visible As Boolean, x As Integer, y As Integer, w As Integer, h As Integer) As Boolean
    Public Delegate Function ExportHTMLLayoutObjectPreHook(obj As OBJCanvas, fio As KernFileIO.KernFileIO, strFrameStart As String, strFrameEnd As String, alt As String, userid As String, ByRef tab As Integer) As Boolean

    Public Class OBJCanvas
        Inherits KernelManageObject.CLMManageObject

        Public m_Title As String = ""
        Public m_BackgroundColor1 As String = "Color2"
        Public m_BackgroundColor2 As String = "GlobalColor2"
        ''' <summary>0 solid, 1 horizontal, 2 vertical, 3 and 4 the two diagonals.</summary>
        Public m_GradientStyle As Integer
        ''' <summary>When set, the canvas's CSS and its header export go through these.</summary>
        Public FctOverwriteExportCSSObject As ExportCSSObjectHook
        Public FctOverwriteExportHTMLLayoutObjectPre As ExportHTMLLayoutObjectPreHook

        Private Shared ReadOnly s_angles() As Single = {0, 0, 90, 45, -45}
        Private Shared ReadOnly s_cssDirections() As String = {"", "to right", "to bottom", "to bottom right", "to top right"}

        Public ReadOnly Property m_objectwrp As CLMObject
            Get
                Return Wrapper
            End Get
        End Property

        ''' <summary>The CSS background declaration of the canvas.</summary>
        Public Function GetBackgroundColor() As String
            Dim c1 As String = ColorTranslator.ToHtml(Opaque(m_BackgroundColor1))
            If m_GradientStyle = 0 Then Return "background-color:" & c1 & ";"
            Return "background:linear-gradient(" & s_cssDirections(m_GradientStyle) & "," & c1 & "," & ColorTranslator.ToHtml(Opaque(m_BackgroundColor2)) & ");"
        End Function

        Private Shared Function Opaque(name As String) As Color
            Dim c As Color = CLMKernel.ColorOf(name)
            Return Color.FromArgb(c.R, c.G, c.B)
        End Function

        Public Overrides Sub Draw(graf As Graphics, xi As Integer, yi As Integer, wi As Integer, hi As Integer)
            If wi <= 0 OrElse hi <= 0 Then Return
            Dim r As New Rectangle(xi, yi, wi, hi)
            Dim c1 As Color = CLMKernel.ColorOf(m_BackgroundColor1)
            Using b As Brush = If(m_GradientStyle = 0, New SolidBrush(c1),
                    New LinearGradientBrush(r, c1, CLMKernel.ColorOf(m_BackgroundColor2), s_angles(m_GradientStyle)))
                graf.FillRectangle(b, r)
            End Using
        End Sub

        Public Function BaseExportCSSObject(fio As KernFileIO.KernFileIO, strCSSObj As String, strCSSFrame As String, userid As String, zindex As Integer, visible As Boolean, x As Integer, y As Integer, w As Integer, h As Integer) As Boolean
            Return MyBase.ExportCSSObject(fio, strCSSObj, strCSSFrame, userid, zindex, visible, x, y, w, h)
        End Function

        Public Overrides Function ExportCSSObject(fio As KernFileIO.KernFileIO, strCSSObj As String, strCSSFrame As String, userid As String, zindex As Integer, visible As Boolean, x As Integer, y As Integer, w As Integer, h As Integer) As Boolean
            If FctOverwriteExportCSSObject IsNot Nothing Then
                Return FctOverwriteExportCSSObject(Me, fio, strCSSObj, strCSSFrame, userid, zindex, visible, x, y, w, h)
            End If
            Return BaseExportCSSObject(fio, strCSSObj.Replace("}", GetBackgroundColor() & "}"), strCSSFrame, userid, zindex, visible, x, y, w, h)
        End Function

        Public Overrides Function ExportHTMLLayoutObjectPre(fio As KernFileIO.KernFileIO, strFrameStart As String, strFrameEnd As String, alt As String, userid As String, ByRef tab As Integer) As Boolean
            If FctOverwriteExportHTMLLayoutObjectPre IsNot Nothing Then
                Return FctOverwriteExportHTMLLayoutObjectPre(Me, fio, strFrameStart, strFrameEnd, alt, userid, tab)
            End If
            Return MyBase.ExportHTMLLayoutObjectPre(fio, strFrameStart, strFrameEnd, alt, userid, tab)
        End Function

        Public Overrides Function Save(fio As KernFileIO.KernFileIO) As Boolean
            fio.WriteString(m_Title)
            fio.WriteString(m_BackgroundColor1)
            fio.WriteString(m_BackgroundColor2)
            fio.WriteString(m_GradientStyle.ToString())
            Return True
        End Function

        Public Overrides Function Load(fio As KernFileIO.KernFileIO) As Boolean
            Dim s As String = ""
            fio.LoadStringW(m_Title)
            fio.LoadStringW(m_BackgroundColor1)
            fio.LoadStringW(m_BackgroundColor2)
            fio.LoadStringW(s)
            m_GradientStyle = CInt(s)
            Return True
        End Function

        Public Overrides Sub CopyFrom(obj As KernelManageObject.CLMManageObject)
            Dim c As OBJCanvas = CType(obj, OBJCanvas)
            m_Title = c.m_Title
            m_BackgroundColor1 = c.m_BackgroundColor1
            m_BackgroundColor2 = c.m_BackgroundColor2
            m_GradientStyle = c.m_GradientStyle
        End Sub
    End Class
End Namespace
