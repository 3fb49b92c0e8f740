' Holds the accordion's shared state: the serialized m_code text and the title, size, font and
' style fields it is built from, a queue of old-format page paths, icons and a resource manager.
Imports System.Resources
Imports LMCanvas
Imports LMUtilRes11

Partial Public Class OBJAccordion
    Inherits KernelManageObject.CLMManageObject

    Public m_tSize As Long
    Public m_clf As LMUtilRes11.CLogFont
    Public m_code As String = ""
    Public m_titles As New ArrayList()
    Public m_accSettings() As String
    Public m_font() As String
    Public m_style() As String
    Public m_height As Integer
    Public m_width As Integer
    Public m_ListLoadOldAcc As Collection = New Collection()
    Public m_CollapsedAtStart As Boolean
    'Icon Variable
    Public m_bmpDraw As Bitmap
    Public m_bmpThumbnail As Bitmap
    Dim m_ResMan As ResourceManager = New ResourceManager("IxviRo.strings",
                        MyBase.GetType().Assembly)
    ''' <summary>
    ''' Set while OnActivated converts queued pages, so a nested activation returns at once.
    ''' </summary>
    Private inActivate As Boolean = False

    Public ReadOnly Property m_objectwrp As LMHypKernelWrp11.CLMObject
        Get
            Return CType(m_privateobjectwrp, LMHypKernelWrp11.CLMObject)
        End Get
    End Property
End Class
