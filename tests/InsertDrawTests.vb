''' <summary>
''' Checks what inserting an accordion through the shared test Page yields and how it draws: three
''' locked sections with only the first shown, their placement under the bars, the head and tail of
''' m_code, the bar colours in a rendered bitmap, and the wiring of the options and position tabs.
''' Each test builds a fresh page on the one shared kernel, so results rely on Page starting the
''' kernel on an empty page.
''' </summary>
Public Class InsertDrawTests
    <Fact>
    Public Sub InsertMakesThreeLockedSectionsTheFirstShown()
        Dim p As New Page()
        Assert.Equal({"Section 1", "Section 2", "Section 3"}, p.Titles())
        ' Only the first section is edit-visible after insertion; the others stay hidden until
        ' selectTab or the panel picks them.
        Assert.Equal({True, False, False}, p.Obj.Children.Select(Function(c) c.IsEditVisible()).ToArray())
        Assert.True(p.Obj.Children.All(Function(c) c.Lock))
        ' Under three 27 px bars: top 3 * 28 + 2, height 400 - 86 - 1.
        Assert.Equal({1, 86, 397, 313}, {p.Section(2).x, p.Section(2).y, p.Section(2).w, p.Section(2).h})
        ' Only the two ends of m_code are pinned: the section count then the titles, one per CRLF
        ' line, and a comma-separated settings line last.
        Assert.StartsWith("3" & vbCrLf & "Section 1" & vbCrLf, p.Acc.m_code)
        Assert.EndsWith("GlobalRollover,0,0,0", p.Acc.m_code)
    End Sub

    <Fact>
    Public Sub DrawShowsTheShownBarActiveTheOthersPassiveWithTitles()
        Dim p As New Page()
        Using bmp As Bitmap = p.Render()
            ' 14 px below the object top falls inside the first 28 px bar slot; adding 28 lands in
            ' the second bar.
            Dim barY As Integer = p.Obj.y + 14
            Assert.Equal(CLMKernel.Palette("GlobalSelect").ToArgb(), bmp.GetPixel(p.Obj.x + 300, barY).ToArgb())
            Assert.Equal(CLMKernel.Palette("GlobalColor1").ToArgb(), bmp.GetPixel(p.Obj.x + 300, barY + 28).ToArgb())
            ' The title is written in the title colour (black) from x + 25.
            Dim dark = Enumerable.Range(p.Obj.x + 25, 60).Where(Function(x) Enumerable.Range(p.Obj.y + 2, 24).Any(Function(y) bmp.GetPixel(x, y).GetBrightness() < 0.3))
            Assert.NotEmpty(dark)
        End Using
        ' Showing the second section makes its bar the active one.
        p.Acc.selectTab(p.Section(1).objectname)
        Using bmp As Bitmap = p.Render()
            Assert.Equal(CLMKernel.Palette("GlobalSelect").ToArgb(), bmp.GetPixel(p.Obj.x + 300, p.Obj.y + 14 + 28).ToArgb())
        End Using
        Using thumb As New Bitmap(48, 48)
            Using g As Graphics = Graphics.FromImage(thumb)
                ' The thumbnail has no assertion; the test only needs drawing a 48 by 48 thumbnail
                ' to complete without throwing.
                p.Acc.DrawThumbnail(g, 48, 48)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub PlumbingFillsTheTabsAndRegeneratePlacesTheSections()
        Dim p As New Page()
        Dim options As New LMWebCreatorKernelRes11.LMTabGeneral()
        Dim position As New LMWebCreatorKernelRes11.LMTabGeneral()
        p.Acc.SetTabOptions(options)
        p.Acc.SetTabPosition(position)
        ' The options tab must carry a label naming the accordion's object.
        Assert.Contains(options.Controls.OfType(Of Label)(), Function(l) l.Text = "Accordion: " & p.Obj.objectname)
        Assert.Equal("Accordion", p.Acc.GetPresetName())
        ' The height box of the position tab resizes the object; ReGenerate follows with the sections.
        position.Controls.OfType(Of NumericUpDown)().Last().Value = 500
        Assert.True(p.Obj.Children.All(Function(c) c.h = 500 - 86 - 1))
        p.Acc.m_titles(1) = "Renamed"
        ' GetInfo returns an empty string, and after it the edited m_titles entry must have
        ' reached the second canvas's title.
        Assert.Equal("", p.Acc.GetInfo())
        Assert.Equal("Renamed", p.Canvas(1).m_Title)
    End Sub
End Class
