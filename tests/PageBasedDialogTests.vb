''' <summary>
''' Drives the TabAccordions dialog on an accordion whose m_code holds the older page-based layout:
''' section count, titles, page file names, height, width, a font line and a comma-separated colour
''' line. Open shows the dialog and pumps messages once so its controls are filled, and Answering
''' replies, in order, to the name, page-chooser and refusal windows that the add, rename and
''' content buttons open. Tests then compare the m_code written by OK or Enter with the input, and
''' check that Escape leaves it unchanged.
''' </summary>
Public Class PageBasedDialogTests
    ''' <summary>
    ''' Two sections with their pages, height 300 and width 200; after the leading 8 the last line
    ''' holds the passive, active and hover colours, a gradient flag of 1 and the gradient colour.
    ''' </summary>
    Private Const OldCode As String = "2" & vbCrLf & "News" & vbCrLf & "Events" & vbCrLf & ".\news.pag" & vbCrLf & ".\events.pag" & vbCrLf &
        "300" & vbCrLf & "200" & vbCrLf & "Arial -11 400 0 0 0 #000000" & vbCrLf & "8,Color3,GlobalSelect,GlobalRollover,1,Color5"

    ''' <summary>The dialog on a page-based accordion (one without sections), shown and activated.</summary>
    Private Shared Function Open(code As String, ByRef obj As CLMObject) As TabAccordions
        ' Passing Nothing starts a new page with a fresh accordion; passing an existing object
        ' reopens the dialog on it, which is how a test reads back what OK wrote.
        If obj Is Nothing Then
            Page.Kernel.NewPage()
            obj = Page.Kernel.InsertObject("IxviRo")
        End If
        CType(obj.Manage, OBJAccordion).m_code = code
        Dim dlg As New TabAccordions(CType(obj.Manage, OBJAccordion), obj)
        dlg.Show()
        ' DoEvents lets the handlers run by Show finish before the caller reads the controls.
        Application.DoEvents()
        Return dlg
    End Function

    <Fact>
    Public Sub DialogReadsEditsAndWritesTheOldLayout()
        Dim obj As CLMObject = Nothing
        Dim dlg As TabAccordions = Open(OldCode, obj)
        Assert.Equal({"News", "Events"}, dlg.sectionCBox.Items.Cast(Of String)().ToArray())
        Assert.Equal(".\news.pag", dlg.txtFilename.Text)
        Assert.Equal({"Color3", "GlobalSelect", "GlobalRollover", "Color5"}, {dlg.passivelibcol.Couleur, dlg.activelibcol.Couleur, dlg.hoverlibcol.Couleur, dlg.gradientlibcol.Couleur})
        Assert.True(dlg.gradRadOn.Checked)
        Assert.Equal({300D, 200D}, {dlg.heightNUD.Value, dlg.widthNUD.Value})
        ' Add asks first for a name, then for a page, and the answers are used in that order.
        Answering(AddressOf dlg.addBtn.PerformClick, Typing("Intro"), ChoosingPage(".\intro.pag"))
        dlg.sectionCBox.SelectedIndex = 0
        ' Rename acts on the selected section, index 0 here, so News becomes Latest.
        Answering(AddressOf dlg.renameBtn.PerformClick, Typing("Latest"))
        Pick(dlg.hoverlibcol, "Color8")
        ' Turning the gradient off writes 0 into the flag field of the colour line.
        dlg.gradRadOff.Checked = True
        dlg.ButOk.PerformClick()
        Dim code As String = CType(obj.Manage, OBJAccordion).m_code
        ' The first nine lines expected: count 3, titles Latest, Events and Intro, the three pages
        ' with the new one appended, then 300 and 200; the font and colour lines are checked
        ' separately.
        Assert.Equal(Split(OldCode.Replace("News", "Latest").Replace("2" & vbCrLf & "Latest", "3" & vbCrLf & "Latest").Replace("Events" & vbCrLf, "Events" & vbCrLf & "Intro" & vbCrLf).Replace(".\events.pag" & vbCrLf, ".\events.pag" & vbCrLf & ".\intro.pag" & vbCrLf), vbCrLf).Take(9).ToArray(), Split(code, vbCrLf).Take(9).ToArray())
        ' The hover colour picked as Color8 and the flag 0 appear in the colour line; every other
        ' field is kept.
        Assert.EndsWith(vbCrLf & "8,Color3,GlobalSelect,Color8,0,Color5", code)
        ' Opened again on the same object, it reads back what OK wrote.
        Dim again As TabAccordions = Open(code, obj)
        Assert.Equal({"Latest", "Events", "Intro"}, again.sectionCBox.Items.Cast(Of String)().ToArray())
        Assert.False(again.gradRadOn.Checked)
        again.Close()
    End Sub

    <Fact>
    Public Sub AddRefusesAnEmptyOrTakenNameAndAnEmptyPage()
        Dim obj As CLMObject = Nothing
        Dim dlg As TabAccordions = Open(OldCode, obj)
        ' An empty name ends the flow after the first window, so no page chooser is expected.
        Answering(AddressOf dlg.addBtn.PerformClick, Typing(""))
        ' A taken name brings a second window, answered with OK alone, and nothing is added, so
        ' the count stays 2.
        Answering(AddressOf dlg.addBtn.PerformClick, Typing("News"), Typing())
        Assert.Equal(2, dlg.sectionCBox.Items.Count)
        ' An empty page is refused with a message, and the page is asked again.
        Answering(AddressOf dlg.addBtn.PerformClick, Typing("Intro"), ChoosingPage(""), Typing(), ChoosingPage(".\intro.pag"))
        Assert.Equal({"News", "Events", "Intro"}, dlg.sectionCBox.Items.Cast(Of String)().ToArray())
        ' The added section becomes the selected one, so its page fills the file box.
        Assert.Equal(".\intro.pag", dlg.txtFilename.Text)
        dlg.Close()
    End Sub

    <Fact>
    Public Sub DeletePageChangeAndTheKeys()
        Dim obj As CLMObject = Nothing
        Dim dlg As TabAccordions = Open(OldCode, obj)
        dlg.sectionCBox.SelectedIndex = 1
        ' Content changes the page of the selected section, Events here.
        Answering(AddressOf dlg.contentBtn.PerformClick, ChoosingPage(".\other.pag"))
        dlg.sectionCBox.SelectedIndex = 0
        ' Deleting News leaves Events selected, showing the page just set.
        dlg.deleteBtn.PerformClick()
        Assert.Equal({"Events"}, dlg.sectionCBox.Items.Cast(Of String)().ToArray())
        Assert.Equal(".\other.pag", dlg.txtFilename.Text)
        Dim acc As OBJAccordion = CType(obj.Manage, OBJAccordion)
        Dim before As String = acc.m_code
        ' Escape cancels and hides the dialog without writing m_code.
        PressDialogKey(dlg, Keys.Escape)
        Assert.Equal(DialogResult.Cancel, dlg.DialogResult)
        Assert.False(dlg.Visible)
        Assert.Equal(before, acc.m_code)
        ' Enter writes the old layout, as OK does.
        dlg = Open(OldCode, obj)
        dlg.sectionCBox.SelectedIndex = 1
        dlg.deleteBtn.PerformClick()
        PressDialogKey(dlg, Keys.Enter)
        Assert.Equal(DialogResult.OK, dlg.DialogResult)
        ' With Events deleted, Enter writes count 1, News, its page, then the height 300.
        Assert.Equal("1|News|.\news.pag|300", String.Join("|", Split(acc.m_code, vbCrLf).Take(4)))
        ' Deleting the last section is written too, and the dialog opens again on none.
        dlg = Open(acc.m_code, obj)
        dlg.deleteBtn.PerformClick()
        dlg.ButOk.PerformClick()
        ' With no sections the count 0 is followed directly by the height and width.
        Assert.Equal("0|300|200", String.Join("|", Split(acc.m_code, vbCrLf).Take(3)))
        dlg = Open(acc.m_code, obj)
        ' A zero count leaves the list empty while the height is still restored.
        Assert.Empty(dlg.sectionCBox.Items)
        Assert.Equal(300D, dlg.heightNUD.Value)
        dlg.Close()
    End Sub

    Private Shared Sub PressDialogKey(f As Form, key As Keys)
        ' ProcessDialogKey is not public, so reflection calls it to feed the key as the form
        ' itself would receive it.
        GetType(Form).GetMethod("ProcessDialogKey", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(f, {key})
    End Sub
End Class
