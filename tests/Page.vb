''' <summary>The host's part as the example joins it: a page with one inserted accordion.</summary>
Friend Class Page
    Public ReadOnly Kernel As New CLMKernel()
    Public ReadOnly Obj As CLMObject
    Public ReadOnly Acc As OBJAccordion

    Public Sub New()
        Obj = Kernel.InsertObject("IxviRo")
        Acc = CType(Obj.Manage, OBJAccordion)
        Acc.AddNewTab()
    End Sub

    Public Function Section(i As Integer) As CLMObject
        Return Obj.Children(i)
    End Function

    Public Function Canvas(i As Integer) As LMCanvas.OBJCanvas
        Return CType(Obj.Children(i).Manage, LMCanvas.OBJCanvas)
    End Function

    Public Function Titles() As String()
        Return Obj.Children.Select(Function(c) CType(c.Manage, LMCanvas.OBJCanvas).m_Title).ToArray()
    End Function

    Public Function Render() As Bitmap
        Dim bmp As New Bitmap(500, 500)
        Using g As Graphics = Graphics.FromImage(bmp)
            g.Clear(Color.White)
            Kernel.DrawPage(g)
        End Using
        Return bmp
    End Function
End Class
