' Edits an accordion object in a property panel: a list of child canvas sections with titles, a
' font, and passive, active and hover gradient colours and styles, all kept as one text block in
' the accordion's m_code. Init parses that text into m_titles and the controls. Every later edit
' goes back through UpdateObject, which rebuilds the whole text in SetAccordion and asks the
' kernel to redraw. Structural edits (add, delete, reorder, retitle) change the kernel's child
' objects and m_titles together, so list positions keep lining up. Edits to a section's own
' background are written straight to that canvas.
Imports LMWebCreatorKernelRes11
Public Class TabAccordion
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Font size in points. It is kept in step with Clf.lfHeight through the screen's vertical DPI:
    ''' FillLogfontStruct converts points to height, and FillAccordion and fontBut_Click convert
    ''' height back to points.
    ''' </summary>
    Public tSize As Long
    ''' <summary>
    ''' Field order follows the Win32 LOGFONT layout. Instances are passed to FillLogfontStruct and
    ''' FillAccordion, but the font data those methods use is read from and written to Clf.
    ''' </summary>
    Structure LOGFONT
        Dim lfHeight As Int32
        Dim lfWidth As Int32
        Dim lfEscapement As Int32
        Dim lfOrientation As Int32
        Dim lfWeight As Int32
        Dim lfItalic As Byte
        Dim lfUnderline As Byte
        Dim lfStrikeOut As Byte
        Dim lfCharSet As Byte
        Dim lfOutPrecision As Byte
        Dim lfClipPrecision As Byte
        Dim lfQuality As Byte
        Dim lfPitchAndFamily As Byte
        Dim lfFaceName As String
    End Structure

    'public variables
    Public m_objwrp As LMHypKernelWrp11.CLMObject
    Public m_objAccordion As OBJAccordion
    Public m_kernel As LMHypKernelWrp11.CLMKernel
    Public m_kernelmanage As New KernManage.CKernelManage()
    Public Clf As LMUtilRes11.CLogFont
    ''' <summary>
    ''' One title per child section, in the same order as the names from m_objwrp.GetChildsName.
    ''' refreshLbxSelectTab and SetAccordion index it by child position, so it must have at least as
    ''' many entries as there are children. It is Nothing until Init runs.
    ''' </summary>
    Dim m_titles As ArrayList

    Public lang As String, slang As String
    ''' <summary>
    ''' Every event handler returns early while this is False. Without it, setting SelectedIndex or
    ''' colours during Init would fire handlers that rewrite m_code from half-filled controls.
    ''' </summary>
    Private m_blnInitDone As Boolean = False

    'variables members
    Dim s_fonts As New Collection
    ''' <summary>
    ''' Supplies the default title for a new section under the key RES_SECTION.
    ''' </summary>
    Dim m_ResMan As New System.Resources.ResourceManager("IxviRo.strings", Me.GetType().Assembly)

    ''' <summary>
    ''' Index passed to GetDeviceCaps to get pixels per logical inch vertically.
    ''' </summary>
    Const LOGPIXELSY = 90
    Const FW_BOLD = 700

    ''' <summary>
    ''' Builds the panel for one accordion and its kernel object. Language, default font and colour
    ''' pickers are set up here, but m_code is not parsed until Init.
    ''' </summary>
    Sub New(ByVal objmanage As OBJAccordion, ByVal obj As LMHypKernelWrp11.CLMObject)
        MyBase.New()
        Dim appLanguage As String, langs As String()
        m_objAccordion = objmanage
        m_objwrp = obj
        m_objwrp.GetKernel(m_kernel)
        m_kernel.GetAppliactionLanguage(appLanguage)
        ' Expects a tag with a hyphen, e.g. "fr-FR" gives lang "fr" and slang "FR". The tag must
        ' contain a hyphen, or langs(1) fails.
        langs = appLanguage.Split("-")
        lang = langs(0)
        slang = langs(1)
        Clf = New LMUtilRes11.CLogFont("Arial", -11, 400)
        tSize = 8

        InitializeComponent()
        VBHelpers.LMInitControls(Controls, m_kernel)
        ' Fills s_fonts with the name of every installed font family.
        If s_fonts.Count = 0 Then
            Dim fonts As New System.Drawing.Text.InstalledFontCollection
            For Each f As System.Drawing.FontFamily In fonts.Families
                s_fonts.Add(f.Name)
            Next
        End If

        passivestartlibcol.Init(m_kernel)
        activestartlibcol.Init(m_kernel)
        passiveendlibcol.Init(m_kernel)
        activeendlibcol.Init(m_kernel)
        hoverendlibcolor.Init(m_kernel)
        hoverstartlibcol.Init(m_kernel)

        ' Index 0 gives each style box a valid starting choice before Init loads the stored
        ' values.
        passiveGradStylecbox.SelectedIndex = 0
        activeGradStylecbox.SelectedIndex = 0
        hovergradstylecbox.SelectedIndex = 0
    End Sub
    ''' <summary>
    ''' Parses m_code once and fills the panel; calls after the first return at once until Reset
    ''' clears the flag.
    ''' </summary>
    Public Sub Init()
        If m_blnInitDone Then Exit Sub
        m_titles = New ArrayList()
        If s_fonts.Count = 0 Then
            Dim fonts As New System.Drawing.Text.InstalledFontCollection
            For Each f As System.Drawing.FontFamily In fonts.Families
                s_fonts.Add(f.Name)
            Next
        End If

        passivestartlibcol.Init(m_kernel)
        activestartlibcol.Init(m_kernel)
        hoverstartlibcol.Init(m_kernel)

        Clf = New LMUtilRes11.CLogFont("Arial", -11, 400)
        tSize = 8
        ' With an empty m_code nothing is parsed, m_titles stays empty, and the two section
        ' background pickers are not initialised.
        If m_objAccordion.m_code <> "" Then

            ' Layout written by SetAccordion, one entry per CRLF line: count n, n titles, n "NULL"
            ' lines, height, width, font string, then a comma list of size, six colours and three
            ' gradient indexes.
            Dim sections() As String = Split(m_objAccordion.m_code, vbCrLf)
            Dim sizes() As String = Split(sections(sections.Length - 1), ",")
            Dim i As Integer

            Dim titleCount As Integer = CInt(sections(0))
            For i = 1 To titleCount
                m_titles.Add(sections(i))
            Next

            Clf.fontcolorStr = sections(titleCount * 2 + 3)
            ' The last line is the comma list, so settings(0) is the size, settings(1) to
            ' settings(6) are colours and settings(7) to settings(9) are style indexes.
            FillAccordion(Nothing, sizes)

            UcLibBackgroundColor1.Init(m_kernel)
            UcLibBackgroundColor2.Init(m_kernel)
        End If
        m_blnInitDone = True
    End Sub
    ''' <summary>
    ''' Points the panel at another accordion and forces a fresh parse of its m_code.
    ''' </summary>
    Public Sub Reset(ByVal objmanage As OBJAccordion, ByVal obj As LMHypKernelWrp11.CLMObject)
        m_blnInitDone = False
        m_objAccordion = objmanage
        m_objwrp = obj
        Init()
    End Sub

    

    ''' <summary>
    ''' Opens the font dialog with the current font string. fontBut_Click reads Clf afterwards to
    ''' pick up the size.
    ''' </summary>
    Public Sub ChooseFontStr(ByVal kernel As LMHypKernelWrp11.CLMKernel, ByVal hwnd As IntPtr, _
    ByVal lang As String, ByVal slang As String, ByVal lf As LMUtilRes11.CLogFont)
        Dim fcfDlg As New LMWebCreatorKernelRes11.FormChooseFont(kernel)

        fcfDlg.ChooseFontStr(Clf.fontcolorStr)
    End Sub
    Private Sub FillGeneralTab()
        Dim w, h As Integer
        m_objAccordion.GetDefaultWH(w, h)
        m_kernel.GetDefaultPosition(New Int32, New Int32, w, h)

    End Sub

    ''' <summary>
    ''' Rebuilds the section list from the kernel's current children, pairing each name with
    ''' m_titles at the same index. It selects the last child whose IsEditVisible is set, or none
    ''' (-1).
    ''' </summary>
    Private Sub refreshLbxSelectTab()
        sectionLBox.Items.Clear()
        Dim intChooseIndex As Int32 = -1
        Dim strchildnames() As String
        m_objwrp.GetChildsName(strchildnames)
        For j As Integer = 0 To strchildnames.Length - 1
            Dim objname As String = strchildnames(j)
            ' Each entry reads "name  -  title". txtTitle_LostFocus rewrites an entry in the same
            ' form.
            sectionLBox.Items.Add(objname + "  -  " + m_titles(j))
            Dim sectionObject As LMHypKernelWrp11.CLMObject
            m_kernel.GetObjectFromName(objname, sectionObject)
            If sectionObject.IsEditVisible Then
                intChooseIndex = j
            End If
        Next
        ' Setting the index raises SelectedIndexChanged, which selects that tab and loads its
        ' canvas settings once Init has finished.
        sectionLBox.SelectedIndex = intChooseIndex
        ' Delete and reorder need at least two sections, so a single remaining section cannot be
        ' removed or moved.
        deleteBtn.Enabled = sectionLBox.Items.Count > 1
        orderupBut.Enabled = sectionLBox.Items.Count > 1
        orderdownBut.Enabled = sectionLBox.Items.Count > 1
    End Sub

    ''' <summary>
    ''' Creates a new canvas, attaches it as a child of the accordion and gives it the default
    ''' title. Everything happens inside one undo mark, so the user can undo it as a single step.
    ''' </summary>
    Public Sub addBtn_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles addBtn.Click
        If Not m_blnInitDone Then Exit Sub
        m_kernel.UndoPropertyMarkBegin(False)
        m_kernel.PushUndoModifyObject(m_objwrp, False)
        ' The returned name is looked up at once. If the kernel yields no object, nothing is added
        ' to the accordion or the title list.
        Dim sectionName As String = m_kernel.AddObjectNoDlgDim0("LMCanvas") 'add new in div object
        Dim sectionObject As LMHypKernelWrp11.CLMObject
        m_kernel.GetObjectFromName(sectionName, sectionObject)
        If sectionObject Is Nothing Then Exit Sub
        m_objwrp.AddChild(sectionName)

        Dim txt As String = m_ResMan.GetString("RES_SECTION")
        txtTitle.Text = txt
        sectionLBox.Items.Add(sectionName & "  -  " & txt)

        m_titles.Add(txt)
        Dim cv As LMCanvas.OBJCanvas = Nothing
        cv = m_kernelmanage.GetManageObjectFromName(m_kernel, sectionName)
        cv.m_Title = txt
        ' False because the accordion was already pushed to undo at the start of this handler.
        UpdateObject(False)
        refreshLbxSelectTab()
        m_kernel.RaiseEventObjectMoved(-1)
        ' New sections are locked. deleteBtn_Click unlocks one before it can be selected and
        ' deleted.
        sectionObject.Lock = True
        ' Reselects the accordion itself so the panel stays bound to it rather than to the new
        ' canvas.
        m_kernel.SelectObjectByName(m_objwrp.objectname)
        m_kernel.UndoPropertyMarkEnd(False)
        m_objAccordion.ReGenerate()
    End Sub

    ''' <summary>
    ''' Removes the selected section and its title, then selects a neighbouring section and rebuilds
    ''' the list and m_code.
    ''' </summary>
    Private Sub deleteBtn_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles deleteBtn.Click
        If Not m_blnInitDone Then Exit Sub
        m_kernel.UndoPropertyMarkBegin(False)
        m_kernel.PushUndoModifyObject(m_objwrp, False)
        Dim str As String = m_objAccordion.getSelectedTabName()
        Dim i As Int32 = m_objAccordion.getSelectedTabIndex()
        ' The title is removed by the accordion's selected index, keeping m_titles aligned with
        ' the children left after the deletion.
        m_titles.RemoveAt(i)
        txtTitle.Text = ""
        m_kernel.UnSelectAll()
        Dim sectionObject As LMHypKernelWrp11.CLMObject
        m_kernel.GetObjectFromName(str, sectionObject)
        m_kernel.PushUndoModifyObject(sectionObject, False)
        ' Locked sections (see addBtn_Click) must be unlocked before DeleteSelectObjets can remove
        ' them.
        sectionObject.Lock = False
        m_kernel.SelectObjectByName(m_objAccordion.getSelectedTabName)
        m_kernel.DeleteSelectObjets()

        'select another section
        Dim sectionnames() As String
        ' Names are fetched after the deletion, while the list box still shows the old entries.
        ' With 3 entries and the last (2) selected, selindex becomes 1, the new last child. With
        ' index 0 selected, it stays 0 and picks the section that moved up.
        m_objwrp.GetChildsName(sectionnames)
        Dim selindex As Integer = sectionLBox.SelectedIndex
        If selindex = sectionLBox.Items.Count - 1 Then selindex -= 1
        If selindex > -1 Then
            m_objAccordion.selectTab(sectionnames(selindex))
        End If
        refreshLbxSelectTab()
        UpdateObject(False)
        m_kernel.SelectObjectByName(m_objAccordion.ObjectName)
        m_kernel.RaiseEventObjectMoved(-1)
        m_kernel.UndoPropertyMarkEnd(False)
        m_objAccordion.ReGenerate()
    End Sub

    ''' <summary>
    ''' Keeps the accordion's open tab, the title box and the section background controls in step
    ''' with the row chosen in the list.
    ''' </summary>
    Private Sub sectionLBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles sectionLBox.SelectedIndexChanged
        If Not m_blnInitDone Then Exit Sub
        m_kernel.UndoPropertyMarkBegin(False)
        ' -1 means no row is selected, so the title box is just cleared.
        If sectionLBox.SelectedIndex <> -1 And sectionLBox.Items.Count > 0 Then
            Dim currentSections() As String
            m_objwrp.GetChildsName(currentSections)
            m_objAccordion.selectTab(currentSections(sectionLBox.SelectedIndex))
            Dim txt As String = m_titles(sectionLBox.SelectedIndex)
            txtTitle.Text = txt
            FillCanvasTab()
            m_kernel.RaiseEventObjectMoved(-1)

        Else
            txtTitle.Text = ""
        End If
        m_kernel.UndoPropertyMarkEnd(False)
    End Sub
    ''' <summary>
    ''' Converts tSize in points to a negative pixel height in Clf.lfHeight. At 96 DPI, tSize 8
    ''' gives -(8 × 96 / 72) ≈ -10.67 before any conversion the property applies. The lf argument
    ''' itself is not written.
    ''' </summary>
    Public Sub FillLogfontStruct(ByRef lf As LOGFONT)
        Dim hdc As IntPtr
        ' GetDC(0) returns the screen's device context. It is released straight after reading the
        ' DPI.
        hdc = GetDC(0)
        Dim iPixelsPerInchY As Integer
        iPixelsPerInchY = GetDeviceCaps(hdc, LOGPIXELSY)
        ReleaseDC(0, hdc)
        Clf.lfHeight = -((tSize * iPixelsPerInchY) / 72)
    End Sub

    ''' <summary>
    ''' Loads the parsed comma list into the colour pickers and style boxes, then refreshes the
    ''' section list and canvas controls.
    ''' </summary>
    Private Sub FillAccordion(ByVal lf As LOGFONT, ByVal settings() As String)
        refreshLbxSelectTab()

        Dim hdc As IntPtr
        ' This size is replaced at the end by the one derived from Clf.lfHeight.
        tSize = settings(0)

        passivestartlibcol.Couleur = settings(1)
        passiveendlibcol.Couleur = settings(2)
        activestartlibcol.Couleur = settings(3)
        activeendlibcol.Couleur = settings(4)
        hoverstartlibcol.Couleur = settings(5)
        hoverendlibcolor.Couleur = settings(6)

        passiveGradStylecbox.SelectedIndex = settings(7)
        activeGradStylecbox.SelectedIndex = settings(8)
        hovergradstylecbox.SelectedIndex = settings(9)

        Dim iPixelsPerInchY As Integer
        hdc = GetDC(0)
        iPixelsPerInchY = GetDeviceCaps(hdc, LOGPIXELSY)
        ReleaseDC(0, hdc)
        ' Converts height back to points. Clf starts at -11, so at 96 DPI -(-11 × 72 / 96) = 8.25,
        ' which becomes 8 when stored in the Long tSize.
        tSize = -((Clf.lfHeight * 72) / iPixelsPerInchY)
        FillCanvasTab()
    End Sub
    ''' <summary>
    ''' Writes the whole m_code from m_titles, the kernel's children and the controls, in the layout
    ''' that Init parses. It then recalculates the drawing.
    ''' </summary>
    Private Sub SetAccordion()
        'build new code ******************************************************
        Dim len As Integer = m_titles.Count
        Dim i As Integer
        Dim lf As New LOGFONT
        ' Refreshes Clf.lfHeight from tSize before the font string is written.
        FillLogfontStruct(lf)

        ' With no titles, m_code is left unchanged, but the drawing is still recalculated below.
        If len > 0 Then
            m_objAccordion.m_code = len.ToString & vbCrLf

            Dim sections() As String
            m_objwrp.GetChildsName(sections)

            'add titles
            For i = 0 To sections.Length - 1
                ' Titles are written for as many children as exist, by index into m_titles. Two
                ' sections titled A and B give "2", "A", "B", "NULL", "NULL", then the height and
                ' width.
                m_objAccordion.m_code += m_titles(i) & vbCrLf
            Next

            For i = 0 To sections.Length - 1
                m_objAccordion.m_code = m_objAccordion.m_code & "NULL" & vbCrLf
            Next

            ' Height comes before width. Init only counts these two lines when locating the font
            ' string.
            m_objAccordion.m_code = m_objAccordion.m_code & _
                m_objAccordion.m_objectwrp.h & vbCrLf

            m_objAccordion.m_code = m_objAccordion.m_code & _
                m_objAccordion.m_objectwrp.w & vbCrLf

            ' fontname fontcolor 
            m_objAccordion.m_code = m_objAccordion.m_code & Clf.fontcolorStr & vbCrLf
            ' The final line has no trailing CRLF, so Init finds it as the last element after
            ' splitting.
            m_objAccordion.m_code = m_objAccordion.m_code & tSize & ","

            m_objAccordion.m_code = m_objAccordion.m_code & passivestartlibcol.Couleur & ","
            m_objAccordion.m_code = m_objAccordion.m_code & passiveendlibcol.Couleur & ","
            m_objAccordion.m_code = m_objAccordion.m_code & activestartlibcol.Couleur & ","
            m_objAccordion.m_code = m_objAccordion.m_code & activeendlibcol.Couleur & ","
            m_objAccordion.m_code = m_objAccordion.m_code & hoverstartlibcol.Couleur & ","
            m_objAccordion.m_code = m_objAccordion.m_code & hoverendlibcolor.Couleur & ","

            m_objAccordion.m_code = m_objAccordion.m_code & passiveGradStylecbox.SelectedIndex & ","
            m_objAccordion.m_code = m_objAccordion.m_code & activeGradStylecbox.SelectedIndex & ","
            m_objAccordion.m_code = m_objAccordion.m_code & hovergradstylecbox.SelectedIndex

        End If

        ' Both calls run even when len is 0.
        m_objAccordion.CalculateDraw()
        m_objAccordion.maximizeChildren()
    End Sub

    ''' <summary>
    ''' After the dialog, tSize is recomputed from Clf.lfHeight with the same points formula as
    ''' FillAccordion, then the accordion is rebuilt.
    ''' </summary>
    Private Sub fontBut_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles fontBut.Click
        If Not m_blnInitDone Then Exit Sub
        ChooseFontStr(m_kernel, Me.Handle, lang, slang, Clf)
        Dim hdc As IntPtr
        Dim iPixelsPerInchY As Integer

        hdc = GetDC(0)
        iPixelsPerInchY = GetDeviceCaps(hdc, LOGPIXELSY)
        ReleaseDC(0, hdc)
        tSize = -((Clf.lfHeight * 72) / iPixelsPerInchY)
        UpdateObject()
    End Sub

    Private Sub widthNUD_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If Not m_blnInitDone Then Exit Sub
        UpdateObject()
    End Sub

    Private Sub heightNUD_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If Not m_blnInitDone Then Exit Sub
        UpdateObject()
    End Sub

    ''' <summary>
    ''' Shared by every setting handler. It optionally records undo for the accordion, rebuilds
    ''' m_code and reports a size change for the accordion object to the kernel. Callers that
    ''' already pushed undo pass False.
    ''' </summary>
    Public Sub UpdateObject(Optional ByVal doPushUndoModifyObject As Boolean = True)
        If Not m_blnInitDone Then Exit Sub
        If doPushUndoModifyObject Then m_kernel.PushUndoModifyObject(m_objwrp, False)
        SetAccordion()
        m_kernel.ReflectSizeChange(m_objwrp.objectname)
    End Sub

    ''' <summary>
    ''' Each colour and style handler below just rebuilds through UpdateObject once Init has run.
    ''' </summary>
    Private Sub activestartlibcol_SettingChanged() Handles activestartlibcol.SettingChanged
        If Not m_blnInitDone Then Exit Sub
        UpdateObject()
    End Sub

    Private Sub passivestartlibcol_SettingChanged() Handles passivestartlibcol.SettingChanged
        If Not m_blnInitDone Then Exit Sub
        UpdateObject()
    End Sub

    Private Sub gradientlibcol_SettingChanged()
        If Not m_blnInitDone Then Exit Sub
        UpdateObject()
    End Sub

    ''' <summary>
    ''' Moves the selected section one place earlier. The title is moved inside m_titles together
    ''' with ZorderUP on the section, so the list rebuilt afterwards pairs names and titles the same
    ''' way.
    ''' </summary>
    Private Sub orderupBut_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles orderupBut.Click
        If Not m_blnInitDone Then Exit Sub
        ' The first row cannot move up. The move itself uses the accordion's selected tab index,
        ' so that index must match the list row.
        If sectionLBox.SelectedIndex = 0 Then Exit Sub
        m_kernel.UndoPropertyMarkBegin(False)
        Dim i As Int32 = m_objAccordion.getSelectedTabIndex()
        Dim title As String = m_titles(i)
        m_titles.RemoveAt(i)
        m_titles.Insert(i - 1, title)
        Dim sectionName As String = m_objAccordion.getSelectedTabName()
        m_kernel.ZorderUP(sectionName)
        UpdateObject()
        m_kernel.UndoPropertyMarkEnd(False)
        refreshLbxSelectTab()
        m_kernel.RaiseEventObjectMoved(-1)
    End Sub

    ''' <summary>
    ''' Mirror of orderupBut_Click: moves the title one place later and calls ZorderDOWN. The last
    ''' row is left in place.
    ''' </summary>
    Private Sub orderdownBut_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles orderdownBut.Click
        If Not m_blnInitDone Then Exit Sub
        If sectionLBox.SelectedIndex = sectionLBox.Items.Count - 1 Then Exit Sub
        m_kernel.UndoPropertyMarkBegin(False)
        Dim i As Int32 = m_objAccordion.getSelectedTabIndex()
        Dim title As String = m_titles(i)
        m_titles.RemoveAt(i)
        m_titles.Insert(i + 1, title)
        Dim sectionName As String = m_objAccordion.getSelectedTabName()
        m_kernel.ZorderDOWN(sectionName)
        UpdateObject()
        m_kernel.UndoPropertyMarkEnd(False)
        refreshLbxSelectTab()
        m_kernel.RaiseEventObjectMoved(-1)

    End Sub

    Private Sub activeendlibcol_SettingChanged() Handles activeendlibcol.SettingChanged
        If Not m_blnInitDone Then Exit Sub
        UpdateObject()
    End Sub

    Private Sub passiveendlibcol_SettingChanged() Handles passiveendlibcol.SettingChanged
        If Not m_blnInitDone Then Exit Sub
        UpdateObject()
    End Sub

    Private Sub hoverstartlibcol_SettingChanged() Handles hoverstartlibcol.SettingChanged
        If Not m_blnInitDone Then Exit Sub
        UpdateObject()
    End Sub

    Private Sub hoverendlibcolor_SettingChanged() Handles hoverendlibcolor.SettingChanged
        If Not m_blnInitDone Then Exit Sub
        UpdateObject()
    End Sub

    Private Sub activeGradStylecbox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles activeGradStylecbox.SelectedIndexChanged
        If Not m_blnInitDone Then Exit Sub
        UpdateObject()
    End Sub

    Private Sub passiveGradStylecbox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles passiveGradStylecbox.SelectedIndexChanged
        If Not m_blnInitDone Then Exit Sub
        UpdateObject()
    End Sub

    Private Sub hovergradstylecbox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles hovergradstylecbox.SelectedIndexChanged
        If Not m_blnInitDone Then Exit Sub
        UpdateObject()
    End Sub

    ''' <summary>
    ''' Enter commits the title through the LostFocus handler. Escape discards the typing by
    ''' reloading the stored title and putting the caret at the end.
    ''' </summary>
    Private Sub txtTitle_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtTitle.KeyUp
        If Not m_blnInitDone Then Exit Sub
        If e.KeyCode = Keys.Enter Then txtTitle_LostFocus(Nothing, Nothing)
        If e.KeyCode = Keys.Escape Then
            Dim title As String = m_titles(m_objAccordion.getSelectedTabIndex())
            txtTitle.Text = title
            txtTitle.SelectionStart = txtTitle.Text.Length
        End If
    End Sub

    ''' <summary>
    ''' Loads the stored title of the accordion's selected tab, so editing starts from the saved
    ''' value.
    ''' </summary>
    Private Sub txtTitle_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTitle.GotFocus
        If Not m_blnInitDone Then Exit Sub
        Dim title As String = m_titles(m_objAccordion.getSelectedTabIndex())
        txtTitle.Text = title
    End Sub

    ''' <summary>
    ''' Writes the typed title into m_titles, the list row and the section canvas's m_Title, then
    ''' rebuilds m_code.
    ''' </summary>
    Private Sub txtTitle_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTitle.LostFocus
        If Not m_blnInitDone Then Exit Sub
        Try
            Dim sectionName As String = m_objAccordion.getSelectedTabName()
            Dim title As String = txtTitle.Text
            Dim i As Int32 = m_objAccordion.getSelectedTabIndex()
            m_titles(i) = title

            sectionLBox.Items(i) = sectionName & _
                "  -  " & title

            Dim cv As LMCanvas.OBJCanvas = Nothing
            cv = m_kernelmanage.GetManageObjectFromName(m_kernel, sectionName)
            cv.m_Title = title
            m_kernel.RaiseEventObjectMoved(-1)
            UpdateObject()
        Catch
            'we probably already have a contentsection with the same name.. so ignore error.
        End Try
    End Sub
    ''' <summary>
    ''' Returns the canvas manager for the accordion's selected tab, or Nothing when no tab name is
    ''' selected.
    ''' </summary>
    Private Function GetCurrentCanvas() As LMCanvas.OBJCanvas
        Dim objname As String = m_objAccordion.getSelectedTabName()
        If objname = "" Then Return Nothing

        Return m_kernelmanage.GetManageObjectFromName(m_kernel, objname)

    End Function
    ''' <summary>
    ''' Shows the selected section's two background colours and gradient style. With no selected
    ''' tab, the controls keep their previous values.
    ''' </summary>
    Private Sub FillCanvasTab()
        Dim srcCanvas As LMCanvas.OBJCanvas = GetCurrentCanvas()
        If srcCanvas Is Nothing Then Exit Sub

        UcLibBackgroundColor1.Couleur = srcCanvas.m_BackgroundColor1
        UcLibBackgroundColor2.Couleur = srcCanvas.m_BackgroundColor2
        cbBodyGradientStyle.SelectedIndex = srcCanvas.m_GradientStyle

        setGradientVisibility()

    End Sub

    Private Sub setGradientVisibility()
        Dim srcCanvas As LMCanvas.OBJCanvas = GetCurrentCanvas()
        If srcCanvas Is Nothing Then Exit Sub


        ' Style 0 uses a single colour, so the second picker is hidden. Any other style shows it.
        If srcCanvas.m_GradientStyle = 0 Then
            UcLibBackgroundColor2.Visible = False
        Else
            UcLibBackgroundColor2.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' The three background handlers below push undo for the canvas, not the accordion, because
    ''' they change only that section.
    ''' </summary>
    Private Sub UcLibBackgroundColor1_SettingChanged() Handles UcLibBackgroundColor1.SettingChanged
        If Not m_blnInitDone Then Exit Sub
        Dim srcCanvas As LMCanvas.OBJCanvas = GetCurrentCanvas()
        If srcCanvas Is Nothing Then Exit Sub

        m_kernel.PushUndoModifyObject(srcCanvas.m_objectwrp, False)

        srcCanvas.m_BackgroundColor1 = UcLibBackgroundColor1.Couleur
        m_kernel.ReflectPropertyChange(srcCanvas.ObjectName)
        m_kernel.RaiseEventObjectMoved(-1)


    End Sub
    Private Sub UcLibBackgroundColor2_SettingChanged() Handles UcLibBackgroundColor2.SettingChanged
        If Not m_blnInitDone Then Exit Sub
        Dim srcCanvas As LMCanvas.OBJCanvas = GetCurrentCanvas()
        If srcCanvas Is Nothing Then Exit Sub

        m_kernel.PushUndoModifyObject(srcCanvas.m_objectwrp, False)

        srcCanvas.m_BackgroundColor2 = UcLibBackgroundColor2.Couleur
        m_kernel.ReflectPropertyChange(srcCanvas.ObjectName)
        m_kernel.RaiseEventObjectMoved(-1)
    End Sub

    ''' <summary>
    ''' After the new style is stored on the canvas, the second colour picker is shown or hidden to
    ''' match it.
    ''' </summary>
    Private Sub cbBodyGradientStyle_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbBodyGradientStyle.SelectedIndexChanged
        If Not m_blnInitDone Then Exit Sub
        Dim srcCanvas As LMCanvas.OBJCanvas = GetCurrentCanvas()
        If srcCanvas Is Nothing Then Exit Sub

        m_kernel.PushUndoModifyObject(srcCanvas.m_objectwrp, False)

        srcCanvas.m_GradientStyle = cbBodyGradientStyle.SelectedIndex

        m_kernel.ReflectPropertyChange(srcCanvas.ObjectName)
        m_kernel.RaiseEventObjectMoved(-1)

        setGradientVisibility()
    End Sub
End Class
