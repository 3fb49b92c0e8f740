' The start: a short editor window doing the host's part. It loads the plug-in into the host
' stand-in (stubs/), shows the page view, the selected object's settings panel, tabs and property
' grid.
Public Class MainForm
    Inherits Form

    ''' <summary>
    ''' The one kernel for the whole run, shared with Main; it holds the page's objects and the
    ''' current selection that SelectObject and PaintPage read.
    ''' </summary>
    Private ReadOnly m_kernel As CLMKernel
    Private ReadOnly m_view As New PageView With {.Dock = DockStyle.Fill, .BackColor = Color.White}
    Private ReadOnly m_tabs As New TabControl With {.Dock = DockStyle.Fill}
    ''' <summary>
    ''' Emptied and refilled by SelectObject through the object's ShowTabElement each time the
    ''' selection changes.
    ''' </summary>
    Private ReadOnly m_settings As New TabPage("Settings") With {.AutoScroll = True}
    ''' <summary>
    ''' Two panels of the same type: on each selection this one goes to SetTabOptions and the next
    ''' one to SetTabPosition.
    ''' </summary>
    Private ReadOnly m_options As New LMWebCreatorKernelRes11.LMTabGeneral With {.Dock = DockStyle.Fill}
    Private ReadOnly m_position As New LMWebCreatorKernelRes11.LMTabGeneral With {.Dock = DockStyle.Fill}
    Private ReadOnly m_grid As New PropertyGrid With {.Dock = DockStyle.Bottom, .Height = 120}
    Private ReadOnly m_thumb As New PictureBox With {.Size = New Size(48, 48)}
    ''' <summary>
    ''' Placed at left 56, just past the 48-pixel thumbnail.
    ''' </summary>
    Private ReadOnly m_info As New Label With {.AutoSize = True, .Left = 56, .Top = 16}

    ''' <summary>Example.exe [page-file] [--save FILE] [--export FILE.html]: with --save or --export
    ''' the page is written and the program ends without a window.</summary>
    Public Shared Sub Main(args() As String)
        Dim kernel As New CLMKernel()
        Dim pageFile As String = Nothing, saveTo As String = Nothing, exportTo As String = Nothing
        ' "--save" and "--export" each take the following argument as their file; any other
        ' argument becomes the page file, so the last one wins.
        For i As Integer = 0 To args.Length - 1
            Select Case args(i)
                Case "--save" : i += 1 : saveTo = args(i)
                Case "--export" : i += 1 : exportTo = args(i)
                Case Else : pageFile = args(i)
            End Select
        Next
        ' With no page file the run starts on a page holding one new accordion; otherwise OpenPage
        ' first empties the kernel and then reads the file.
        If pageFile Is Nothing Then InsertAccordion(kernel) Else kernel.OpenPage(pageFile)
        If saveTo IsNot Nothing OrElse exportTo IsNot Nothing Then
            ' The page is drawn once, as the window would show it before a save.
            kernel.DrawPage(Graphics.FromImage(New Bitmap(1, 1)))
            ' When both flags are given, the page is saved before it is exported, and the window
            ' never opens.
            If saveTo IsNot Nothing Then kernel.SavePage(saveTo)
            If exportTo IsNot Nothing Then kernel.ExportPage(exportTo)
            Return
        End If
        Application.EnableVisualStyles()
        Application.Run(New MainForm(kernel))
    End Sub

    ''' <summary>
    ''' Builds the menus, the three tabs and the layout, then hooks clicks, painting and kernel
    ''' changes to the view.
    ''' </summary>
    Public Sub New(kernel As CLMKernel)
        m_kernel = kernel
        Text = "Page editor (example host)"
        Size = New Size(1240, 790)
        Dim menu As New MenuStrip()
        Dim file As New ToolStripMenuItem("&File")
        file.DropDownItems.Add("&New page", Nothing, Sub() NewPage())
        file.DropDownItems.Add("&Open...", Nothing, Sub() OpenPage())
        file.DropDownItems.Add("&Save...", Nothing, Sub() SavePage())
        file.DropDownItems.Add("&Export HTML...", Nothing, Sub() ExportPage())
        file.DropDownItems.Add("E&xit", Nothing, Sub() Close())
        Dim edit As New ToolStripMenuItem("&Edit")
        edit.DropDownItems.Add("&Insert accordion", Nothing, Sub() SelectObject(InsertAccordion(m_kernel)))
        ' Acts only when something is selected, then selects the copy that DuplicateObject places
        ' to the right of the original.
        edit.DropDownItems.Add("&Duplicate", Nothing, Sub() If m_kernel.Selected IsNot Nothing Then SelectObject(m_kernel.DuplicateObject(m_kernel.Selected)))
        edit.DropDownItems.Add("Apply style &bag...", Nothing, Sub() ApplyStyleBag())
        edit.DropDownItems.Add("&Page-based dialog...", Nothing, Sub() OpenPageBasedDialog())
        menu.Items.AddRange({file, edit})

        Dim optionsPage As New TabPage("Options")
        optionsPage.Controls.Add(m_options)
        Dim positionPage As New TabPage("Position")
        positionPage.Controls.Add(m_position)
        m_tabs.TabPages.AddRange({m_settings, optionsPage, positionPage})
        Dim header As New Panel With {.Dock = DockStyle.Top, .Height = 52}
        header.Controls.AddRange({m_thumb, m_info})
        Dim right As New Panel With {.Dock = DockStyle.Right, .Width = 545}
        ' Each Fill control is added first because WinForms docks the last-added control first, so
        ' the header and grid (and then the menu and right panel) take their edges and the Fill
        ' control gets the rest.
        right.Controls.AddRange({m_tabs, m_grid, header})
        Controls.AddRange({m_view, right, menu})
        MainMenuStrip = menu
        ' ObjectAt only tests top-level objects, so a click on empty page area selects Nothing and
        ' clears every panel.
        AddHandler m_view.MouseDown, Sub(s, e) SelectObject(m_kernel.ObjectAt(e.X, e.Y))
        AddHandler m_view.Paint, AddressOf PaintPage
        ' Any move, size or property change the kernel reports makes the view repaint.
        AddHandler m_kernel.Changed, AddressOf m_view.Invalidate
        SelectObject(m_kernel.Objects.FirstOrDefault())
    End Sub

    Private Sub NewPage()
        m_kernel.NewPage()
        SelectObject(Nothing)
    End Sub

    Private Sub OpenPage()
        Using dlg As New OpenFileDialog With {.Filter = "Pages (*.pag)|*.pag"}
            ' Cancelling leaves the open page and the selection as they were.
            If dlg.ShowDialog() <> DialogResult.OK Then Return
            m_kernel.OpenPage(dlg.FileName)
        End Using
        SelectObject(m_kernel.Objects.FirstOrDefault())
    End Sub

    Private Sub SavePage()
        ' PagePath is Nothing for a new page; SavePage sets it, so later saves offer the same
        ' file.
        Using dlg As New SaveFileDialog With {.Filter = "Pages (*.pag)|*.pag", .FileName = m_kernel.PagePath}
            If dlg.ShowDialog() = DialogResult.OK Then m_kernel.SavePage(dlg.FileName)
        End Using
    End Sub

    Private Sub ExportPage()
        Using dlg As New SaveFileDialog With {.Filter = "HTML (*.html)|*.html"}
            ' The kernel writes the HTML file and, beside it, a .css and a .js file with the same
            ' base name.
            If dlg.ShowDialog() = DialogResult.OK Then m_kernel.ExportPage(dlg.FileName)
        End Using
    End Sub

    ''' <summary>Hands a JSON style bag to the selected object.</summary>
    Private Sub ApplyStyleBag()
        If m_kernel.Selected Is Nothing Then Return
        Using dlg As New OpenFileDialog With {.Filter = "Style bags (*.json)|*.json"}
            If dlg.ShowDialog() <> DialogResult.OK Then Return
            ' The JSON is parsed and handed to the object's ApplyPropertyBagToObject override; the
            ' base version of that method ignores it.
            m_kernel.Selected.Manage.ApplyPropertyBag(IO.File.ReadAllText(dlg.FileName))
        End Using
        ' Selecting the object again rebuilds the panels, grid, thumbnail and info from its new
        ' values.
        SelectObject(m_kernel.Selected)
    End Sub

    ''' <summary>Opens the page-based dialog, as the host once did, on the selected accordion when it
    ''' has no sections, else on a new one without sections.</summary>
    Private Sub OpenPageBasedDialog()
        Dim o As CLMObject = m_kernel.Selected
        ' The selection is reused only when it is an IxviRo object with no children; otherwise a
        ' new one is inserted without AddNewTab, so it has no sections.
        If o Is Nothing OrElse o.dllname <> "IxviRo" OrElse o.ChildCount() > 0 Then o = m_kernel.InsertObject("IxviRo")
        ' The cast requires that the object's manage class is IxviRo.OBJAccordion; the Using block
        ' disposes the dialog after it closes.
        Using dlg As New IxviRo.TabAccordions(CType(o.Manage, IxviRo.OBJAccordion), o)
            dlg.ShowDialog(Me)
        End Using
        SelectObject(o)
    End Sub

    ''' <summary>The host's insert: the object through the plug-in loading, then its three sections.</summary>
    Private Shared Function InsertAccordion(kernel As CLMKernel) As CLMObject
        Dim o As CLMObject = kernel.InsertObject("IxviRo")
        CType(o.Manage, IxviRo.OBJAccordion).AddNewTab()
        Return o
    End Function

    ''' <summary>Shows the object's settings panel, tabs, property grid, thumbnail and info.</summary>
    Private Sub SelectObject(o As CLMObject)
        ' The old selection and panels are cleared first, so passing Nothing leaves an empty
        ' editor and nothing from the previous object remains.
        m_kernel.UnSelectAll()
        m_settings.Controls.Clear()
        m_grid.SelectedObject = Nothing
        m_info.Text = ""
        m_thumb.Image = Nothing
        If o IsNot Nothing Then
            ' Selection goes through the kernel's name lookup, so Selected becomes the object
            ' registered under that name.
            m_kernel.SelectObjectByName(o.objectname)
            o.Manage.SetTabOptions(m_options)
            o.Manage.SetTabPosition(m_position)
            ' An accordion without sections is page-based: its dialog edits it, not the panel.
            If o.ChildCount() > 0 Then o.Manage.ShowTabElement(m_settings)
            m_grid.SelectedObject = o.Manage.GetPropertyClass()
            ' The bitmap takes the PictureBox size, 48 by 48, and the object draws itself scaled
            ' to it.
            Dim bmp As New Bitmap(m_thumb.Width, m_thumb.Height)
            Using g As Graphics = Graphics.FromImage(bmp)
                o.Manage.DrawThumbnail(g, bmp.Width, bmp.Height)
            End Using
            m_thumb.Image = bmp
            ' In the base class GetPresetName returns the dllname, so an IxviRo object named
            ' IxviRo1 with no override shows "IxviRo IxviRo1" followed by its info.
            m_info.Text = o.Manage.GetPresetName() & " " & o.objectname & " " & o.Manage.GetInfo()
        End If
        ' Repaints so the dashed outline follows the new selection.
        m_view.Invalidate()
    End Sub

    Private Sub PaintPage(sender As Object, e As PaintEventArgs)
        ' The page is painted first so the selection outline is drawn over it.
        m_kernel.DrawPage(e.Graphics)
        Dim s As CLMObject = m_kernel.Selected
        If s IsNot Nothing Then
            Using p As New Pen(Color.Blue) With {.DashStyle = Drawing2D.DashStyle.Dash}
                ' The outline leaves a 2-pixel margin on every side: for x 20 and w 100 the object
                ' covers pixels 20 to 119, and the rectangle runs from 18 with width 103, so its
                ' right edge falls at 121.
                e.Graphics.DrawRectangle(p, s.x - 2, s.y - 2, s.w + 3, s.h + 3)
            End Using
        End If
    End Sub

    ''' <summary>A page view that paints without flicker.</summary>
    Private Class PageView
        Inherits Panel
        Public Sub New()
            ' Painting into a back buffer stops the page flickering on each Invalidate.
            DoubleBuffered = True
        End Sub
    End Class
End Class
