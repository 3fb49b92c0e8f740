''' <summary>
''' Round-trips accordions through page files on the shared kernel: SavePage then OpenPage, reading
''' the reopened accordion through a Page built on Kernel.Objects(0). One test edits titles, colours
''' and CollapsedAtStart through the panel and property class and checks they all come back. One
''' rewrites the saved file to check when the JSON settings line is read, and one opens an older
''' page-based file from the data folder, checks it becomes sections holding iframes, then exports
''' it to HTML and saves it again.
''' </summary>
Public Class PageFileTests
    <Fact>
    Public Sub SaveAndReopenBringsTitlesColoursAndSettingsBack()
        Dim p As New Page()
        Dim panel As TabAccordion = ShowPanel(p)
        panel.sectionLBox.SelectedIndex = 1
        panel.txtTitle.Text = "News"
        PressKey(panel.txtTitle, Keys.Enter)
        Pick(panel.passivestartlibcol, "Color6")
        Pick(panel.UcLibBackgroundColor1, "Color4")
        CType(p.Acc.GetPropertyClass(), AccordionPropertyClass).CollapsedAtStart = True
        p.Render().Dispose()
        Dim file As String = TempFile("reopen.pag")
        Page.Kernel.SavePage(file)
        Page.Kernel.OpenPage(file)
        Dim reopened As New Page(Page.Kernel.Objects(0))
        ' OpenPage builds new objects, so the reopened accordion must be a different instance.
        Assert.NotSame(p.Acc, reopened.Acc)
        Assert.Equal({"Section 1", "News", "Section 3"}, reopened.Titles())
        Assert.Equal({"Section 1", "News", "Section 3"}, reopened.Acc.m_titles.ToArray())
        ' Index 1 of m_accSettings holds the passive start colour picked in the panel.
        Assert.Equal("Color6", reopened.Acc.m_accSettings(1))
        Assert.Equal("Color4", reopened.Canvas(1).m_BackgroundColor1)
        ' The section shown at save time is still the shown one after reopening.
        Assert.True(reopened.Section(1).IsEditVisible())
        Assert.True(reopened.Acc.m_CollapsedAtStart)
        ' The object width of 400 survives the file.
        Assert.Equal(400, reopened.Obj.w)
        ' It opens in the panel as it was.
        Assert.Equal(1, ShowPanel(reopened).sectionLBox.SelectedIndex)
    End Sub

    <Fact>
    Public Sub LoadReadsTheJsonLineOnlyFrom10_2AndTakesABadOneAsExpanded()
        Dim p As New Page()
        CType(p.Acc.GetPropertyClass(), AccordionPropertyClass).CollapsedAtStart = True
        Dim file As String = TempFile("json.pag")
        Page.Kernel.SavePage(file)
        Dim text As String = IO.File.ReadAllText(file)
        ' Rewriting the version in the file makes Load skip the JSON line, so CollapsedAtStart
        ' falls back to false.
        IO.File.WriteAllText(file, text.Replace("10.2.0.0", "10.1.0.0"))
        Page.Kernel.OpenPage(file)
        Assert.False(OpenedAccordion().m_CollapsedAtStart)
        ' The JSON line is left unread; the sections that follow it still load.
        Assert.Equal(3, Page.Kernel.Objects(0).ChildCount())
        ' A malformed JSON line is read as expanded instead of failing the load.
        IO.File.WriteAllText(file, text.Replace("{""m_CollapsedAtStart"":true}", "{not json"))
        Page.Kernel.OpenPage(file)
        Assert.False(OpenedAccordion().m_CollapsedAtStart)
        Assert.Equal(3, Page.Kernel.Objects(0).ChildCount())
        ' A stream that ends after one title of three makes Load return False.
        Assert.False(p.Acc.Load(New KernFileIO.KernFileIO("3" & vbCrLf & "Section 1")))
    End Sub

    <Fact>
    Public Sub OldPageBasedAccordionBecomesSectionsWithIframes()
        Page.Kernel.OpenPage(DataFile("old-accordion.pag"))
        Dim p As New Page(Page.Kernel.Objects(0))
        Assert.Equal({"News", "Events"}, p.Titles())
        Assert.Equal({True, False}, p.Obj.Children.Select(Function(c) c.IsEditVisible()).ToArray())
        For i As Integer = 0 To 1
            Dim frame As CLMObject = p.Section(i).Children.Single()
            ' Each iframe source is the old page name resolved against the data folder the file
            ' was opened from.
            Assert.Equal(DataFile({"news.pag", "events.pag"}(i)), CType(frame.Manage, LMIFrame.OBJIFrame).m_src)
            ' The frame fills its section from offset 0,0.
            Assert.Equal({0, 0, p.Section(i).w, p.Section(i).h}, {frame.x, frame.y, frame.w, frame.h})
        Next
        ' The old colours start each state, the gradient colour ends it, the flag is each style.
        Assert.Equal({"8", "Color3", "Color5", "GlobalSelect", "Color5", "GlobalRollover", "Color5", "1", "1", "1"}, p.Acc.m_accSettings)
        p.Render().Dispose()
        ' Panel items read objectname, a dash, then the title, so the last space-separated word is
        ' the title.
        Assert.Equal({"News", "Events"}, ShowPanel(p).sectionLBox.Items.Cast(Of String)().Select(Function(s) s.Split(" "c).Last()).ToArray())
        Page.Kernel.ExportPage(TempFile("converted.html"))
        ' The exported iframe points at the HTML form of news.pag through a relative path of one
        ' or more ../ steps.
        Assert.Matches("<iframe id='\w+' src='(\.\./)+[^']*/data/news\.html'", IO.File.ReadAllText(TempFile("converted.html")))
        Dim file As String = TempFile("converted.pag")
        Page.Kernel.SavePage(file)
        Page.Kernel.OpenPage(file)
        Dim reopened As New Page(Page.Kernel.Objects(0))
        Assert.Equal({"News", "Events"}, reopened.Titles())
        ' The iframe in each section is saved and reloaded as its single child.
        Assert.Equal(1, reopened.Section(1).ChildCount())
    End Sub
End Class
