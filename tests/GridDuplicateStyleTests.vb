Imports System.ComponentModel

''' <summary>
''' Checks the accordion's property-grid class, its duplication and the JSON style bag, looking at
''' the kernel's undo list, the panel and rendered bitmaps. The first test drives the grid through
''' TypeDescriptor as a property grid would. The second edits the original through its panel, then
''' compares the duplicate's titles, fields and pixels with it. The third applies two bags and
''' follows their colours into m_accSettings, the drawing, the panel and the export.
''' </summary>
Public Class GridDuplicateStyleTests
    <Fact>
    Public Sub GridShowsCollapsedAtStartAloneInOptionsAndAChangeIsUndoable()
        Dim p As New Page()
        Dim grid As Object = p.Acc.GetPropertyClass()
        ' Filtered on Browsable(true), only CollapsedAtStart may remain; every other property of
        ' the grid class must be hidden.
        Dim shown As PropertyDescriptorCollection = TypeDescriptor.GetProperties(grid, {BrowsableAttribute.Yes})
        Assert.Equal({"CollapsedAtStart"}, shown.Cast(Of PropertyDescriptor)().Select(Function(d) d.Name).ToArray())
        Dim collapsed As PropertyDescriptor = shown("CollapsedAtStart")
        Assert.Equal("Options", collapsed.Category)
        ' The value must convert to lower-case "false", not to BooleanConverter's "False".
        Assert.Equal("false", collapsed.Converter.ConvertToString(collapsed.GetValue(grid)))
        ' Setting the value through the descriptor must push exactly one undo step, recorded under
        ' the accordion object's name.
        Dim undoSteps As Integer = Page.Kernel.UndoSteps.Count
        collapsed.SetValue(grid, collapsed.Converter.ConvertFromString("true"))
        Assert.True(p.Acc.m_CollapsedAtStart)
        Assert.Equal(undoSteps + 1, Page.Kernel.UndoSteps.Count)
        Assert.Equal(p.Obj.objectname, Page.Kernel.UndoSteps.Last())
    End Sub

    <Fact>
    Public Sub DuplicateDrawsLikeTheOriginal()
        Dim p As New Page()
        Dim panel As TabAccordion = ShowPanel(p)
        ' Selects the second section, renames it News (Enter commits the title), picks Color3 as
        ' the active start colour and sets passive gradient style 2.
        panel.sectionLBox.SelectedIndex = 1
        panel.txtTitle.Text = "News"
        PressKey(panel.txtTitle, Keys.Enter)
        Pick(panel.activestartlibcol, "Color3")
        panel.passiveGradStylecbox.SelectedIndex = 2
        p.Render().Dispose()
        ' The copy is made after these edits, so it must carry the new title, the shown section,
        ' the colour and the gradient.
        Dim copy As New Page(Page.Kernel.DuplicateObject(p.Obj))
        Assert.Equal({"Section 1", "News", "Section 3"}, copy.Titles())
        ' Only the section that was selected in the panel stays edit-visible in the copy.
        Assert.Equal({False, True, False}, copy.Obj.Children.Select(Function(c) c.IsEditVisible()).ToArray())
        Assert.Equal(p.Acc.m_code, copy.Acc.m_code)
        Assert.Equal(p.Acc.m_clf.fontcolorStr, copy.Acc.m_clf.fontcolorStr)
        Using bmp As Bitmap = p.Render()
            ' A bag applied to the copy leaves the original's settings and drawing as they were.
            Dim settings() As String = p.Acc.m_accSettings.ToArray()
            copy.Acc.ApplyPropertyBag("{""BackgroundColor1p"":""Color4"",""BackgroundColor2p"":""Color4"",""BackgroundColor1a"":""Color6"",""BackgroundColor2a"":""Color6""}")
            Assert.Equal(settings, p.Acc.m_accSettings)
            Using styled As Bitmap = p.Render()
                ' Every third pixel in each direction: the first assert compares the copy with the
                ' original in one render, the second compares the original before and after the
                ' bag on the copy.
                For x As Integer = 0 To p.Obj.w - 1 Step 3
                    For y As Integer = 0 To p.Obj.h - 1 Step 3
                        Assert.Equal(bmp.GetPixel(p.Obj.x + x, p.Obj.y + y), bmp.GetPixel(copy.Obj.x + x, copy.Obj.y + y))
                        Assert.Equal(bmp.GetPixel(p.Obj.x + x, p.Obj.y + y), styled.GetPixel(p.Obj.x + x, p.Obj.y + y))
                    Next
                Next
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub StyleBagSetsTheStateColoursItNames()
        Dim p As New Page()
        p.Acc.ApplyPropertyBag("{""BackgroundColor1p"":""Color3"",""BackgroundColor2p"":""Color4"",""BackgroundColor1a"":""Color5""," &
                               """BackgroundColor2a"":""Color6"",""BackgroundColor1h"":""Color7"",""BackgroundColor2h"":""Color8""}")
        ' Element 0 is skipped; elements 1 to 6 take the bag's passive, active and hover start and
        ' end colours, in the key order 1p, 2p, 1a, 2a, 1h, 2h.
        Assert.Equal({"Color3", "Color4", "Color5", "Color6", "Color7", "Color8"}, p.Acc.m_accSettings.Skip(1).Take(6).ToArray())
        Using bmp As Bitmap = p.Render()
            ' 14 px down lies in the first, open header, drawn with the active start colour
            ' Color5; 28 px lower, the next header shows the passive start colour Color3.
            Assert.Equal(CLMKernel.Palette("Color5").ToArgb(), bmp.GetPixel(p.Obj.x + 300, p.Obj.y + 14).ToArgb())
            Assert.Equal(CLMKernel.Palette("Color3").ToArgb(), bmp.GetPixel(p.Obj.x + 300, p.Obj.y + 14 + 28).ToArgb())
        End Using
        ' A partial bag changes only the keys it names, keeps a #RRGGBB value as written and
        ' passes over the unknown key Other.
        p.Acc.ApplyPropertyBag("{""BackgroundColor1a"":""#102030"",""Other"":1}")
        Assert.Equal({"Color3", "Color4", "#102030", "Color6", "Color7", "Color8"}, p.Acc.m_accSettings.Skip(1).Take(6).ToArray())
        ' The panel and the export read the bag's colours too.
        Assert.Equal("#102030", ShowPanel(p).activestartlibcol.Couleur)
        Page.Kernel.ExportPage(TempFile("bag.html"))
        Using image As New Bitmap(TempFile("images/bag_" & p.Obj.objectname & "active.png"))
            Assert.Equal(Color.FromArgb(&H10, &H20, &H30).ToArgb(), image.GetPixel(5, 5).ToArgb())
        End Using
    End Sub
End Class
