' Presents an accordion object's settings in a property grid, keeping the base object and the
' accordion wrapper given to the constructor. Inherited link, tooltip, rollover and event members
' are hidden, and one option edits the accordion's collapsed-at-start flag with undo support.
Option Strict Off
Option Explicit On
Imports LMWebCreatorKernelRes11
Imports LMHypKernelWrp11
Public Class AccordionPropertyClass
    Inherits ClassBasePropertiesObject

    Private m_Accordion As OBJAccordion = Nothing

    Public Sub New(ByVal objet As CLMObject, ByVal manobjet As KernelManageObject.CLMManageObject)
        MyBase.SetObjectBase(objet)
        ' With Option Strict Off, this assignment converts the manager object to OBJAccordion at
        ' run time.
        m_Accordion = manobjet
    End Sub

#Region "Properties"

    ''' <summary>
    ''' Shadows plus Browsable(False) hides the inherited member from the grid while still returning
    ''' the base value.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    Public Shadows ReadOnly Property Link() As CLink
        Get
            Return MyBase.Link
        End Get
    End Property

    <System.ComponentModel.Browsable(False)> _
    Public Shadows ReadOnly Property ToolTip() As String
        Get
            Return MyBase.ToolTip
        End Get
    End Property

    <System.ComponentModel.Browsable(False)> _
   Public Shadows ReadOnly Property RollOver() As String
        Get
            Return MyBase.RollOver
        End Get
    End Property

    <System.ComponentModel.Browsable(False)> _
    Public Shadows ReadOnly Property Event_Action() As String
        Get
            Return MyBase.Event_Action
        End Get
    End Property

#End Region


#Region "GROUPE OPTION"

    <GlobalizedCategoryAttribute("CAT_OPTIONS")> _
    <System.ComponentModel.TypeConverter(GetType(TrueFalseConverter))> _
    Public Property CollapsedAtStart() As Boolean
        Get
            Return m_Accordion.m_CollapsedAtStart
        End Get
        Set(ByVal Value As Boolean)
            Try
                ' The undo entry is recorded before the change; if recording throws, the
                ' assignment is skipped and no error reaches the caller.
                m_kernel.PushUndoModifyObject(m_object, True)
                m_Accordion.m_CollapsedAtStart = Value
            Catch ex As Exception
            End Try
        End Set
    End Property

#End Region

End Class
