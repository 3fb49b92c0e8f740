' Dialog that edits an accordion object: a list of named sections, each tied to a page, plus size,
' font and colour settings. Choices live in the form's controls and in the bellows section-to-page
' map. Each change rebuilds m_objAccordion.m_code as newline-separated text (section count, names,
' pages, height, width, font colour string, then one comma-separated style line) and repaints
' Panel2, whose paint handler asks the accordion to draw itself. OnActivated runs once to parse an
' existing m_code back into the controls. OK and Enter write m_code a final time and close the
' dialog.
Imports LMWebCreatorKernelRes11
Imports LMUtilRes11
Imports LMHypKernelWrp11

Public Class TabAccordions
    Inherits System.Windows.Forms.Form
    'Member variables
    Public tSize As Long
    Public m_objwrp As CLMObject
    Public m_objAccordion As OBJAccordion
    Public m_kernel As CLMKernel
    Public Clf As CLogFont
    ''' <summary>
    ''' Maps each section name to its page name. Serialization walks sectionCBox items in order and
    ''' looks each name up here, so the combo box order, not this collection's order, sets the order
    ''' in m_code.
    ''' </summary>
    Private bellows As Collections.Specialized.NameValueCollection
    ''' <summary>
    ''' Caption captured on first activation so SetTitle can append the object name to it.
    ''' </summary>
    Private m_title As String
    Public lang As String
    Public slang As String
    Private m_blnInitDone As Boolean = False
    Private s_fonts As New Collection
    ''' <summary>
    ''' Reads localized strings from the IxviRo.strings resources embedded in this assembly.
    ''' </summary>
    Private ResMan As New Resources.ResourceManager("IxviRo.strings", Me.GetType.Assembly)
    ''' <summary>
    ''' Win32 GetDeviceCaps index for logical pixels per inch along the screen height.
    ''' </summary>
    Private Const LOGPIXELSY As Integer = 90
    Private Const FW_BOLD As Integer = 700

    Public Sub New(ByVal objmanage As OBJAccordion, ByVal obj As CLMObject)
        MyBase.New()
        m_objAccordion = objmanage
        m_objwrp = obj
        m_objwrp.GetKernel(m_kernel)
        bellows = New Collections.Specialized.NameValueCollection
        Dim strLang As String
        ' The language tag must contain a hyphen, as in "en-US", giving lang "en" and slang "US".
        ' Without a hyphen, Langs(1) is out of range.
        m_kernel.GetAppliactionLanguage(strLang)
        Dim Langs() As String = strLang.Split("-")
        lang = Langs(0)
        slang = Langs(1)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Runs after InitializeComponent because it works on the controls that call creates.
        LMInitControls(Controls, m_kernel)
        ' Add any initialization after the InitializeComponent() call

        'enumerate installed fonts and populate combo box
        If s_fonts.Count = 0 Then
            ' Each installed font family name goes into s_fonts and then into the face combo box.
            ' Layout is suspended while the items are added.
            Dim fonts As New Drawing.Text.InstalledFontCollection
            For Each f As FontFamily In fonts.Families
                'record each font face in a table
                s_fonts.Add(f.Name)
            Next
        End If
        cboFontFace.SuspendLayout()
        'store the fonts in global collection variable
        Dim fontName As String
        For Each fontName In s_fonts
            cboFontFace.Items.Add(fontName)
        Next
        cboFontFace.ResumeLayout()
        passivelibcol.Init(m_kernel)
        activelibcol.Init(m_kernel)
        hoverlibcol.Init(m_kernel)
        gradientlibcol.Init(m_kernel)
        UCLibFontColor.Init(m_kernel)
        ' Default font is Arial with height -11 and weight 400. It pairs with tSize 8, since -11
        ' pixels at 96 DPI is about 8 points.
        Clf = New CLogFont("Arial", -11, 400)
        tSize = 8
    End Sub


    ''' <summary>
    ''' Builds the same text layout as preview, except that page names are written without trimming.
    ''' It then closes the form.
    ''' </summary>
    Private Sub ButOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButOk.Click
        Dim nbelts As Integer = bellows.Count
        Dim i As Integer
        Dim pages() As String
        Dim lf As LOGFONT
        lf = New LOGFONT
        Dim gradientFlag As Integer = 0
        If (gradRadOn.Checked) Then
            gradientFlag = 1
        End If
        ' Sets Clf.lfHeight from tSize. The local lf is passed but is not what gets written.
        FillLogfontStruct(lf)
        m_objAccordion.m_code = nbelts.ToString & vbNewLine
        For i = 0 To bellows.Count - 1
            m_objAccordion.m_code += (sectionCBox.Items.Item(i) & vbNewLine)

        Next
        For i = 0 To bellows.Count - 1
            ' Lines N+1..2N hold the pages, found by section name so they stay aligned with the
            ' names above.
            pages = bellows.GetValues(sectionCBox.Items(i))
            m_objAccordion.m_code += pages(0) + vbNewLine
        Next
        m_objAccordion.m_code += heightNUD.Value & vbNewLine
        m_objAccordion.m_code += widthNUD.Value & vbNewLine
        m_objAccordion.m_code += Clf.fontcolorStr & vbNewLine
        ' Style line order is size, passive, active and hover colours, gradient flag (1 or 0),
        ' then gradient colour. LoadFontLogStructure reads these back by the same positions.
        m_objAccordion.m_code += tSize & ","
        m_objAccordion.m_code += passivelibcol.Couleur & ","
        m_objAccordion.m_code += activelibcol.Couleur & ","
        m_objAccordion.m_code += hoverlibcol.Couleur & ","
        m_objAccordion.m_code += gradientFlag & ","
        m_objAccordion.m_code += gradientlibcol.Couleur
        Close()
    End Sub

    Sub ChooseFontStr(ByVal kernel As CLMKernel, ByVal hwnd As IntPtr, ByVal lang As String, ByVal slang As String, ByVal lf As CLogFont)
        Dim ff As FormChooseFont
        ff = New FormChooseFont(kernel)
        ' Opens the font chooser on Clf's font/colour string. Only kernel and Clf are used here;
        ' the other parameters are ignored.
        ff.ChooseFontStr(Clf.fontcolorStr)
    End Sub
    '//-----------------------------------------------------------------------------
    '-Procedure : OnActivated
    '-Objet     : Init after this dialog was activated
    '-Date      : 02/20/02
    '//-----------------------------------------------------------------------------
    Protected Overrides Sub OnActivated(ByVal e As System.EventArgs)
        ' Activated fires whenever the dialog regains focus, so this flag keeps the setup and
        ' parsing below to the first activation.
        If (m_blnInitDone) Then
            Exit Sub
        End If
        m_title = Me.Text
        SetTitle()
        FillGeneralTab()
        ' Must run before the index is set below, so the combo box and bellows already hold the
        ' sections that SelectedIndexChanged looks up.
        FillAccordionTab()
        m_blnInitDone = True
        If (m_objAccordion.m_code <> "") Then
            Dim codeLines() As String = Split(m_objAccordion.m_code, vbCrLf)
            Dim i As Integer = 1
            Dim settings() As String
            Do
                ' Scans back from the last line for the first line with a comma, which skips
                ' trailing blank lines. It tries at most 100 lines.
                settings = Split(codeLines(codeLines.Length - i), ",")
                If (settings.Length > 1) Then
                    Exit Do
                End If
                i = i + 1
            Loop Until (i > 100)
            If sectionCBox.Items.Count > 0 Then
                sectionCBox.SelectedIndex = 0
            End If
            heightNUD.Value = codeLines(codeLines(0) * 2 + 1)
            widthNUD.Value = codeLines(codeLines(0) * 2 + 2)
            Clf.fontcolorStr = codeLines(codeLines(0) * 2 + 3)
            LoadFontLogStructure(New TabAccordions.LOGFONT, settings)
        End If
    End Sub

    '//-----------------------------------------------------------------------------
    '-Procedure : UpdatePreview
    '-Objet     : refreshes the preview window
    '-Date      : 06/27/02
    '//-----------------------------------------------------------------------------
    Private Sub UpdatePreview()
        Panel2.Invalidate()
        ' Update forces the invalidated panel to repaint at once rather than when the message
        ' queue next gets to it.
        Panel2.Update()
    End Sub

    '//-----------------------------------------------------------------------------
    '-Procedure : FillGeneralTab
    '-Objet     : Initializes the general tab
    '-Date      : 02/20/02
    '//-----------------------------------------------------------------------------
    Private Sub FillGeneralTab()
        Dim pwidth As Integer
        Dim pheight As Integer
        m_objAccordion.GetDefaultWH(pwidth, pheight)
        Dim pleft As Long
        Dim ptop As Long
        ' The default width and height from the accordion are passed along with the left/top
        ' variables to the kernel's default-position call.
        m_kernel.GetDefaultPosition(pleft, ptop, pwidth, pheight)
        ' The kernel is set on the general tab before Init is called.
        LmTabGeneral1.SetKernel(m_kernel)
        LmTabGeneral1.Init(m_objwrp, ResMan.GetString("RES_ABRVNAME"))
    End Sub

    '//-----------------------------------------------------------------------------
    '-Procedure : FillAccordionTab
    '-Objet     : Fills the section list from the stored code
    '-Date      : 02/20/02
    '//-----------------------------------------------------------------------------
    Private Sub FillAccordionTab()
        If (m_objAccordion.m_code <> "") Then
            Dim nbelts As Integer = 0
            Dim i As Integer
            Dim codeLines() As String = Split(m_objAccordion.m_code, vbCrLf)
            nbelts = codeLines(0)
            For i = 1 To nbelts
                sectionCBox.Items.Add(codeLines(i))
                bellows.Add(codeLines(i), codeLines(i + nbelts))
            Next

        End If
    End Sub


    '//-----------------------------------------------------------------------------
    '-Procedure : SetTitle
    '-Objet     : Sets the dialog title
    '-Date      : 02/20/02
    '//-----------------------------------------------------------------------------
    Private Sub SetTitle()
        Me.Text = m_title & " (" & m_objAccordion.ObjectName & ")"
    End Sub

    'Process When User Press Enter, Escape
    Protected Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean
        'if this is the escape button then close the form with cancel result
        If keyData = Keys.Escape Then
            Me.DialogResult = DialogResult.Cancel
            Me.Close()
            Return True
            'otherwise if this is the enter button then close the form with an OK result
        ElseIf keyData = Keys.Enter Then
            Me.DialogResult = DialogResult.OK
            ' ButOk_Click writes m_code and closes the form. The sender is passed as vbNullString
            ' because the handler does not use it.
            ButOk_Click(vbNullString, Nothing)
            Me.Close()
            Return True
        Else
            Return MyBase.ProcessDialogKey(keyData)
        End If
    End Function

    Private Sub addBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles addBtn.Click
        Dim sectionName As String = ""
        ' The suggested name uses the current count, so with two sections it offers "Section 2".
        ' An empty reply, which is also what Cancel returns, adds nothing.
        sectionName = InputBox("Choose a header name", "Section Name", "Section " & sectionCBox.Items.Count.ToString)
        If sectionName = "" Then
        ElseIf sectionCBox.Items.IndexOf(sectionName) <> -1 Then
            MsgBox("name exists already")
        Else
            Dim formpage As New LMWebCreatorKernelRes11.FormPageChooser(m_kernel)
            formpage.PageName = txtFilename.Text
            formpage.ShowDialog()
            If formpage.DialogResult = Windows.Forms.DialogResult.OK Then
                ' Keeps reopening the page chooser while no page name has been chosen.
                Do While formpage.PageName = "" Or DialogResult = Windows.Forms.DialogResult.Cancel
                    MsgBox("You must select a page")
                    formpage.ShowDialog()
                Loop
                txtFilename.Text = formpage.PageName
                sectionCBox.Items.Add(sectionName)
                bellows.Add(sectionName, formpage.PageName)
                ' Selecting the new item raises SelectedIndexChanged, which shows its page in
                ' txtFilename.
                sectionCBox.SelectedIndex = sectionCBox.Items.Count - 1
            ElseIf DialogResult = Windows.Forms.DialogResult.Cancel Then
            End If
        End If
        preview()
    End Sub

    Private Sub renameBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles renameBtn.Click
        Dim sectionName As String = ""
        If sectionCBox.SelectedIndex >= 0 Then
            ' The suggested text is based on the section count, not the selected name.
            sectionName = InputBox("Choose a header name", "Section Name", "Section " & sectionCBox.Items.Count.ToString)
            If sectionName = "" Then
            ElseIf sectionCBox.Items.IndexOf(sectionName) <> -1 Then
                MsgBox("name exists already")
            Else
                Dim itemSel As Integer = sectionCBox.SelectedIndex
                Dim oldsection As String = sectionCBox.SelectedItem
                Dim oldtxtfile As String = txtFilename.Text
                ' Removing and inserting at the same index keeps the section's place in the
                ' serialized order. The page carries over from txtFilename, which shows the
                ' selected section's page.
                sectionCBox.Items.RemoveAt(itemSel)
                bellows.Remove(oldsection)
                sectionCBox.Items.Insert(itemSel, sectionName)
                bellows.Add(sectionName, oldtxtfile)
                sectionCBox.SelectedIndex = itemSel
            End If
        End If
        preview()

    End Sub

    Private Sub deleteBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles deleteBtn.Click
        If sectionCBox.Items.Count > 0 Then
            txtFilename.Text = ""
            ' The page box is cleared first and the first remaining section is reselected, so
            ' txtFilename never shows the deleted section's page.
            bellows.Remove(sectionCBox.SelectedItem)
            sectionCBox.Items.RemoveAt(sectionCBox.SelectedIndex)
            If sectionCBox.Items.Count > 0 Then
                sectionCBox.SelectedIndex = 0
            End If
        End If
        preview()
    End Sub


    Private Sub contentBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles contentBtn.Click
        Dim formpage As New LMWebCreatorKernelRes11.FormPageChooser(m_kernel)
        If sectionCBox.SelectedIndex >= 0 Then
            formpage.PageName = txtFilename.Text
            formpage.ShowDialog()
            If formpage.DialogResult = Windows.Forms.DialogResult.OK Then
                txtFilename.Text = formpage.PageName
                ' Set replaces the section's value, unlike Add, which would append a second page
                ' under the same name.
                bellows.Set(sectionCBox.SelectedItem, formpage.PageName)
            End If
        End If
    End Sub

    Private Sub sectionCBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles sectionCBox.SelectedIndexChanged
        If sectionCBox.SelectedIndex < 0 Then
            Exit Sub
        End If
        Dim sectionInfo As String() = bellows.GetValues(CStr(sectionCBox.SelectedItem))
        ' Shows the first page stored for the selected section.
        txtFilename.Text = sectionInfo(0)
    End Sub
    ''' <summary>
    ''' Mirrors the Win32 LOGFONT members. The routines here create one but read and write Clf
    ''' instead.
    ''' </summary>
    Public Structure LOGFONT
        Dim lfHeight As Integer
        Dim lfWidth As Integer
        Dim lfEscapement As Integer
        Dim lfOrientation As Integer
        Dim lfWeight As Integer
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

    Public Sub FillLogfontStruct(ByRef lf As LOGFONT)
        Dim hdc As IntPtr
        Dim ldpi As Integer
        hdc = GetDC(0)
        ldpi = GetDeviceCaps(hdc, LOGPIXELSY)
        ReleaseDC(0, hdc)
        ' Converts points to a negative pixel height. For example, 8 points at 96 DPI gives
        ' -(8*96/72), about -10.7.
        Clf.lfHeight = -(tSize * ldpi / 72)
    End Sub
    Private Sub LoadFontLogStructure(ByVal lf As TabAccordions.LOGFONT, ByVal settings As String())
        Dim hdc As IntPtr
        Dim ldpi As Integer
        ' Fields are read by position as written on the style line: 0 size, 1 passive, 2 active, 3
        ' hover, 4 gradient flag, 5 gradient colour.
        tSize = settings(0)
        passivelibcol.Couleur = settings(1)
        activelibcol.Couleur = settings(2)
        hoverlibcol.Couleur = settings(3)
        gradientlibcol.Couleur = settings(5)
        hdc = GetDC(0)
        ldpi = GetDeviceCaps(hdc, LOGPIXELSY)
        ReleaseDC(0, hdc)
        ' The size is then recomputed from Clf.lfHeight. For example, -11 at 96 DPI gives 8.25,
        ' stored in the Long tSize as 8.
        tSize = -(Clf.lfHeight * 72 / ldpi)
        ' The "1" or "0" flag is converted implicitly to the check state. Changing it raises
        ' gradRadOn_CheckedChanged, which also calls preview.
        gradRadOn.Checked = settings(4)
        preview()
    End Sub

    Private Sub Panel2_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel2.Paint
        ' Nothing is drawn until preview or OK has produced m_code.
        If (m_objAccordion.m_code <> "") Then
            ' The accordion draws from its m_code, filling the whole panel.
            m_objAccordion.Draw(e.Graphics, 0, 0, Panel2.Width, Panel2.Height)
        End If

    End Sub
    Private Sub preview()
        Dim nbelts As Integer = bellows.Count
        Dim i As Integer
        Dim pages() As String
        Dim lf As LOGFONT
        lf = New LOGFONT
        Dim gradientFlag As Integer = 0
        If (gradRadOn.Checked) Then
            gradientFlag = 1
        End If
        FillLogfontStruct(lf)
        m_objAccordion.m_code = nbelts.ToString & vbNewLine
        For i = 0 To bellows.Count - 1
            m_objAccordion.m_code += (sectionCBox.Items.Item(i) & vbNewLine)

        Next
        For i = 0 To bellows.Count - 1
            pages = bellows.GetValues(sectionCBox.Items(i))
            ' Page names are trimmed before they are written, unlike the OK path.
            pages(0) = pages(0).Trim
            m_objAccordion.m_code += pages(0) + vbNewLine
        Next
        m_objAccordion.m_code += heightNUD.Value & vbNewLine
        m_objAccordion.m_code += widthNUD.Value & vbNewLine
        m_objAccordion.m_code += Clf.fontcolorStr & vbNewLine
        m_objAccordion.m_code += tSize & ","
        m_objAccordion.m_code += passivelibcol.Couleur & ","
        m_objAccordion.m_code += activelibcol.Couleur & ","
        m_objAccordion.m_code += hoverlibcol.Couleur & ","
        m_objAccordion.m_code += gradientFlag & ","
        m_objAccordion.m_code += gradientlibcol.Couleur
        UpdatePreview()

    End Sub
    Private Sub passivelibcol_SettingChanged() Handles passivelibcol.SettingChanged
        preview()
    End Sub
    Private Sub activelibcol_SettingChanged() Handles activelibcol.SettingChanged
        preview()
    End Sub
    Private Sub hoverlibcol_SettingChanged() Handles hoverlibcol.SettingChanged
        preview()
    End Sub
    Private Sub UCLibFontColor_SettingChanged() Handles UCLibFontColor.SettingChanged
        preview()
    End Sub

    Private Sub gradientlibcol_SettingChanged() Handles gradientlibcol.SettingChanged
        preview()
    End Sub
    Private Sub gradRadOn_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles gradRadOn.CheckedChanged
        ' The gradient colour picker is only editable while the gradient option is on.
        gradientlibcol.Enabled = gradRadOn.Checked
        preview()
    End Sub


    Private Sub fontBut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles fontBut.Click
        Dim hdc As IntPtr
        Dim ldpi As Integer
        ChooseFontStr(m_kernel, Me.Handle, lang, slang, Clf)
        hdc = GetDC(0)
        ldpi = GetDeviceCaps(hdc, LOGPIXELSY)
        ReleaseDC(0, hdc)
        ' Recomputes the point size from the height the font chooser left in Clf. For example, -11
        ' at 96 DPI gives 8.25, stored as 8.
        tSize = -(Clf.lfHeight * 72 / ldpi)
        preview()
    End Sub

    Private Sub widthNUD_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles widthNUD.ValueChanged

    End Sub

    Private Sub heightNUD_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles heightNUD.ValueChanged

    End Sub
End Class
