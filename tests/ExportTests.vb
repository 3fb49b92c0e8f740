''' <summary>
''' Exports a default accordion page through the host kernel and checks the HTML, the CSS and the
''' script it writes, plus the state images in the images folder beside them. Export renders the
''' page first, then reads back the .css and .js files that share the HTML file's base name and
''' hands them back by reference, while ColourAt samples one pixel of a written image. The second
''' test changes the shown section, the collapsed option and the Shared mobile flag between two
''' exports of the same page, and puts the flag back afterwards.
''' </summary>
Public Class ExportTests
    Private Shared Function Export(p As Page, ByRef css As String, ByRef js As String) As String
        ' The page is rendered before the export; the returned bitmap is not needed, so it is
        ' disposed at once.
        p.Render().Dispose()
        Dim html As String = TempFile("index.html")
        Page.Kernel.ExportPage(html)
        css = IO.File.ReadAllText(Path.ChangeExtension(html, ".css"))
        js = IO.File.ReadAllText(Path.ChangeExtension(html, ".js"))
        Return IO.File.ReadAllText(html)
    End Function

    ''' <summary>
    ''' Only pixel (5,5) is compared with the state colour; Using disposes the bitmap so the image
    ''' file is not left open.
    ''' </summary>
    Private Shared Function ColourAt(file As String) As Integer
        Using bmp As New Bitmap(file)
            Return bmp.GetPixel(5, 5).ToArgb()
        End Using
    End Function

    <Fact>
    Public Sub ExportWritesHeadersSectionsStateImagesAndScript()
        Dim p As New Page()
        Dim css As String = Nothing, js As String = Nothing
        Dim html As String = Export(p, css, js)
        Dim name As String = p.Obj.objectname, s1 As String = p.Section(0).objectname, s2 As String = p.Section(1).objectname
        ' Only the first header carries aria-expanded and aria-selected, and it must come after
        ' the accordion's own div opens and before the first section's container.
        Dim header1 As Integer = html.IndexOf("<div id='" & name & "Header1' aria-expanded='true' aria-selected='true'><a href='#' id='bellowTitle" & name & "_1'>Section 1</a></div>")
        Assert.InRange(header1, html.IndexOf("<div id='" & name & "'>"), html.IndexOf("<div class='object-is-container' id='" & s1 & "'>"))
        ' The second header, without the aria attributes, must fall between the first header and
        ' the second section's container.
        Assert.InRange(html.IndexOf("<div id='" & name & "Header2'><a href='#' id='bellowTitle" & name & "_2'>Section 2</a></div>"), header1, html.IndexOf("id='" & s2 & "'"))
        Assert.Contains("<div id='" & s1 & "Alpha'></div>", html)
        Assert.Contains("<div id='" & s1 & "NoAlpha'></div>", html)
        ' The three state images, beside the page, in the state colours.
        Dim states() As String = {"active", "passive", "hover"}
        Dim colours() As String = {"GlobalSelect", "GlobalColor1", "GlobalRollover"}
        For i As Integer = 0 To 2
            Dim image As String = "images/index_" & name & states(i) & ".png"
            ' The passive image is written under the ui-state-default class, the active and hover
            ' ones under their own names; one or more spaces may follow the class name.
            Assert.Matches("\.ui-state-" & If(i = 1, "default", states(i)) & " +\{ border: 1px solid #\w+; background:url\(" & image & "\) 50% 50% repeat-x", css)
            Assert.Equal(CLMKernel.Palette(colours(i)).ToArgb(), ColourAt(TempFile(image)))
        Next
        ' The third header's title gets its own rule with the default font: arial, black, weight
        ' 400, 8 pt.
        Assert.Contains("#bellowTitle" & name & "_3{ font-family:'arial'; color:rgb(0,0,0);font-weight: 400; font-size:8pt;", css)
        ' Sections flow inside the accordion: no place, no display, 4 px taller; the background on Alpha.
        Assert.Contains("#" & s2 & "{height:317px;}", css)
        Assert.Contains("#" & s2 & "Alpha {position:absolute;left:0px;top:0px;width:100%;height:100%;background-color:#FFFFFF;}", css)
        ' With the first section shown at start, the script opens index 0.
        Assert.Contains("$(function() {$( '#" & name & "' ).accordion().accordion( 'option', 'active', 0); });", js)
        Assert.Contains("LMObjects[objindex++] = LMDiv('" & name & "');", js)
    End Sub

    <Fact>
    Public Sub ScriptOpensTheShownSectionOrNoneWhenCollapsedAndMobileAddsItsClass()
        Dim p As New Page()
        p.Acc.selectTab(p.Section(2).objectname)
        Dim css As String = Nothing, js As String = Nothing
        Export(p, css, js)
        Assert.Contains(".accordion( 'option', 'active', 2);", js)
        ' CollapsedAtStart replaces the active index with collapsible:true, active:false, although
        ' section 2 is still the selected one.
        CType(p.Acc.GetPropertyClass(), AccordionPropertyClass).CollapsedAtStart = True
        ' IsMobile is Shared, so the Finally block resets it; left True, it would change every
        ' later export in the run.
        LMWebCreatorCommon.CoreCtx.IsMobile = True
        Try
            Dim html As String = Export(p, css, js)
            Assert.Contains("$(function() {$( '#" & p.Obj.objectname & "' ).accordion().accordion({collapsible:true, active:false}); });", js)
            Assert.Contains("<div class='object-is-container action-on-element-container' id='" & p.Section(0).objectname & "'>", html)
        Finally
            LMWebCreatorCommon.CoreCtx.IsMobile = False
        End Try
    End Sub
End Class
