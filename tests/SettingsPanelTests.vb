''' <summary>
''' Exercises the TabAccordion settings panel as ShowPanel returns it: picking a section in its list
''' shows that section, the title box commits on Enter or on losing focus and restores on Escape,
''' and the colour and style controls write into m_code and into the shown section's canvas. Add,
''' delete and the order buttons must keep titles with their sections and keep the list selection on
''' the moved or remaining section. The last test checks that a second accordion reuses the same
''' panel instance and repoints it.
''' </summary>
Public Class SettingsPanelTests
    <Fact>
    Public Sub PanelPicksASectionEditsItsTitleAndColours()
        Dim p As New Page()
        Dim panel As TabAccordion = ShowPanel(p)
        ' Selecting in the list also switches which section is edit-visible on the page.
        panel.sectionLBox.SelectedIndex = 1
        Assert.True(p.Section(1).IsEditVisible())
        Assert.False(p.Section(0).IsEditVisible())
        Assert.Equal("Section 2", panel.txtTitle.Text)
        panel.txtTitle.Text = "News"
        PressKey(panel.txtTitle, Keys.Enter)
        Assert.Equal("News", p.Canvas(1).m_Title)
        ' List items read objectname, two spaces, a dash, two spaces, then the title, and they
        ' update on commit.
        Assert.Equal(p.Section(1).objectname & "  -  News", panel.sectionLBox.Items(1))
        Assert.Equal("News", p.Acc.m_titles(1))
        Pick(panel.activestartlibcol, "Color3")
        panel.hovergradstylecbox.SelectedIndex = 2
        ' The active start colour is the third setting, and the last of the three style fields
        ' takes the hover combo index 2.
        Assert.EndsWith("GlobalColor1,GlobalColor2,Color3,GlobalSelect,GlobalRollover,GlobalRollover,0,0,2", p.Acc.m_code)
        Using bmp As Bitmap = p.Render()
            ' Section 2 is shown, so the second bar is painted with the new active start colour.
            Assert.Equal(CLMKernel.Palette("Color3").ToArgb(), bmp.GetPixel(p.Obj.x + 300, p.Obj.y + 14 + 28).ToArgb())
        End Using
        ' The shown section's body: colour 2 is hidden for the solid style.
        Pick(panel.UcLibBackgroundColor1, "Color4")
        panel.cbBodyGradientStyle.SelectedIndex = 0
        Assert.False(panel.UcLibBackgroundColor2.Visible)
        panel.cbBodyGradientStyle.SelectedIndex = 1
        Pick(panel.UcLibBackgroundColor2, "Color5")
        ' All three body settings land on the shown section's canvas only; section 1's canvas
        ' keeps Color2.
        Assert.Equal({"Color4", "Color5", "1"}, {p.Canvas(1).m_BackgroundColor1, p.Canvas(1).m_BackgroundColor2, p.Canvas(1).m_GradientStyle.ToString()})
        Assert.True(panel.UcLibBackgroundColor2.Visible)
        Assert.Equal("Color2", p.Canvas(0).m_BackgroundColor1)
    End Sub

    <Fact>
    Public Sub EscapeRestoresTheStoredTitleAndLeavingCommits()
        Dim p As New Page()
        Dim panel As TabAccordion = ShowPanel(p)
        panel.sectionLBox.SelectedIndex = 0
        panel.txtTitle.Text = "Draft"
        ' Escape reloads the title from the canvas, so the uncommitted draft is dropped.
        PressKey(panel.txtTitle, Keys.Escape)
        Assert.Equal("Section 1", panel.txtTitle.Text)
        Assert.Equal("Section 1", p.Canvas(0).m_Title)
        panel.txtTitle.Text = "Home"
        ' Losing focus commits the title the same way Enter does.
        LeaveBox(panel.txtTitle)
        Assert.Equal("Home", p.Canvas(0).m_Title)
    End Sub

    <Fact>
    Public Sub AddDeleteAndReorderKeepTitlesWithTheirSections()
        Dim p As New Page()
        Dim panel As TabAccordion = ShowPanel(p)
        ' A new section is appended with the plain title Section, then selected, shown and locked
        ' like the inserted ones.
        panel.addBtn.PerformClick()
        Assert.Equal({"Section 1", "Section 2", "Section 3", "Section"}, p.Titles())
        Assert.Equal(3, panel.sectionLBox.SelectedIndex)
        Assert.Equal({False, False, False, True}, p.Obj.Children.Select(Function(c) c.IsEditVisible()).ToArray())
        Assert.True(p.Section(3).Lock)
        ' Four bars now: every section sits under them.
        Assert.True(p.Obj.Children.All(Function(c) c.y = 4 * 28 + 2))
        Dim added As String = p.Section(3).objectname
        ' Moving up swaps the section object itself, not only its title, and the list selection
        ' follows it.
        panel.orderupBut.PerformClick()
        Assert.Equal({"Section 1", "Section 2", "Section", "Section 3"}, p.Titles())
        Assert.Equal(added, p.Section(2).objectname)
        Assert.Equal(2, panel.sectionLBox.SelectedIndex)
        panel.orderdownBut.PerformClick()
        Assert.Equal(added, p.Section(3).objectname)
        ' Deleting the last section shows the one before it.
        panel.deleteBtn.PerformClick()
        Assert.Equal({"Section 1", "Section 2", "Section 3"}, p.Titles())
        Assert.True(p.Section(2).IsEditVisible())
        ' m_code is rebuilt after the delete, with the count back at 3.
        Assert.StartsWith("3" & vbCrLf, p.Acc.m_code)
        panel.sectionLBox.SelectedIndex = 0
        panel.deleteBtn.PerformClick()
        Assert.Equal({"Section 2", "Section 3"}, p.Titles())
        Assert.True(p.Section(0).IsEditVisible())
        ' With one section left, delete and both order buttons are disabled.
        panel.deleteBtn.PerformClick()
        Assert.False(panel.deleteBtn.Enabled)
        Assert.False(panel.orderupBut.Enabled)
        Assert.False(panel.orderdownBut.Enabled)
    End Sub

    <Fact>
    Public Sub AnotherAccordionReusesThePanel()
        Dim first As New Page()
        Dim panel As TabAccordion = ShowPanel(first)
        ' samePage adds a second accordion to the open page instead of starting a new one.
        Dim second As New Page(samePage:=True)
        second.Acc.m_titles(0) = "Other"
        ' The title is changed directly in m_titles, so BuildM_Code rebuilds m_code from it before
        ' the panel is shown.
        second.Acc.BuildM_Code()
        ' Showing the second accordion returns the same panel, now bound to it and listing its
        ' sections.
        Assert.Same(panel, ShowPanel(second))
        Assert.Same(second.Acc, panel.m_objAccordion)
        Assert.Equal(second.Section(0).objectname & "  -  Other", panel.sectionLBox.Items(0))
    End Sub
End Class
