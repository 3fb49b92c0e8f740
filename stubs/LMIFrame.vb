' Stand-in for the host program (namespace LMIFrame): the host's inline frame object, showing a
' page of the site.
Namespace LMIFrame
    Public Class OBJIFrame
        Inherits KernelManageObject.CLMManageObject

        ''' <summary>The absolute path of the page (.pag) it shows.</summary>
        Public m_src As String = ""

        Public Overrides Sub Draw(graf As Graphics, xi As Integer, yi As Integer, wi As Integer, hi As Integer)
            graf.FillRectangle(Brushes.White, xi, yi, wi, hi)
            graf.DrawRectangle(Pens.DimGray, xi, yi, wi - 1, hi - 1)
            TextRenderer.DrawText(graf, "iframe: " & Path.GetFileName(m_src), SystemFonts.DefaultFont, New Point(xi + 4, yi + 4), Color.DimGray)
        End Sub

        ''' <summary>An iframe of the page's exported HTML file, relative to the page being exported.</summary>
        Public Overrides Function ExportHTMLLayoutObjectPre(fio As KernFileIO.KernFileIO, strFrameStart As String, strFrameEnd As String, alt As String, userid As String, ByRef tab As Integer) As Boolean
            Dim k As LMHypKernelWrp11.CLMKernel = Nothing
            Wrapper.GetKernel(k)
            fio.WriteString("<iframe id='" & userid & "' src='" & k.FileToRelatifPathWeb(Path.ChangeExtension(m_src, ".html")) & "' style='border:0'>")
            Return True
        End Function

        Public Overrides Function ExportHTMLLayoutObjectNext(fio As KernFileIO.KernFileIO, strFrameEnd As String, ByRef tab As Integer) As Boolean
            fio.WriteString("</iframe>")
            Return True
        End Function

        Public Overrides Function Save(fio As KernFileIO.KernFileIO) As Boolean
            fio.WriteString(m_src)
            Return True
        End Function

        Public Overrides Function Load(fio As KernFileIO.KernFileIO) As Boolean
            fio.LoadStringW(m_src)
            Return True
        End Function

        Public Overrides Sub CopyFrom(obj As KernelManageObject.CLMManageObject)
            m_src = CType(obj, OBJIFrame).m_src
        End Sub
    End Class
End Namespace
