' Stand-in for the host program (namespace LMHypKernelWrp11): the page's object tree and the
' kernel calls the plug-in makes, plus the host's own part that the example needs (inserting and
' drawing objects). It is not the host; undo and selection events do nothing here.
Imports System.Reflection

Namespace LMHypKernelWrp11

    ''' <summary>One object of the page: its place relative to its parent, its children in order.</summary>
    Public Class CLMObject
        Public x As Integer, y As Integer, w As Integer, h As Integer
        Public Lock As Boolean
        Public IsInitialyVisible As Boolean = True
        Public dllname As String
        Public objectname As String
        Public Parent As CLMObject
        Public ReadOnly Children As New List(Of CLMObject)
        Public Manage As KernelManageObject.CLMManageObject
        Friend EditVisible As Boolean = True
        Friend Kernel As CLMKernel

        Public Sub GetKernel(ByRef k As CLMKernel)
            k = Kernel
        End Sub

        ''' <summary>Moves the named object from where it stands to the end of this object's children.</summary>
        Public Sub AddChild(name As String)
            Dim o As CLMObject = Nothing
            Kernel.GetObjectFromName(name, o)
            Kernel.Siblings(o).Remove(o)
            Children.Add(o)
            o.Parent = Me
        End Sub

        Public Function ChildCount() As Integer
            Return Children.Count
        End Function

        Public Sub GetChildsName(ByRef names() As String)
            names = Children.Select(Function(c) c.objectname).ToArray()
        End Sub

        Public Sub SetXYWH(nx As Integer, ny As Integer, nw As Integer, nh As Integer, b As Boolean)
            x = nx : y = ny : w = nw : h = nh
        End Sub

        Public Function IsEditVisible() As Boolean
            Return EditVisible
        End Function
    End Class

    Public Class CLMKernel
        Public Const HostVersion As String = "10.2.0.0"
        ''' <summary>The page's top-level objects, in order.</summary>
        Public ReadOnly Objects As New List(Of CLMObject)
        Public ReadOnly UndoSteps As New List(Of String)
        Public Selected As CLMObject
        Public ActiveParent As String
        ''' <summary>The page file; its folder is the site folder.</summary>
        Public PagePath As String
        Public Shared ReadOnly Palette As New Dictionary(Of String, Color) From {
            {"GlobalColor1", Color.FromArgb(58, 110, 165)}, {"GlobalColor2", Color.FromArgb(165, 200, 235)},
            {"GlobalSelect", Color.FromArgb(240, 168, 48)}, {"GlobalRollover", Color.FromArgb(245, 210, 140)},
            {"Color1", Color.Black}, {"Color2", Color.White}, {"Color3", Color.FromArgb(192, 57, 43)},
            {"Color4", Color.FromArgb(39, 174, 96)}, {"Color5", Color.FromArgb(41, 128, 185)},
            {"Color6", Color.FromArgb(142, 68, 173)}, {"Color7", Color.FromArgb(127, 140, 141)},
            {"Color8", Color.FromArgb(241, 196, 15)}}
        Private ReadOnly m_byName As New Dictionary(Of String, CLMObject)(StringComparer.OrdinalIgnoreCase)
        Private m_pageVersion As Double = VersionStringToDouble(HostVersion)
        Private m_htmlName As String = ""

        ''' <summary>Empties the page: the host has one kernel, for the page that is open.</summary>
        Public Sub NewPage()
            For Each o In Objects.ToArray()
                Delete(o)
            Next
            PagePath = Nothing
            Selected = Nothing
            m_pageVersion = VersionStringToDouble(HostVersion)
        End Sub

        ''' <summary>Raised on the change calls, so that a view can repaint.</summary>
        Public Event Changed()

        Public Sub GetObjectFromName(name As String, ByRef obj As CLMObject)
            obj = Nothing
            If name IsNot Nothing Then m_byName.TryGetValue(name, obj)
        End Sub

        Friend Function Siblings(o As CLMObject) As List(Of CLMObject)
            Return If(o.Parent Is Nothing, Objects, o.Parent.Children)
        End Function

        ''' <summary>Makes an object of that kind at the page's top level and answers its new name.</summary>
        Public Function AddObjectNoDlgDim0(dllname As String) As String
            Dim i As Integer = 1
            While m_byName.ContainsKey(dllname & i)
                i += 1
            End While
            Return CreateObject(dllname, dllname & i, Nothing).objectname
        End Function

        Private Function CreateObject(dllname As String, name As String, parent As CLMObject) As CLMObject
            Dim o As New CLMObject With {.dllname = dllname, .objectname = name, .Kernel = Me, .Parent = parent}
            m_byName(name) = o
            Siblings(o).Add(o)
            Select Case dllname
                Case "LMCanvas" : o.Manage = New LMCanvas.OBJCanvas()
                Case "LMIFRAME" : o.Manage = New LMIFrame.OBJIFrame()
                Case Else
                    ' A plug-in: the manage class found in the assembly of that name.
                    Dim t As Type = Assembly.Load(dllname).GetTypes().First(
                        Function(c) c.IsSubclassOf(GetType(KernelManageObject.CLMManageObject)))
                    o.Manage = CType(Activator.CreateInstance(t), KernelManageObject.CLMManageObject)
            End Select
            o.Manage.Init(o)
            Return o
        End Function

        ''' <summary>The host's insert: a new object of that kind, sized by GetDefaultWH.</summary>
        Public Function InsertObject(dllname As String) As CLMObject
            Dim o As CLMObject = Nothing
            GetObjectFromName(AddObjectNoDlgDim0(dllname), o)
            Dim l, t, w, h As Integer
            o.Manage.GetDefaultWH(w, h)
            GetDefaultPosition(l, t, w, h)
            o.SetXYWH(l, t, w, h, True)
            Return o
        End Function

        ''' <summary>The host's duplicate: a new object of the same kind beside the original, with copies
        ''' of its children, then CopyFrom.</summary>
        Public Function DuplicateObject(o As CLMObject) As CLMObject
            Dim copy As CLMObject = CopyTree(o, Nothing)
            copy.x = o.x + o.w + 10
            Return copy
        End Function

        Private Function CopyTree(o As CLMObject, parent As CLMObject) As CLMObject
            Dim c As CLMObject = Nothing
            GetObjectFromName(AddObjectNoDlgDim0(o.dllname), c)
            If parent IsNot Nothing Then parent.AddChild(c.objectname)
            c.SetXYWH(o.x, o.y, o.w, o.h, False)
            c.EditVisible = o.EditVisible
            c.Lock = o.Lock
            For Each child In o.Children
                CopyTree(child, c)
            Next
            c.Manage.CopyFrom(o.Manage)
            Return c
        End Function

        Public Sub FindColorInPalette(name As String, ByRef a As Double, ByRef r As Integer, ByRef g As Integer, ByRef b As Integer, ByRef alpha As Integer, index As Integer)
            Dim c As Color = ColorOf(name)
            a = c.A / 255.0 : r = c.R : g = c.G : b = c.B : alpha = c.A
        End Sub

        ''' <summary>A palette name or "#RRGGBB".</summary>
        Public Shared Function ColorOf(name As String) As Color
            Dim c As Color
            If Palette.TryGetValue(name, c) Then Return c
            Return ColorTranslator.FromHtml(name)
        End Function

        Public Sub RaiseEventObjectMoved(n As Integer)
            RaiseEvent Changed()
        End Sub

        Public Sub ReflectSizeChange(name As String)
            RaiseEvent Changed()
        End Sub

        Public Sub ReflectPropertyChange(name As String)
            RaiseEvent Changed()
        End Sub

        Public Sub PlaceFloatingBoxs()
        End Sub

        Public Sub PushUndoModifyObject(obj As CLMObject, b As Boolean)
            UndoSteps.Add(obj.objectname)
        End Sub

        Public Sub UndoPropertyMarkBegin(b As Boolean)
        End Sub

        Public Sub UndoPropertyMarkEnd(b As Boolean)
        End Sub

        Public Sub UndoStop()
        End Sub

        Public Sub UndoStart()
        End Sub

        Public Sub SelectObjectByName(name As String)
            GetObjectFromName(name, Selected)
        End Sub

        Public Sub UnSelectAll()
            Selected = Nothing
        End Sub

        Public Sub DeleteSelectObjets()
            If Selected IsNot Nothing Then Delete(Selected)
            Selected = Nothing
        End Sub

        Private Sub Delete(o As CLMObject)
            For Each c In o.Children.ToArray()
                Delete(c)
            Next
            o.Manage.Destroy()
            Siblings(o).Remove(o)
            m_byName.Remove(o.objectname)
        End Sub

        Public Sub SetEditVisibleStateToObject(name As String, state As Integer)
            Dim o As CLMObject = Nothing
            GetObjectFromName(name, o)
            If o IsNot Nothing Then o.EditVisible = (state <> 0)
        End Sub

        Public Sub ZorderUP(name As String)
            MoveAmongSiblings(name, -1)
        End Sub

        Public Sub ZorderDOWN(name As String)
            MoveAmongSiblings(name, 1)
        End Sub

        Private Sub MoveAmongSiblings(name As String, delta As Integer)
            Dim o As CLMObject = Nothing
            GetObjectFromName(name, o)
            Dim list As List(Of CLMObject) = Siblings(o)
            Dim i As Integer = list.IndexOf(o) + delta
            If i < 0 OrElse i >= list.Count Then Return
            list.Remove(o)
            list.Insert(i, o)
        End Sub

        Public Function SiteFolder() As String
            Return If(PagePath Is Nothing, Directory.GetCurrentDirectory(), Path.GetDirectoryName(Path.GetFullPath(PagePath)))
        End Function

        ''' <summary>A ".\name.pag" path made absolute against the site folder.</summary>
        Public Function FileToAbsolutePath(p As String) As String
            Return Path.GetFullPath(Path.Combine(SiteFolder(), p.Replace("\", "/")))
        End Function

        ''' <summary>The path relative to the HTML page being exported, with "/".</summary>
        Public Function FileToRelatifPathWeb(p As String) As String
            Dim from As New Uri(Path.GetFullPath(m_htmlName))
            Return Uri.UnescapeDataString(from.MakeRelativeUri(New Uri(Path.GetFullPath(p.Replace("\", "/")))).ToString())
        End Function

        Public Sub GetCurrentHTMLName(ByRef name As String)
            name = m_htmlName
        End Sub

        Public Function GetCurPageVersion() As Double
            Return m_pageVersion
        End Function

        ''' <summary>"10.2.0.0" gives 10002000000: each part weighs a thousand times the next.</summary>
        Public Shared Function VersionStringToDouble(s As String) As Double
            Dim v As Double = 0
            Dim parts() As String = s.Split("."c)
            For i As Integer = 0 To 3
                v = v * 1000 + If(i < parts.Length, Double.Parse(parts(i), Globalization.CultureInfo.InvariantCulture), 0)
            Next
            Return v
        End Function

        Public Sub GetDefaultPosition(ByRef left As Integer, ByRef top As Integer, ByRef w As Integer, ByRef h As Integer)
            ' Each new top-level object a little further down and right.
            left = 20 + 30 * (Objects.Count - 1)
            top = 20 + 30 * (Objects.Count - 1)
        End Sub

        Public Sub GetAppliactionLanguage(ByRef lang As String)
            lang = Globalization.CultureInfo.CurrentUICulture.Name
            If Not lang.Contains("-") Then lang = "en-US"
        End Sub

        Private Const RecordMark As String = "[OBJECT]"

        ''' <summary>The page file: the version, then for each object (parents first) its record and
        ''' what its manage object saves.</summary>
        Public Sub SavePage(file As String)
            Dim fio As New KernFileIO.KernFileIO()
            fio.WriteString(HostVersion)
            For Each o In Objects
                SaveTree(fio, o)
            Next
            IO.File.WriteAllText(file, fio.ToString())
            PagePath = file
        End Sub

        Private Sub SaveTree(fio As KernFileIO.KernFileIO, o As CLMObject)
            fio.WriteString(RecordMark & String.Join(vbTab, o.objectname, o.dllname, If(o.Parent Is Nothing, "", o.Parent.objectname),
                                                     o.x, o.y, o.w, o.h, If(o.EditVisible, 1, 0), If(o.Lock, 1, 0)))
            o.Manage.Save(fio)
            For Each c In o.Children
                SaveTree(fio, c)
            Next
        End Sub

        ''' <summary>Reads a page file back: each object is made, placed, loaded; then each is activated.
        ''' Lines that a Load left unread are passed over up to the next record.</summary>
        Public Sub OpenPage(file As String)
            NewPage()
            PagePath = file
            Dim fio As New KernFileIO.KernFileIO(IO.File.ReadAllText(file))
            Dim line As String = ""
            fio.LoadStringW(line)
            m_pageVersion = VersionStringToDouble(line)
            Dim loaded As New List(Of CLMObject)
            Try
                Do
                    fio.LoadStringW(line)
                    If Not line.StartsWith(RecordMark) Then Continue Do
                    Dim f() As String = line.Substring(RecordMark.Length).Split(ControlChars.Tab)
                    Dim parent As CLMObject = Nothing
                    GetObjectFromName(f(2), parent)
                    Dim o As CLMObject = CreateObject(f(1), f(0), parent)
                    o.SetXYWH(CInt(f(3)), CInt(f(4)), CInt(f(5)), CInt(f(6)), False)
                    o.EditVisible = (f(7) = "1")
                    o.Lock = (f(8) = "1")
                    o.Manage.Load(fio)
                    loaded.Add(o)
                Loop
            Catch ex As EndOfStreamException
            End Try
            For Each o In loaded
                o.Manage.OnActivated()
            Next
        End Sub

        ''' <summary>Exports the page: the HTML file, and beside it its CSS and script. Each object writes
        ''' its CSS (from the usual rule) and its layout around its children's; then its scripts.</summary>
        Public Sub ExportPage(htmlFile As String)
            m_htmlName = Path.GetFullPath(htmlFile)
            Dim name As String = Path.GetFileNameWithoutExtension(m_htmlName)
            Dim css As New KernFileIO.KernFileIO(), body As New KernFileIO.KernFileIO(), js As New KernFileIO.KernFileIO()
            js.WriteString("var LMObjects = []; var objindex = 0;")
            js.WriteString("function LMDiv(id) { return document.getElementById(id); }")
            ' The host's own rule: a container holds its children's absolute places.
            css.WriteString(".object-is-container{position:relative;}")
            Dim all As New List(Of CLMObject)
            For Each o In Objects
                ExportTree(o, css, body, all)
            Next
            For z As Integer = 0 To all.Count - 1
                all(z).Manage.ExportDHTMLOtherScriptNext(body, z + 1, js)
                all(z).Manage.ExportToDHTML(js, all(z).objectname, "'" & all(z).objectname & "'")
            Next
            Dim folder As String = Path.GetDirectoryName(m_htmlName)
            IO.File.WriteAllText(Path.Combine(folder, name & ".css"), css.ToString())
            IO.File.WriteAllText(Path.Combine(folder, name & ".js"), js.ToString())
            IO.File.WriteAllText(m_htmlName, String.Join(vbCrLf, "<!DOCTYPE html>", "<html><head><meta charset='utf-8'>",
                "<link rel='stylesheet' href='" & name & ".css'>", "<script src='jquery.js'></script>",
                "<script src='jquery-ui.js'></script>", "<script src='" & name & ".js'></script>", "</head><body>",
                body.ToString() & "</body></html>"))
        End Sub

        Private Sub ExportTree(o As CLMObject, css As KernFileIO.KernFileIO, html As KernFileIO.KernFileIO, all As List(Of CLMObject))
            all.Add(o)
            Dim visible As String = If(o.IsInitialyVisible, "display:block;", "display:none;")
            Dim rule As String = "#" & o.objectname & "{position:absolute;left:" & o.x & "px;top:" & o.y & "px;width:" & o.w & "px;height:" & o.h & "px;" & visible & "}"
            o.Manage.ExportCSSObject(css, rule, "", o.objectname, all.Count, o.IsInitialyVisible, o.x, o.y, o.w, o.h)
            Dim tab As Integer = 0
            o.Manage.ExportHTMLLayoutObjectPre(html, "", "", "", o.objectname, tab)
            For Each c In o.Children
                ExportTree(c, css, html, all)
            Next
            o.Manage.ExportHTMLLayoutObjectNext(html, "", tab)
        End Sub

        ''' <summary>Draws each edit-visible object at its place, children over their parent.</summary>
        Public Sub DrawPage(g As Graphics)
            For Each o In Objects.ToArray()
                DrawTree(g, o, 0, 0)
            Next
        End Sub

        Private Sub DrawTree(g As Graphics, o As CLMObject, ox As Integer, oy As Integer)
            If Not o.EditVisible Then Return
            ' Each object draws from its own origin.
            Dim state As Drawing2D.GraphicsState = g.Save()
            g.TranslateTransform(ox + o.x, oy + o.y)
            o.Manage.Draw(g, 0, 0, o.w, o.h)
            g.Restore(state)
            For Each c In o.Children.ToArray()
                DrawTree(g, c, ox + o.x, oy + o.y)
            Next
        End Sub

        ''' <summary>The topmost top-level object under the point, or Nothing.</summary>
        Public Function ObjectAt(px As Integer, py As Integer) As CLMObject
            Return Objects.LastOrDefault(Function(o) New Rectangle(o.x, o.y, o.w, o.h).Contains(px, py))
        End Function
    End Class
End Namespace
