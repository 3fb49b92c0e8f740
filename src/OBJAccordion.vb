' Implements an accordion page object in the editor whose child canvases are its sections, while
' m_code is a line-based text holding the section titles, content size, font colour and ten
' comma-separated style settings. BuildM_Code writes m_code from the fields and parseCode reads it
' back, so Save, Load, CopyFrom, the property bag and the export all pass through that text. Draw
' paints the title bars and content frame, maximizeChildren stacks every canvas in the content
' area, and selectTab keeps one edit-visible. Export writes the bar images as PNG files, CSS rules
' that hook each child canvas's own export, and a jQuery UI accordion call. Pages read by Load in
' the older format are queued and turned into canvases holding iframes on the next OnActivated.
Imports LitJson
Imports LMCanvas
Imports LMWebCreatorCommon
Imports KernManage

Partial Class OBJAccordion
    Inherits KernelManageObject.CLMManageObject

    '
    ' Private member
    '
    Private m_kernel As LMHypKernelWrp11.CLMKernel

    ''' <summary>
    ''' Converts pages queued by Load into sections: one locked canvas per queued path, then, after
    ''' the settings and layout are rebuilt, one iframe per path placed in the matching canvas. Undo
    ''' recording is stopped at the start and restarted at the end. With nothing queued, or while a
    ''' conversion is already running, it returns False at once.
    ''' </summary>
    Public Overrides Function OnActivated() As Boolean
        If (m_ListLoadOldAcc.Count = 0) Then
            Return False
        End If

        If Me.inActivate Then
            Return False
        End If
        inActivate = True
        Dim allCanvas As Collection = New Collection()
        Dim allCanvasObjects As Collection = New Collection()
        m_kernel.UndoStop()
        For Each itm In m_ListLoadOldAcc
            Dim strBackgroundCanvas As String = m_kernel.AddObjectNoDlgDim0("LMCanvas")  ' only one canvas added
            Dim o As LMHypKernelWrp11.CLMObject = Nothing
            m_kernel.GetObjectFromName(strBackgroundCanvas, o)
            If (o Is Nothing) Then
                Return False ' should never happen !
            End If
            allCanvas.Add(strBackgroundCanvas)
            ' Each added child raises ChildCount, which BuildM_Code writes as the first entry of
            ' m_code and which Draw and maximizeChildren use as the bar count.
            Me.m_objectwrp.AddChild(strBackgroundCanvas)
            o.Lock = True
            allCanvasObjects.Add(o)
        Next
        ' The old settings line holds six fields (size, passive, active and hover colours, gradient
        ' flag and colour): bring them into the ten-field layout that Init documents.
        m_accSettings = New String() {m_accSettings(0), m_accSettings(1), m_accSettings(5), m_accSettings(2), m_accSettings(5),
            m_accSettings(3), m_accSettings(5), m_accSettings(4), m_accSettings(4), m_accSettings(4)}
        ' BuildM_Code stores the remapped settings in m_code; ReGenerate then sizes the new
        ' canvases below the bars and gives each its title, which needs at least as many titles as
        ' canvases.
        BuildM_Code()
        ReGenerate()

        ' allCanvasObjects is a VB Collection, which is 1-based, so the n-th queued page goes
        ' into the n-th canvas added above.
        Dim i As Integer = 1
        For Each itm In m_ListLoadOldAcc
            ' The iframe is reached as a managed object through CKernelManage so its m_src can be
            ' set; if that lookup fails the conversion stops with False.
            Dim iframeName As String = m_kernel.AddObjectNoDlgDim0("LMIFRAME")
            Dim manageKernel As KernManage.CKernelManage = New KernManage.CKernelManage()
            Dim iframe As LMIFrame.OBJIFrame = manageKernel.GetManageObjectFromName(m_kernel, iframeName)
            If iframe Is Nothing Then
                Return False
            End If
            ' The source is the absolute page path that Load queued.
            iframe.m_src = itm
            Dim ofd As LMHypKernelWrp11.CLMObject = allCanvasObjects(i)
            i += 1

            Dim o As LMHypKernelWrp11.CLMObject = Nothing
            m_kernel.GetObjectFromName(iframeName, o)
            ' The iframe becomes a child of its canvas and takes the canvas's width and height at
            ' its origin, so the old page fills the whole section; ReflectSizeChange then applies
            ' the geometry.
            ofd.AddChild(iframeName)
            o.x = 0
            o.w = ofd.w
            o.y = 0
            o.h = ofd.h
            m_kernel.ReflectSizeChange(iframeName)
        Next

        ' Finished after reading all accordion pages
        m_ListLoadOldAcc.Clear()
        inActivate = False

        ' Selects the first converted section. allCanvas is 1-based too. New canvases are
        ' edit-visible, so the first is hidden first for selectTab not to return early.
        m_kernel.SetEditVisibleStateToObject(allCanvas(1), 0)
        Me.selectTab(allCanvas(1))
        m_kernel.RaiseEventObjectMoved(-1)
        ' The accordion itself, not the new canvas, ends up selected in the editor.
        m_kernel.SelectObjectByName(ObjectName)
        m_kernel.UndoStart()
    End Function

    ''' <summary>
    ''' Binds the kernel wrapper and sets the defaults a new accordion starts with. The ten settings
    ''' are: title size, passive first and second colour, active first and second colour, hover
    ''' first and second colour, then the gradient styles for passive, active and hover, in the
    ''' positions Draw and ExportDrawToFile read. Styles are GetBrush case numbers, so 0 means
    ''' solid.
    ''' </summary>
    Public Overrides Sub Init(ByVal objet As Object)
        m_privateobjectwrp = objet
        m_objectwrp.GetKernel(m_kernel)
        ' m_netcomclass is the object GetPropertyClass hands out.
        m_netcomclass = New AccordionPropertyClass(m_objectwrp, Me)
        m_accSettings = New String() {
            "8", "GlobalColor1", "GlobalColor2", "GlobalSelect", "GlobalSelect", "GlobalRollover", "GlobalRollover", "0", "0", "0"
        }
        ' Kept equal to the first setting; parseCode later resets it from that field.
        m_tSize = 8
        m_height = 50
        m_width = 150
        m_clf = New LMUtilRes11.CLogFont("arial", -11, 400)
        Me.SupportsApparition = True
        Me.m_CollapsedAtStart = False
        ' Magenta pixels of the resource image become transparent in the thumbnail.
        m_bmpThumbnail = m_ResMan.GetObject("ImageThumbnail")
        m_bmpThumbnail.MakeTransparent(Color.Magenta)
    End Sub

    Public Overrides Sub Destroy()
        MyBase.Destroy()
    End Sub

    ''' <summary>
    ''' One TabAccordion panel is cached per dllname in m_tabelems and reused; on reuse Reset
    ''' rebinds it to this accordion instead of building a new one.
    ''' </summary>
    Public Overrides Sub ShowTabElement(tab As TabPage)
        Dim te As TabAccordion
        If m_tabelems.ContainsKey(m_objectwrp.dllname) = False Then
            te = New TabAccordion(Me, Me.m_objectwrp)
            te.BackColor = Color.FromKnownColor(KnownColor.Control)
            te.ForeColor = Color.FromKnownColor(KnownColor.WindowText)
            te.Init()
            m_tabelems.Add(m_objectwrp.dllname, te)
        Else
            te = CType(m_tabelems.Item(m_objectwrp.dllname), TabAccordion)
            te.Reset(Me, m_objectwrp)
        End If
        tab.Controls.Add(te)
    End Sub

    Public Overrides ReadOnly Property ObjectName As String
        Get
            ' Gets the object's name
            If m_objectwrp Is Nothing Then
                ' Empty before Init binds the wrapper.
                Return ""
            Else
                Return m_objectwrp.objectname
            End If
        End Get
    End Property

    Public Overrides Sub GetAnchorFlags(ByRef bMove As Boolean, ByRef bForceProportional As Boolean, ByRef bLeft As Boolean, ByRef bTop As Boolean, ByRef bRight As Boolean, ByRef bBottom As Boolean)
        bMove = True
        bForceProportional = False
        bLeft = True
        bTop = True
        bRight = True
        bBottom = True
    End Sub

    Public Overrides Function SetPageMarkerTag() As String
        Return "Accordion {"
    End Function

    ''' <summary>
    ''' Writes m_code as entries separated by line breaks: the child count, each title, one NULL per
    ''' title, content height, width, font colour string, then the settings joined by commas with no
    ''' trailing separator. Example with titles A and B, height 50 and width 150: 2, A, B, NULL,
    ''' NULL, 50, 150, colour, settings. parseCode reads by position, so the first entry must equal
    ''' the title count for the height to sit at index 2n+1. The text is both returned and kept in
    ''' m_code.
    ''' </summary>
    Public Function BuildM_Code() As String
        m_code = ""
        Dim iTitleCount As Integer
        iTitleCount = m_titles.Count
        m_code += m_objectwrp.ChildCount & vbNewLine
        For i As Integer = 0 To iTitleCount - 1
            m_code = m_code + (m_titles.Item(i) & vbNewLine)
        Next
        For i As Integer = 0 To iTitleCount - 1
            ' Load reads these 2n entries together and queues any that look like page paths, so
            ' the placeholders keep the positions those paths held.
            m_code = m_code + ("NULL" & vbNewLine)
        Next
        m_code += m_height & vbNewLine
        m_code += m_width & vbNewLine
        m_code += m_clf.fontcolorStr & vbNewLine
        For i As Integer = 0 To m_accSettings.Length - 1
            If i = m_accSettings.Length - 1 Then
                m_code = m_code + m_accSettings(i)
            Else
                m_code = m_code + (m_accSettings(i) & ",")
            End If
        Next
        Return m_code
    End Function

    ''' <summary>
    ''' Writes m_code between [HTMLCODE] markers, then one JSON line; Load reads this order back and
    ''' reads the JSON line only for page versions at or past the kernel's threshold.
    ''' </summary>
    Public Overrides Function Save(ByVal fio As KernFileIO.KernFileIO) As Boolean
        fio.WriteString("[HTMLCODE]")
        m_code = BuildM_Code()
        fio.WriteString(m_code)
        fio.WriteString("[/HTMLCODE]")
        Dim jsonBag As JsonData = New JsonData()
        ' The JSON bag holds just this flag.
        jsonBag("m_CollapsedAtStart") = Me.m_CollapsedAtStart
        Dim strJsonBagToSave As String = JsonMapper.ToJson(jsonBag)
        fio.WriteString(strJsonBagToSave)

        Return True
    End Function

    ''' <summary>
    ''' Reads the block Save writes, rebuilding m_code entry by entry: the count n, then 2n title
    ''' and placeholder entries, then every nonempty line up to the end marker. m_code starts empty
    ''' from its field initializer, so the text is built from scratch on a fresh object. Any
    ''' exception makes it return False.
    ''' </summary>
    Public Overrides Function Load(ByVal fio As KernFileIO.KernFileIO) As Boolean
        Dim strIn As String = ""
        Try
            fio.LoadStringW(strIn)
            If (strIn <> "[HTMLCODE]") Then
                Return False
            End If
            fio.LoadStringW(strIn)
            Dim i As Integer = 0
            ' A count that is not a number leaves n at 0, so no entries are read in the counted
            ' loop and the rest goes through the loop below.
            Integer.TryParse(strIn, i)
            m_code = String.Concat(m_code, strIn, vbNewLine)
            For j As Integer = 0 To i * 2 - 1
                fio.LoadStringW(strIn)
                ' An entry holding a relative .\ path to a .pag file, in any letter case, belongs
                ' to the older format; it is made absolute and queued for OnActivated while still
                ' being kept in m_code.
                If strIn.Contains(".\") And strIn.ToLower().Contains(".pag") Then
                    strIn = m_kernel.FileToAbsolutePath(strIn)
                    m_ListLoadOldAcc.Add(strIn)
                End If
                m_code = String.Concat(m_code, strIn, vbNewLine)
            Next
            Do
                fio.LoadStringW(strIn)
                ' Blank lines are skipped rather than copied.
                If (strIn = "") Then
                    Continue Do
                End If
                If (strIn = "[/HTMLCODE]") Then
                    Exit Do
                End If
                m_code = String.Concat(m_code, strIn, vbNewLine)
            Loop
            ' Remove the last line break (both of its characters)
            m_code = m_code.Substring(0, m_code.Length() - vbNewLine.Length)
            ' The cached icon is cleared, then CalculateDraw parses the rebuilt m_code into
            ' titles, sizes and settings and widens the object to fit the titles.
            Me.m_bmpDraw = Nothing
            Me.CalculateDraw()

            ' Older pages carry no JSON line and keep the flag Init set to False.
            If m_kernel.GetCurPageVersion() >= m_kernel.VersionStringToDouble("10.2.0.0") Then
                fio.LoadStringW(strIn)
                Dim jsonContent As JsonData = New JsonData()
                Try
                    jsonContent = JsonMapper.ToObject(strIn)
                    ' A missing key or unreadable JSON lands in the catch below and leaves the
                    ' flag False.
                    If CBool(jsonContent("m_CollapsedAtStart")) Then
                        Me.m_CollapsedAtStart = CBool(jsonContent("m_CollapsedAtStart"))
                    Else
                        Me.m_CollapsedAtStart = False
                    End If
                Catch
                    Me.m_CollapsedAtStart = False
                End Try
            End If
        Catch
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Reparses m_code, then widens m_width so the longest title fits with 30 pixels to spare and
    ''' applies it, keeping the object's height. Example: a longest title 100 pixels wide with
    ''' m_width 120 gives 130, while m_width 150 stays 150. The width never shrinks here.
    ''' </summary>
    Sub CalculateDraw()
        parseCode()
        Dim h As Integer = m_objectwrp.h
        'calculate optimal width with title.
        Dim maxlgTitle As Integer = 0
        Dim tmpFont As Font
        tmpFont = m_clf.CreateFont()
        For i As Integer = 0 To m_titles.Count - 1
            Dim lgTitre As Integer = TextRenderer.MeasureText(m_titles.Item(i), tmpFont).Width
            If (lgTitre > maxlgTitle) Then
                maxlgTitle = lgTitre
            End If
        Next
        tmpFont.Dispose()
        If (m_width < maxlgTitle + 30) Then
            m_width = maxlgTitle + 30
        End If
        m_objectwrp.w = m_width
        Me.m_objectwrp.h = h
    End Sub

    ''' <summary>
    ''' Paints the editor view: one outlined rounded bar per child, filled with the active brush for
    ''' the selected child and the passive brush for the others, then the content frame and the
    ''' titles. Bar height is (m_tSize+1)*3, so size 8 gives 27, and each bar step adds one pixel.
    ''' It also updates m_width and m_height from the object's box. Titles are indexed by child, so
    ''' m_titles needs at least ChildCount entries.
    ''' </summary>
    Public Overrides Sub Draw(ByVal graf As System.Drawing.Graphics, ByVal xi As Integer, ByVal yi As Integer, ByVal wi As Integer, ByVal hi As Integer)
        Dim nbTabs As Integer = Me.m_objectwrp.ChildCount() 'Get Number of Tabs
        Dim barHeight As Integer = (m_tSize + 1) * 3


        m_width = Me.m_objectwrp.w
        ' Content height is what remains below the bars: height 400 with three tabs and size 8
        ' gives 400 - 3*28 - 3 = 313, the same height maximizeChildren gives the canvases.
        Me.m_height = Me.m_objectwrp.h - nbTabs * (barHeight + 1) - 3


        Dim d As Integer = 0
        Dim gp As System.Drawing.Drawing2D.GraphicsPath
        gp = New System.Drawing.Drawing2D.GraphicsPath()
        ' Corner radius passed to AddRoundRect.
        Dim ovalDiameter As Integer = 3

        Dim titleBarFont As System.Drawing.Font
        titleBarFont = m_clf.CreateFont()
        Dim hoveringPen As System.Drawing.Pen
        hoveringPen = New System.Drawing.Pen(Drawing.Color.Gray)
        Dim r As Integer
        Dim g As Integer
        Dim b As Integer
        Dim alpha As Integer
        Dim a As Double

        Dim col1 As System.Drawing.Color
        Dim col2 As System.Drawing.Color

        m_kernel.FindColorInPalette(m_accSettings(3), a, r, g, b, alpha, -1)
        ' The palette alpha is taken as a fraction and scaled to 0 to 255; 0.5 gives 127.5, which
        ' the Integer assignment rounds to 128.
        alpha = a * 255
        col1 = Color.FromArgb(alpha, r, g, b)
        m_kernel.FindColorInPalette(m_accSettings(4), a, r, g, b, alpha, -1)
        alpha = a * 255
        col2 = Color.FromArgb(alpha, r, g, b)
        Dim activeBrush As Object
        ' Active bars use colours three and four with gradient style eight, over a box as wide as
        ' the object and one bar tall.
        activeBrush = GetBrush(m_accSettings(8), col1, col2, 0, 0, Me.m_width, barHeight)

        m_kernel.FindColorInPalette(m_accSettings(1), a, r, g, b, alpha, -1)
        alpha = a * 255
        col1 = Color.FromArgb(alpha, r, g, b)
        m_kernel.FindColorInPalette(m_accSettings(2), a, r, g, b, alpha, -1)
        alpha = a * 255
        col2 = Color.FromArgb(alpha, r, g, b)

        Dim inactiveBrush As Object
        ' Passive bars use colours one and two with gradient style seven.
        inactiveBrush = GetBrush(m_accSettings(7), col1, col2, 0, 0, Me.m_width, barHeight)
        Dim activeTab As Integer

        ' With no edit-visible child the index is -1, so every bar is drawn passive.
        activeTab = getSelectedTabIndex()
        For i As Integer = 1 To nbTabs
            ' First pass draws the outlines, each one pixel taller than the bar, at a step of
            ' barHeight+1.
            AddRoundRect(gp, xi, yi + d, wi - 2, (barHeight + 1), ovalDiameter)
            'draw title bar
            graf.DrawPath(hoveringPen, gp)
            d = d + barHeight + 1
        Next
        d = 0
        For i As Integer = 1 To nbTabs
            gp.Dispose()
            gp = New System.Drawing.Drawing2D.GraphicsPath()
            ' Second pass fills inside each outline, inset one pixel, with a fresh path per bar.
            AddRoundRect(gp, 1 + xi, 1 + yi + d, wi - 3, barHeight, ovalDiameter)
            If i - 1 = activeTab Then
                graf.FillPath(activeBrush, gp)
            Else
                graf.FillPath(inactiveBrush, gp)
            End If
            d = d + barHeight + 1

        Next
        gp.Dispose()
        gp = New System.Drawing.Drawing2D.GraphicsPath()
        ' The content frame starts below the last bar and is m_height+2 tall.
        AddRoundRect(gp, xi, yi + d, wi - 2, m_height + 2, ovalDiameter)

        graf.DrawPath(hoveringPen, gp)
        'Name title inside tabs
        d = barHeight / 4 + 1
        For i As Integer = 0 To nbTabs - 1
            ' NoPrefix keeps an ampersand in a title as text; text is inset 25 pixels and each
            ' title sits one bar step lower.
            TextRenderer.DrawText(graf, m_titles(i), titleBarFont, New Point(25 + xi, d + yi), m_clf.col, TextFormatFlags.NoPrefix)
            d = d + barHeight + 1
        Next
        gp.Dispose()
        titleBarFont.Dispose()
        hoveringPen.Dispose()
        If activeBrush IsNot Nothing Then activeBrush.Dispose()
        If inactiveBrush IsNot Nothing Then inactiveBrush.Dispose()
    End Sub

    Public Overrides Sub DrawThumbnail(ByVal graf As System.Drawing.Graphics, ByVal wi As Integer, ByVal hi As Integer)
        graf.DrawImage(m_bmpThumbnail, 0, 0, wi, hi)
    End Sub

    ''' <summary>
    ''' Renders one bar state into a PNG under the images folder and returns its path. The bitmap is
    ''' m_width wide and barHeight+10 tall, so m_tSize 8 and width 150 give 150 by 37. addon picks
    ''' the state: hover uses colours five and six with style nine, active three and four with style
    ''' eight, passive one and two with style seven. The gradient spans barHeight+5 pixels and the
    ''' fill runs past the bitmap's bottom edge.
    ''' </summary>
    Function ExportDrawToFile(ByVal backtrans As Boolean, ByVal action As String, ByVal addon As String) As String
        Dim barHeight As Integer = (m_tSize + 1) * 3
        Dim bit As Bitmap = New Bitmap(m_width, barHeight + 10, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
        Dim newBackname As String = ExportCreateFilename(addon)
        Dim g As Graphics = Graphics.FromImage(bit)
        Dim a As Double
        Dim r As Integer
        Dim greenpart As Integer
        Dim bleu As Integer
        Dim alpha As Integer

        m_kernel.FindColorInPalette(action, a, r, greenpart, bleu, alpha, -1)
        alpha = a * 255
        Dim bru As Brush
        Dim col1 As System.Drawing.Color = Nothing
        Dim col2 As System.Drawing.Color = Nothing
        If addon = "hover" Then
            m_kernel.FindColorInPalette(m_accSettings(5), a, r, greenpart, bleu, alpha, -1)
            alpha = a * 255
            col1 = Color.FromArgb(alpha, r, greenpart, bleu)
            m_kernel.FindColorInPalette(m_accSettings(6), a, r, greenpart, bleu, alpha, -1)
            alpha = a * 255
            col2 = Color.FromArgb(alpha, r, greenpart, bleu)
            bru = GetBrush(m_accSettings(9), col1, col2, 0, 0, m_width, barHeight + 5)
            g.FillRectangle(bru, 0, 0, m_width, 400)
        ElseIf addon = "active" Then
            m_kernel.FindColorInPalette(m_accSettings(3), a, r, greenpart, bleu, alpha, -1)
            alpha = a * 255
            col1 = Color.FromArgb(alpha, r, greenpart, bleu)
            m_kernel.FindColorInPalette(m_accSettings(4), a, r, greenpart, bleu, alpha, -1)
            alpha = a * 255
            col2 = Color.FromArgb(alpha, r, greenpart, bleu)
            bru = GetBrush(m_accSettings(8), col1, col2, 0, 0, m_width, barHeight + 5)
            g.FillRectangle(bru, 0, 0, m_width, 400)
        ElseIf addon = "passive" Then
            m_kernel.FindColorInPalette(m_accSettings(1), a, r, greenpart, bleu, alpha, -1)
            alpha = a * 255
            col1 = Color.FromArgb(alpha, r, greenpart, bleu)
            m_kernel.FindColorInPalette(m_accSettings(2), a, r, greenpart, bleu, alpha, -1)
            alpha = a * 255
            col2 = Color.FromArgb(alpha, r, greenpart, bleu)
            bru = GetBrush(m_accSettings(7), col1, col2, 0, 0, m_width, barHeight + 5)
            g.FillRectangle(bru, 0, 0, m_width, 400)
        End If

        If backtrans = True Then
            g.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
        End If

        bit.Save(newBackname, Imaging.ImageFormat.Png)
        If bru IsNot Nothing Then bru.Dispose()
        g.Dispose()
        bit.Dispose()
        Return newBackname
    End Function

    ''' <summary>
    ''' Builds the image path beside the current HTML file: an images folder, created when absent,
    ''' holding the HTML base name, an underscore, the object name and the suffix. Example:
    ''' index.html, object acc1 and suffix hover give images\index_acc1hover.png.
    ''' </summary>
    Function ExportCreateFilename(ByVal suffix As String) As String
        Dim name As String = ""
        m_kernel.GetCurrentHTMLName(name)
        Dim fi As IO.FileInfo = New IO.FileInfo(name)
        ' prepare directory
        IO.Directory.CreateDirectory(IO.Path.Combine(fi.DirectoryName, "images"))
        Return IO.Path.Combine(fi.DirectoryName, "images", fi.Name.Substring(0, fi.Name.Length - fi.Extension.Length) & "_" & m_objectwrp.objectname & suffix & ".png")
    End Function

    ''' <summary>
    ''' Looks up the given colour only to decide transparency: an alpha below 255 sets backtrans
    ''' before ExportDrawToFile draws the state named by suffix.
    ''' </summary>
    Function Export2DImageToFile(ByVal action As String, ByVal suffix As String) As String
        Dim a As Double
        Dim r As Integer
        Dim greenpart As Integer
        Dim bleu As Integer
        Dim alpha As Integer
        m_kernel.FindColorInPalette(action, a, r, greenpart, bleu, alpha, -1)

        alpha = a * 255
        Dim backtrans As Boolean = False
        If (alpha < 255) Then
            backtrans = True
        End If

        Return ExportDrawToFile(backtrans, action, suffix)
    End Function

    ''' <summary>
    ''' New accordions start at 400 by 400 pixels.
    ''' </summary>
    Public Overrides Sub GetDefaultWH(ByRef w As Integer, ByRef h As Integer)
        w = 400
        h = 400
    End Sub

    ''' <summary>
    ''' Adds a closed rounded rectangle to gp as four edges joined by quarter arcs of diameter
    ''' 2*radius, going clockwise from the top edge. Coordinates are rounded down with Int before
    ''' conversion, so 2.9 becomes 2. A radius of 0 or less skips the arcs, leaving straight edges.
    ''' </summary>
    Sub AddRoundRect(ByVal gp As System.Drawing.Drawing2D.GraphicsPath, ByVal X As Double, ByVal Y As Double, ByVal width As Double, ByVal height As Double, ByVal radius As Double)
        gp.AddLine(CInt(Int(X + radius)), CInt(Int(Y)), CInt(Int(X + width - (radius * 2))), CInt(Int(Y)))
        If (radius > 0) Then
            gp.AddArc(CInt(Int(X + width - (radius * 2))), CInt(Int(Y)), CInt(Int(radius * 2)), CInt(Int(radius * 2)), 270, 90)
        End If
        gp.AddLine(CInt(Int(X + width)), CInt(Int(Y + radius)), CInt(Int(X + width)), CInt(Int(Y + height - (radius * 2))))
        If (radius > 0) Then
            gp.AddArc(CInt(Int(X + width - (radius * 2))), CInt(Int(Y + height - (radius * 2))), CInt(Int(radius * 2)), CInt(Int(radius * 2)), 0, 90)
        End If
        gp.AddLine(CInt(Int(X + width - (radius * 2))), CInt(Int(Y + height)), CInt(Int(X + radius)), CInt(Int(Y + height)))
        If (radius > 0) Then
            gp.AddArc(CInt(Int(X)), CInt(Int(Y + height - (radius * 2))), CInt(Int(radius * 2)), CInt(Int(radius * 2)), 90, 90)
        End If
        gp.AddLine(CInt(Int(X)), CInt(Int(Y + height - (radius * 2))), CInt(Int(X)), CInt(Int(Y + radius)))
        If (radius > 0) Then
            gp.AddArc(CInt(Int(X)), CInt(Int(Y)), CInt(Int(radius * 2)), CInt(Int(radius * 2)), 180, 90)
        End If
        gp.CloseFigure()
    End Sub

    ''' <summary>
    ''' Installed by ExportCSSObject on every child canvas, so each section's CSS passes through
    ''' here. It removes the absolute position, left, top, width and any display rule, leaving
    ''' placement and visibility to the jQuery UI accordion script, and grows the height by 4
    ''' pixels. When the canvas already has frame CSS it returns True without writing. The
    ''' ChildCount test below is on the accordion, not on the canvas.
    ''' </summary>
    Function OverwriteCanvasExportCSSObject(ByVal obj As OBJCanvas, ByVal fio As KernFileIO.KernFileIO, ByRef strCSSObj As String, ByRef strCSSFrame As String, ByVal userid As String, ByVal zindex As Integer, ByVal visible As Boolean, ByVal x As Integer, ByVal y As Integer, ByVal w As Integer, ByVal h As Integer) As Boolean
        Dim backColor As String = obj.GetBackgroundColor()
        If strCSSFrame.Length > 0 Then
            Return True
        End If
        strCSSObj = strCSSObj.Replace("position:absolute;", "")
        strCSSObj = strCSSObj.Replace("left:" & x & "px;", "")
        strCSSObj = strCSSObj.Replace("top:" & y & "px;", "")
        strCSSObj = strCSSObj.Replace("width:" & w & "px;", "")
        ' Example: height:300px; becomes height:304px; only text built from the same h is matched.
        strCSSObj = strCSSObj.Replace("height:" & h & "px;", "height:" & (h + 4).ToString() & "px;")
        Dim childNames() As String
        m_objectwrp.GetChildsName(childNames)
        For i As Integer = 0 To childNames.Length - 1
            strCSSObj = strCSSObj.Replace("display:none;", "")
            strCSSObj = strCSSObj.Replace("display:block;", "")
        Next

        ' Padding from the base class goes in just before each closing brace.
        strCSSObj = strCSSObj.Replace("}", MyBase.GetPaddingCSSString() & "}")

        ' Without children the background colour sits in the section rule itself; otherwise it
        ' goes to a full-size Alpha layer with a relatively positioned NoAlpha layer, matching the
        ' divs OverwriteExportHTMLLayoutObjectPre writes.
        If (m_objectwrp.ChildCount() = 0) Then
            strCSSObj = strCSSObj.Replace("}", backColor & "}")
            obj.BaseExportCSSObject(fio, strCSSObj, strCSSFrame, userid, zindex, visible, x, y, w, h)
        Else
            obj.BaseExportCSSObject(fio, strCSSObj, strCSSFrame, userid, zindex, visible, x, y, w, h)

            fio.WriteString("#" & userid & "Alpha {position:absolute;left:0px;top:0px;width:100%;height:100%;" & backColor & "}")
            fio.WriteString("#" & userid & "NoAlpha {position:relative;}")
        End If
        Return True
    End Function

    ''' <summary>
    ''' Also installed on each child canvas: before a section's HTML it writes that section's
    ''' header, found by matching userid against the accordion's child names, then opens the section
    ''' div. Headers are numbered from 1 and use the title at the same index; only the first is
    ''' marked expanded and selected. A userid matching no child writes no header. Mobile export
    ''' adds a second class to the container.
    ''' </summary>
    Function OverwriteExportHTMLLayoutObjectPre(ByVal obj As OBJCanvas, ByVal fio As KernFileIO.KernFileIO, ByVal strFrameStart As String, ByVal strFrameEnd As String, ByVal alt As String, ByVal userid As String, ByRef tab As Integer) As Boolean
        Dim titleLine As String
        Dim childNames() As String
        m_objectwrp.GetChildsName(childNames)
        For i As Integer = 0 To childNames.Length - 1
            If childNames(i) = userid Then
                If (i = 0) Then
                    titleLine = "<div id='" & Me.ObjectName & "Header" & (i + 1).ToString & "' aria-expanded='true' aria-selected='true'>" + "<a href='#' id='bellowTitle" & Me.ObjectName & "_" & (i + 1).ToString & "'>" & m_titles(i).ToString() & "</a></div>"
                Else
                    titleLine = "<div id='" & Me.ObjectName & "Header" & (i + 1).ToString & "'>" + "<a href='#' id='bellowTitle" & Me.ObjectName & "_" & (i + 1).ToString & "'>" & m_titles(i).ToString() & "</a></div>"
                End If

                fio.WriteString(titleLine)
                Exit For
            End If

        Next
        Dim cls As String = "object-is-container"
        If CoreCtx.IsMobile Then
            cls = cls & " action-on-element-container"
        End If
        fio.WriteString("<div class='" & cls & "' id='" & userid & "'>")
        ' These divs match the Alpha and NoAlpha rules OverwriteCanvasExportCSSObject writes when
        ' the accordion has children.
        If (m_objectwrp.ChildCount() <> 0) Then
            fio.WriteString("   <div id='" & userid & "Alpha'></div>")
            fio.WriteString("   <div id='" & userid & "NoAlpha'></div>")
        End If
        Return True
    End Function

    ''' <summary>
    ''' Writes the accordion's CSS after reparsing m_code: three bar images, then per-section rules
    ''' and jQuery UI state rules that use those images as horizontally repeated backgrounds. It
    ''' also points each child canvas's CSS and layout export at this object's overrides and marks
    ''' every section after the first as not initially visible.
    ''' </summary>
    Public Overrides Function ExportCSSObject(ByVal fio As KernFileIO.KernFileIO, ByVal strCSSObj As String, ByVal strCSSFrame As String, ByVal userid As String, ByVal zindex As Integer, ByVal visible As Boolean, ByVal x As Integer, ByVal y As Integer, ByVal w As Integer, ByVal h As Integer) As Boolean
        parseCode()
        Dim activeImage As String = "active"
        Dim titleColor As String
        Dim passiveImage As String = "passive"
        Dim hoverImage As String = "hover"
        Dim italic As String = "font-style:italic;"
        Dim decoration As String = ""
        ' Weight, italic, underline and strike-out from the log font become CSS declarations
        ' shared by every section title.
        Dim bold As String = "font-weight: " & m_clf.lfWeight & ";"
        titleColor = "rgb(" & m_clf.col.R & "," & m_clf.col.G & "," & m_clf.col.B & ")"
        Dim imagePath As String

        ' Each state image is written to disk and referenced by a web-relative url(); the state's
        ' first colour decides transparency and the suffix picks the brush drawn.
        imagePath = Export2DImageToFile(m_accSettings(3), activeImage)
        activeImage = "url(" & m_kernel.FileToRelatifPathWeb(imagePath) & ")"
        imagePath = Export2DImageToFile(m_accSettings(1), passiveImage)
        passiveImage = "url(" & m_kernel.FileToRelatifPathWeb(imagePath) & ")"
        imagePath = Export2DImageToFile(m_accSettings(5), hoverImage)
        hoverImage = "url(" & m_kernel.FileToRelatifPathWeb(imagePath) & ")"

        If (m_clf.lfItalic = 0) Then
            italic = ""
        End If
        If (m_clf.lfUnderline = 1) Then
            decoration = decoration & " text-decoration: underline;"
        End If
        If (m_clf.lfStrikeOut = 1) Then
            decoration = decoration & " text-decoration: line-through;"
        End If

        Dim fontname As String = m_clf.lfFaceName
        ' Tildes in the face name become spaces in the CSS font-family.
        fontname = fontname.Replace("~", " ")
        Dim fontStyle As String = italic & decoration & bold

        MyBase.ExportCSSObject(fio, strCSSObj, strCSSFrame, userid, zindex, visible, x, y, w, h)
        ' jQuery UI header icons are hidden inside this accordion.
        fio.WriteString("#" & userid & " .ui-icon { display: none; padding:0px; margin:0px; }")
        Dim manageKernel As KernManage.CKernelManage = New KernManage.CKernelManage()
        Dim canvas As LMCanvas.OBJCanvas = Nothing

        Dim childNames() As String
        m_objectwrp.GetChildsName(childNames)
        Dim nbTabs As Integer = m_objectwrp.ChildCount() 'Get Number of Tabs
        For i As Integer = 0 To nbTabs - 1
            ' Each child is taken as a canvas managed object whose two export hooks now call this
            ' accordion.
            canvas = manageKernel.GetManageObjectFromName(m_kernel, childNames(i))
            canvas.FctOverwriteExportCSSObject = AddressOf OverwriteCanvasExportCSSObject
            canvas.FctOverwriteExportHTMLLayoutObjectPre = AddressOf OverwriteExportHTMLLayoutObjectPre
            If (i > 0) Then
                ' Sections after the first start hidden in the page.
                canvas.m_objectwrp.IsInitialyVisible = False
            End If
            fio.WriteString("#bellow" & userid & "_" & (i + 1).ToString() & "{padding:0px; margin:0px; top:0px; border-radius:0px}")
            ' Title anchors take the log font's face, colour and style, with m_tSize as the point
            ' size.
            fio.WriteString("#bellowTitle" & userid & "_" & (i + 1).ToString() & "{ font-family:'" & fontname & "'; color:" & titleColor & ";" & fontStyle & " font-size:" & m_tSize & "pt;margin-left:-5px;padding-left:-5px}")
        Next
        ' Passive bars map to .ui-state-default, active to .ui-state-active and hover to
        ' .ui-state-hover.
        fio.WriteString("#" & userid & " .ui-state-default, #" & userid & " .ui-widget-content .ui-state-default, #" & userid & " .ui-widget-header .ui-state-default { border: 1px solid #d3d3d3; background:" & passiveImage & " 50% 50% repeat-x ; font-weight: normal; color: #555555; }")
        fio.WriteString("#" & userid & " .ui-state-active, #" & userid & " .ui-widget-content .ui-state-active, #" & userid & " .ui-widget-header .ui-state-active { border: 1px solid #aaaaaa; background:" & activeImage & " 50% 50% repeat-x; font-weight: normal; color: #212121; }")
        fio.WriteString("#" & userid & " .ui-state-hover, #" & userid & " .ui-widget-content .ui-state-hover  { border: 1px solid #999999; background:" & hoverImage & " 50% 50% repeat-x; font-weight: normal; color: #212121; }")
        fio.WriteString("#" & userid & " .ui-widget-content{background: none;}")
        Return True
    End Function

    'Build div before children with IxviRo id.
    Public Overrides Function ExportHTMLLayoutObjectPre(ByVal fio As KernFileIO.KernFileIO, ByVal strFrameStart As String, ByVal strFrameEnd As String, ByVal alt As String, ByVal userid As String, ByRef tab As Integer) As Boolean
        ' parseCode refreshes titles and settings from m_code before the children export between
        ' this div and the one ExportHTMLLayoutObjectNext closes.
        parseCode()

        fio.WriteString("<div id='" + userid + "'>")

        Return True
    End Function

    'Close div.
    Public Overrides Function ExportHTMLLayoutObjectNext(ByVal fio As KernFileIO.KernFileIO, ByVal strFrameEnd As String, ByRef tab As Integer) As Boolean

        fio.WriteString("</div>")
        Return True
    End Function

    ''' <summary>
    ''' Writes the jQuery UI accordion call to the script file. When not collapsed, the section
    ''' edit-visible in the editor opens first; when collapsed, collapsible with active false starts
    ''' every section closed.
    ''' </summary>
    Public Overrides Function ExportDHTMLOtherScriptNext(ByVal fio As KernFileIO.KernFileIO, ByVal zindex As Integer, ByVal fiojs As KernFileIO.KernFileIO) As Boolean
        If (Me.m_CollapsedAtStart = False) Then
            Dim tabindex As Integer
            tabindex = getSelectedTabIndex()
            fiojs.WriteString("$(function() {$( '#" + ObjectName + "' ).accordion().accordion( 'option', 'active', " + tabindex.ToString + "); });")
        Else
            fiojs.WriteString("$(function() {$( '#" + ObjectName + "' ).accordion().accordion({collapsible:true, active:false}); });")
        End If
        Return True
    End Function


    Public Overrides Function ExportToDHTML(ByVal fio As KernFileIO.KernFileIO, ByVal userid As String, ByVal strBaseParam As String) As Boolean
        ' The element registers in the page script as a plain LMDiv with the base parameters.
        fio.WriteString("LMObjects[objindex++] = LMDiv(" + strBaseParam + ");")
        Return True
    End Function

    Public Overrides Function GetPresetName() As String
        Return m_ResMan.GetString("RES_ABRVNAME")
    End Function

    Public Overrides Function GetPropertyClass() As Object
        Return m_netcomclass
    End Function

    Public Overrides Sub SetTabOptions(tab As Object)
        tab.Init(m_objectwrp, m_ResMan.GetString("RES_ABRVNAME"))
        tab.Visible = True
    End Sub

    Public Overrides Sub SetTabPosition(tab As Object)
        tab.InitTP(m_objectwrp, True, True, True, False, False, True, True, True, True)
        tab.Visible = True
    End Sub

    ''' <summary>
    ''' Copies the serialized code and the fields derived from it out of another accordion; obj must
    ''' be an OBJAccordion or the CType throws. Only the font colour string is taken from the other
    ''' font, and the collapsed-at-start flag is left as it is.
    ''' </summary>
    Public Overrides Sub CopyFrom(obj As KernelManageObject.CLMManageObject)
        'DO NOT CALL BaseClass CopyFrom method
        Dim a As OBJAccordion
        a = CType(obj, OBJAccordion)
        m_code = a.m_code
        ' The copy gets its own titles, settings and font, with the same values.
        m_titles = New ArrayList(a.m_titles)
        m_accSettings = a.m_accSettings.Clone()
        m_height = a.m_height
        m_width = a.m_width
        m_clf.fontcolorStr = a.m_clf.fontcolorStr
        m_tSize = a.m_tSize
    End Sub

    Public Overrides Function WantLink() As Integer
        Return 0
    End Function

    ''' <summary>
    ''' Default mouse events and control-bar actions are declined while default visual actions are
    ''' kept.
    ''' </summary>
    Public Overrides Function WantDefaultMouseEvents() As Boolean
        Return False
    End Function

    Public Overrides Function WantDefaultVisualActions() As Boolean
        Return True
    End Function

    Public Overrides Function WantDefaultControlBarActions() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Rebuilds titles, height, width, font colour, settings and m_tSize from m_code by position:
    ''' entry 0 is the title count n, entries 1 to n the titles, entries 2n+1 to 2n+3 height, width
    ''' and font colour, and the last entry the comma-separated settings. An empty m_code leaves
    ''' every field unchanged. The settings are split as text, so their count is whatever was saved.
    ''' </summary>
    Private Sub parseCode()
        If m_code <> "" Then
            Dim allt() As String
            allt = Split(m_code, vbNewLine)
            m_accSettings = Split(allt(allt.Length - 1), ",")
            Dim nbTitle As Integer = CInt(allt(0))
            m_titles = New ArrayList()
            For i As Integer = 1 To nbTitle
                m_titles.Add(allt(i))
            Next
            m_height = CInt(allt(nbTitle * 2 + 1))
            m_width = CInt(allt(nbTitle * 2 + 2))
            m_clf.fontcolorStr = allt(nbTitle * 2 + 3)

            ' The title font size follows the first setting.
            m_tSize = CLng(m_accSettings(0))
        End If
    End Sub

    ''' <summary>
    ''' Creates the brush for a gradient style number over the box frx, fry, frw, frh: 0 solid col1;
    ''' 1 to 4 linear from col1 to col2 horizontally, vertically and along the two diagonals; 5
    ''' radial with col1 at the centre. Any other number returns Nothing. Callers pass settings
    ''' text, converted to the number on the call, and dispose the brush.
    ''' </summary>
    Private Function GetBrush(ByVal GradientStyle As Integer,
                          ByVal col1 As System.Drawing.Color,
                          ByVal col2 As System.Drawing.Color,
                          ByVal frx As Integer, ByVal fry As Integer,
                          ByVal frw As Integer, ByVal frh As Integer) As Brush
        Dim b As Brush = Nothing
        Dim pb As Drawing2D.PathGradientBrush
        Dim lb As Drawing2D.LinearGradientBrush
        Select Case GradientStyle
            Case 0
                ' solid
                b = New SolidBrush(col1)
            Case 1
                'linear horz
                lb = New Drawing2D.LinearGradientBrush(New Point(frx, fry), New Point(frx + frw, fry), col1, col2)
                lb.GammaCorrection = True
                b = lb
            Case 2
                'linear vert
                lb = New Drawing2D.LinearGradientBrush(New Point(frx, fry), New Point(frx, fry + frh), col1, col2)
                lb.GammaCorrection = True
                b = lb
            Case 3
                ' diag left up -> right down
                lb = New Drawing2D.LinearGradientBrush(New Point(frx, fry), New Point(frx + frw, fry + frh), col1, col2)
                lb.GammaCorrection = True
                b = lb
            Case 4
                'diag left down -> right up
                lb = New Drawing2D.LinearGradientBrush(New Point(frx, fry + frh), New Point(frx + frw, fry), col1, col2)
                lb.GammaCorrection = True
                b = lb
            Case 5
                Dim path As New Drawing2D.GraphicsPath()
                Dim R As Double
                ' The radius is half the box's diagonal, so the circle reaches every corner: a 150
                ' by 27 box gives about 76.2.
                R = Math.Sqrt((frw * frw / 4) + (frh * frh / 4))
                path.AddEllipse(New Rectangle(frx, fry, 2 * R, 2 * R))
                pb = New Drawing2D.PathGradientBrush(path)
                pb.CenterColor = col1
                pb.SurroundColors = {col2}
                Dim p As New PointF
                p = pb.CenterPoint
                p.X = frx + R
                p.Y = fry + R
                pb.CenterPoint = p
                ' The shift moves the circle's centre from frx+R, fry+R to the box centre; for a
                ' 150 by 27 box at the origin it is about -1.2, -62.7.
                p.X = frw / 2 - R
                p.Y = frh / 2 - R

                pb.TranslateTransform(p.X, p.Y)
                b = pb
        End Select

        Return b
    End Function

    Public Overrides Function GetInfo() As String
        ' Pushes the titles onto the child canvases and returns no text.
        Me.SetTitles()
        Return ""

    End Function

    Public Overrides Sub ReGenerate()
        ' Relayout after a structural change: stack the canvases under the bars, copy titles onto
        ' them, then let the kernel reflect the new size and reposition floating boxes.
        Me.maximizeChildren()
        SetTitles()
        m_kernel.ReflectSizeChange(ObjectName)
        m_kernel.PlaceFloatingBoxs()
    End Sub

    ''' <summary>
    ''' Gives every child canvas the same box: x 1, top below all bars, width 3 less than the
    ''' accordion and the remaining height. Example: three tabs, m_tSize 8 and height 400 give top
    ''' 3*28+2 = 86 and height 400-86-1 = 313, the content height Draw computes. Since the canvases
    ''' overlap, edit visibility set by selectTab decides which one shows.
    ''' </summary>
    Public Sub maximizeChildren()
        Dim nbTab As Integer = m_objectwrp.ChildCount
        Dim barHeight As Integer = (m_tSize + 1) * 3
        Dim top As Integer = nbTab * (barHeight + 1) + 2
        Dim height As Integer = m_objectwrp.h - top - 1
        Dim childListName() As String
        m_objectwrp.GetChildsName(childListName)
        For i As Integer = 0 To childListName.Length() - 1
            Dim objChildName As String = childListName(i)
            Dim ofd As LMHypKernelWrp11.CLMObject = Nothing
            m_kernel.GetObjectFromName(objChildName, ofd)
            If ofd IsNot Nothing Then
                ofd.SetXYWH(1, top, m_objectwrp.w - 3, height, True)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Sets each child canvas's m_Title from m_titles at the same index; every child needs a title
    ''' and must be a canvas managed object.
    ''' </summary>
    Private Sub SetTitles()
        Dim manageKernel As KernManage.CKernelManage = New KernManage.CKernelManage()
        Dim mdcanvas As LMCanvas.OBJCanvas = Nothing
        Dim childNames() As String
        m_objectwrp.GetChildsName(childNames)
        For i As Integer = 0 To childNames.Length - 1
            Dim objname As String = childNames(i)
            Dim ofd As LMHypKernelWrp11.CLMObject = Nothing
            m_kernel.GetObjectFromName(objname, ofd)
            mdcanvas = manageKernel.GetManageObjectFromName(m_kernel, childNames(i))
            mdcanvas.m_Title = m_titles(i)
        Next
    End Sub

    'Select object named tabObjName(string).Then unselect the other object
    Public Sub selectTab(ByVal tabObjName As String)
        ' Makes the named child the only edit-visible section and the kernel's active parent,
        ' hiding every other child. A name the kernel cannot resolve changes nothing.
        Dim selel As LMHypKernelWrp11.CLMObject = Nothing
        Dim seltab As LMHypKernelWrp11.CLMObject = Nothing
        ' getSelectedTabName returns the first edit-visible child, so the check compares against
        ' that one only.
        If tabObjName = getSelectedTabName() Then
            Return
        End If
        m_kernel.GetObjectFromName(tabObjName, selel)
        If selel IsNot Nothing Then
            ' set as edit visible !
            m_kernel.SetEditVisibleStateToObject(tabObjName, 1)
            m_kernel.ActiveParent = tabObjName
            Dim listOfTabName() As String
            m_objectwrp.GetChildsName(listOfTabName)
            For Each tabname In listOfTabName
                If (tabname <> tabObjName) Then
                    m_kernel.GetObjectFromName(tabname, seltab)
                    If seltab IsNot Nothing Then
                        m_kernel.SetEditVisibleStateToObject(tabname, 0)
                    End If
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Adds three locked canvases as sections, each titled from the RES_SECTION resource plus the
    ''' loop number, so the titles are numbered 1, 2 and 3 on every call. m_code is rebuilt after
    ''' each one so its count and titles stay in step. If the kernel cannot resolve a new canvas, it
    ''' exits before ReGenerate and selection.
    ''' </summary>
    Public Sub AddNewTab()
        Dim firstAdded As String = Nothing
        For i As Integer = 0 To 2
            Dim strBackgroundCanvas As String = m_kernel.AddObjectNoDlgDim0("LMCanvas")  ' only one canvas added
            If (firstAdded = Nothing) Then
                firstAdded = strBackgroundCanvas
            End If
            Dim o As LMHypKernelWrp11.CLMObject = Nothing
            m_kernel.GetObjectFromName(strBackgroundCanvas, o)
            If o Is Nothing Then
                Exit Sub
            End If
            Me.m_objectwrp.AddChild(strBackgroundCanvas)
            o.Lock = True
            m_titles.Add(m_ResMan.GetString("RES_SECTION") + " " + (i + 1).ToString)
            BuildM_Code()
        Next
        Me.ReGenerate()
        m_kernel.SetEditVisibleStateToObject(firstAdded, 0)
        selectTab(firstAdded)
    End Sub

    'Get Selected Tab(1st visible canvas) Object Name. Return empty string if not found
    Public Function getSelectedTabName() As String
        Dim listColl() As String
        m_objectwrp.GetChildsName(listColl)
        For Each col In listColl
            Dim obC As LMHypKernelWrp11.CLMObject = Nothing
            m_kernel.GetObjectFromName(col, obC)
            ' The first edit-visible child wins if more than one is visible.
            If obC.IsEditVisible() Then
                Return col
            End If
        Next
        Return ""
    End Function

    'Return index of Selected Tab. Return -1 if not found.
    Public Function getSelectedTabIndex() As Integer
        Dim listColl() As String
        m_objectwrp.GetChildsName(listColl)
        ' The index is the position in the child name list, the order Draw, SetTitles and the
        ' export use for titles.
        For colIndex As Integer = 0 To listColl.Length - 1
            Dim col As String = listColl(colIndex)
            Dim obC As LMHypKernelWrp11.CLMObject = Nothing
            m_kernel.GetObjectFromName(col, obC)
            If obC.IsEditVisible() Then
                Return colIndex
            End If
        Next
        Return -1
    End Function

    ''' <summary>
    ''' After the base applies its own properties, six optional keys replace the passive, active and
    ''' hover colour pairs in settings one to six; the title size and gradient styles stay. A
    ''' failure while reading keeps the keys already applied and skips the rest.
    ''' </summary>
    Protected Overrides Sub ApplyPropertyBagToObject(ByRef jsonDataContent As JsonData)
        MyBase.ApplyPropertyBagToObject(jsonDataContent)
        Try
            If (jsonDataContent.ContainsKey("BackgroundColor1p")) Then m_accSettings(1) = jsonDataContent("BackgroundColor1p")
            If (jsonDataContent.ContainsKey("BackgroundColor2p")) Then m_accSettings(2) = jsonDataContent("BackgroundColor2p")
            If (jsonDataContent.ContainsKey("BackgroundColor1a")) Then m_accSettings(3) = jsonDataContent("BackgroundColor1a")
            If (jsonDataContent.ContainsKey("BackgroundColor2a")) Then m_accSettings(4) = jsonDataContent("BackgroundColor2a")
            If (jsonDataContent.ContainsKey("BackgroundColor1h")) Then m_accSettings(5) = jsonDataContent("BackgroundColor1h")
            If (jsonDataContent.ContainsKey("BackgroundColor2h")) Then m_accSettings(6) = jsonDataContent("BackgroundColor2h")

        Catch
        End Try
        ' m_code carries the colours to the panel and the export, which reparse it.
        BuildM_Code()
    End Sub
End Class
