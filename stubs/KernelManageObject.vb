' Stand-in for the host program (namespace KernelManageObject): the base of every object's manage
' class, with the host's plain behaviour where an object does not override it.
Imports LitJson
Imports LMHypKernelWrp11

Namespace KernelManageObject
    Public Class CLMManageObject
        Public m_privateobjectwrp As Object
        Public m_netcomclass As Object
        ''' <summary>Settings panels, one per kind of object (dllname), shared by all objects.</summary>
        Public Shared m_tabelems As New Dictionary(Of String, Object)
        Public SupportsApparition As Boolean

        Protected ReadOnly Property Wrapper As CLMObject
            Get
                Return CType(m_privateobjectwrp, CLMObject)
            End Get
        End Property

        Public Overridable Function OnActivated() As Boolean
            Return False
        End Function

        Public Overridable Sub Init(objet As Object)
            m_privateobjectwrp = objet
        End Sub

        Public Overridable Sub Destroy()
        End Sub

        Public Overridable Sub ShowTabElement(tab As TabPage)
        End Sub

        Public Overridable ReadOnly Property ObjectName As String
            Get
                Return Wrapper.objectname
            End Get
        End Property

        Public Overridable Sub GetAnchorFlags(ByRef bMove As Boolean, ByRef bForceProportional As Boolean, ByRef bLeft As Boolean, ByRef bTop As Boolean, ByRef bRight As Boolean, ByRef bBottom As Boolean)
            bMove = True
        End Sub

        Public Overridable Function SetPageMarkerTag() As String
            Return ""
        End Function

        Public Overridable Function Save(fio As KernFileIO.KernFileIO) As Boolean
            Return True
        End Function

        Public Overridable Function Load(fio As KernFileIO.KernFileIO) As Boolean
            Return True
        End Function

        Public Overridable Sub Draw(graf As Graphics, xi As Integer, yi As Integer, wi As Integer, hi As Integer)
        End Sub

        Public Overridable Sub DrawThumbnail(graf As Graphics, wi As Integer, hi As Integer)
        End Sub

        Public Overridable Sub GetDefaultWH(ByRef w As Integer, ByRef h As Integer)
            w = 100
            h = 100
        End Sub

        ''' <summary>Writes the object's own rule, and the frame's when there is one.</summary>
        Public Overridable Function ExportCSSObject(fio As KernFileIO.KernFileIO, strCSSObj As String, strCSSFrame As String, userid As String, zindex As Integer, visible As Boolean, x As Integer, y As Integer, w As Integer, h As Integer) As Boolean
            fio.WriteString(strCSSObj)
            If strCSSFrame <> "" Then fio.WriteString(strCSSFrame)
            Return True
        End Function

        Public Overridable Function ExportHTMLLayoutObjectPre(fio As KernFileIO.KernFileIO, strFrameStart As String, strFrameEnd As String, alt As String, userid As String, ByRef tab As Integer) As Boolean
            fio.WriteString("<div id='" & userid & "'>")
            Return True
        End Function

        Public Overridable Function ExportHTMLLayoutObjectNext(fio As KernFileIO.KernFileIO, strFrameEnd As String, ByRef tab As Integer) As Boolean
            fio.WriteString("</div>")
            Return True
        End Function

        Public Overridable Function ExportDHTMLOtherScriptNext(fio As KernFileIO.KernFileIO, zindex As Integer, fiojs As KernFileIO.KernFileIO) As Boolean
            Return True
        End Function

        Public Overridable Function ExportToDHTML(fio As KernFileIO.KernFileIO, userid As String, strBaseParam As String) As Boolean
            Return True
        End Function

        Public Overridable Function GetPresetName() As String
            Return Wrapper.dllname
        End Function

        Public Overridable Function GetPropertyClass() As Object
            Return m_netcomclass
        End Function

        Public Overridable Sub SetTabOptions(tab As Object)
            tab.Init(Wrapper, GetPresetName())
        End Sub

        Public Overridable Sub SetTabPosition(tab As Object)
            tab.InitTP(Wrapper, True, True, True, True, True, True, True, True, True)
        End Sub

        Public Overridable Sub CopyFrom(obj As CLMManageObject)
        End Sub

        Public Overridable Function WantLink() As Integer
            Return 1
        End Function

        Public Overridable Function WantDefaultMouseEvents() As Boolean
            Return True
        End Function

        Public Overridable Function WantDefaultVisualActions() As Boolean
            Return True
        End Function

        Public Overridable Function WantDefaultControlBarActions() As Boolean
            Return True
        End Function

        Public Overridable Function GetInfo() As String
            Return ""
        End Function

        Public Overridable Sub ReGenerate()
        End Sub

        Protected Overridable Sub ApplyPropertyBagToObject(ByRef jsonDataContent As JsonData)
        End Sub

        ''' <summary>The host's entry for a style bag: a JSON text handed to the object.</summary>
        Public Sub ApplyPropertyBag(json As String)
            Dim bag As JsonData = JsonMapper.ToObject(json)
            ApplyPropertyBagToObject(bag)
        End Sub

        ''' <summary>The object's padding declarations; stand-in objects have none.</summary>
        Public Function GetPaddingCSSString() As String
            Return ""
        End Function
    End Class
End Namespace
