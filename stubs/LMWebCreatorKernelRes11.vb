' Stand-in for the host program (namespace LMWebCreatorKernelRes11): the property-grid base, the
' colour, font and page choosers and the general tab that the host lends its plug-ins.
Imports System.ComponentModel
Imports LMHypKernelWrp11

Namespace LMWebCreatorKernelRes11

    ''' <summary>The base of an object's property-grid class.</summary>
    Public Class ClassBasePropertiesObject
        Protected m_kernel As CLMKernel
        Protected m_object As CLMObject

        Public Sub SetObjectBase(obj As CLMObject)
            m_object = obj
            obj.GetKernel(m_kernel)
        End Sub

        <GlobalizedCategory("CAT_LINK")>
        Public Property Link As New CLink()
        <GlobalizedCategory("CAT_LINK")>
        Public Property ToolTip As String = ""
        <GlobalizedCategory("CAT_LINK")>
        Public Property RollOver As String = ""
        <GlobalizedCategory("CAT_LINK")>
        Public Property Event_Action As String = ""
    End Class

    <TypeConverter(GetType(ExpandableObjectConverter))>
    Public Class CLink
        Public Property Url As String = ""
        Public Property Target As String = ""
    End Class

    ''' <summary>A property-grid category named by a key of the host's texts.</summary>
    Public Class GlobalizedCategoryAttribute
        Inherits CategoryAttribute

        Public Sub New(key As String)
            MyBase.New(key)
        End Sub

        Protected Overrides Function GetLocalizedString(value As String) As String
            Select Case value
                Case "CAT_OPTIONS" : Return "Options"
                Case "CAT_LINK" : Return "Link"
            End Select
            Return value
        End Function
    End Class

    ''' <summary>A Boolean shown as true / false.</summary>
    Public Class TrueFalseConverter
        Inherits BooleanConverter

        Public Overrides Function ConvertTo(context As ITypeDescriptorContext, culture As Globalization.CultureInfo, value As Object, destinationType As Type) As Object
            If destinationType Is GetType(String) AndAlso TypeOf value Is Boolean Then Return If(CBool(value), "true", "false")
            Return MyBase.ConvertTo(context, culture, value, destinationType)
        End Function
    End Class

    ''' <summary>A labelled list of the palette's colours; SettingChanged when the user picks one.</summary>
    Public Class UCLibColorCombo
        Inherits UserControl

        Public Event SettingChanged()
        Public Property CheckBoxTrans As Boolean
        Public Property HideTrans As Boolean
        Public Property NoPalette As Boolean
        Private ReadOnly m_label As New Label With {.AutoSize = True, .Top = 4}
        Private ReadOnly m_combo As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .DrawMode = DrawMode.OwnerDrawFixed}
        Private m_couleur As String = "GlobalColor1"
        Private m_setting As Boolean

        Public Sub New()
            Controls.Add(m_label)
            Controls.Add(m_combo)
            Height = 22
            AddHandler m_combo.DrawItem, AddressOf DrawSwatch
            AddHandler m_combo.SelectedIndexChanged, AddressOf Picked
        End Sub

        Public Property LabelOffsetX As Integer
            Get
                Return m_label.Left
            End Get
            Set(value As Integer)
                m_label.Left = value
            End Set
        End Property

        Public Property ComboOffsetX As Integer
            Get
                Return m_combo.Left
            End Get
            Set(value As Integer)
                m_combo.Left = value
                OnResize(EventArgs.Empty)
            End Set
        End Property

        Protected Overrides Sub OnResize(e As EventArgs)
            MyBase.OnResize(e)
            m_combo.Width = Math.Max(40, Width - m_combo.Left)
        End Sub

        Protected Overrides Sub OnTextChanged(e As EventArgs)
            MyBase.OnTextChanged(e)
            m_label.Text = Text
        End Sub

        ''' <summary>Lists the palette names, or with NoPalette the palette's colours as #RRGGBB.</summary>
        Public Sub Init(kernel As CLMKernel)
            m_setting = True
            m_combo.Items.Clear()
            For Each kv In CLMKernel.Palette
                m_combo.Items.Add(If(NoPalette, ColorTranslator.ToHtml(Color.FromArgb(kv.Value.ToArgb())), kv.Key))
            Next
            m_setting = False
            Couleur = m_couleur
        End Sub

        ''' <summary>The chosen colour: a palette name or #RRGGBB.</summary>
        Public Property Couleur As String
            Get
                Return m_couleur
            End Get
            Set(value As String)
                m_couleur = value
                m_setting = True
                If Not m_combo.Items.Contains(value) Then m_combo.Items.Add(value)
                m_combo.SelectedItem = value
                m_setting = False
            End Set
        End Property

        Private Sub Picked(sender As Object, e As EventArgs)
            If m_setting OrElse m_combo.SelectedItem Is Nothing Then Return
            m_couleur = CStr(m_combo.SelectedItem)
            RaiseEvent SettingChanged()
        End Sub

        Private Sub DrawSwatch(sender As Object, e As DrawItemEventArgs)
            e.DrawBackground()
            If e.Index < 0 Then Return
            Dim name As String = CStr(m_combo.Items(e.Index))
            Using b As New SolidBrush(CLMKernel.ColorOf(name))
                e.Graphics.FillRectangle(b, e.Bounds.X + 2, e.Bounds.Y + 2, 16, e.Bounds.Height - 4)
            End Using
            TextRenderer.DrawText(e.Graphics, name, e.Font, New Point(e.Bounds.X + 22, e.Bounds.Y + 1), e.ForeColor)
        End Sub
    End Class

    ''' <summary>The host's font and colour choice, through the Windows Forms FontDialog.</summary>
    Public Class FormChooseFont
        Public Sub New(kernel As CLMKernel)
        End Sub

        ''' <summary>Shows the dialog on the font of fontcolorStr; on OK writes the choice back.</summary>
        Public Function ChooseFontStr(ByRef fontcolorStr As String) As Boolean
            Dim lf As New LMUtilRes11.CLogFont("Arial", -11, 400)
            lf.fontcolorStr = fontcolorStr
            Using dlg As New FontDialog With {.ShowColor = True, .ShowEffects = True, .Font = lf.CreateFont(), .Color = lf.col}
                If dlg.ShowDialog() <> DialogResult.OK Then Return False
                Dim f As Font = dlg.Font
                lf.lfFaceName = f.Name.Replace(" ", "~")
                lf.lfHeight = -CInt(Math.Round(f.SizeInPoints * Win32.DeviceContext.GetDeviceCaps(IntPtr.Zero, 90) / 72))
                lf.lfWeight = If(f.Bold, 700, 400)
                lf.lfItalic = CByte(If(f.Italic, 1, 0))
                lf.lfUnderline = CByte(If(f.Underline, 1, 0))
                lf.lfStrikeOut = CByte(If(f.Strikeout, 1, 0))
                lf.col = dlg.Color
            End Using
            fontcolorStr = lf.fontcolorStr
            Return True
        End Function
    End Class

    ''' <summary>A modal choice of one of the site's pages (.pag files in the site folder).</summary>
    Public Class FormPageChooser
        Inherits Form

        Private ReadOnly m_list As New ListBox With {.Dock = DockStyle.Fill}
        Private ReadOnly m_name As New TextBox With {.Dock = DockStyle.Top}

        Public Sub New(kernel As CLMKernel)
            Text = "Choose a page"
            Size = New Size(320, 300)
            Dim ok As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Dock = DockStyle.Bottom}
            Dim cancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel, .Dock = DockStyle.Bottom}
            Controls.AddRange({m_list, m_name, cancel, ok})
            AcceptButton = ok
            CancelButton = cancel
            For Each f In Directory.GetFiles(kernel.SiteFolder(), "*.pag").OrderBy(Function(p) p)
                m_list.Items.Add(".\" & Path.GetFileName(f))
            Next
            AddHandler m_list.SelectedIndexChanged, Sub() m_name.Text = CStr(m_list.SelectedItem)
        End Sub

        ''' <summary>The chosen page, as ".\name.pag".</summary>
        Public Property PageName As String
            Get
                Return m_name.Text
            End Get
            Set(value As String)
                m_name.Text = value
            End Set
        End Property
    End Class

    ''' <summary>The host's general tab: the object's name, or its place and size.</summary>
    Public Class LMTabGeneral
        Inherits UserControl

        Private m_kernel As CLMKernel
        Private m_obj As CLMObject
        Private ReadOnly m_label As New Label With {.AutoSize = True, .Location = New Point(8, 8)}
        Private ReadOnly m_boxes As New List(Of NumericUpDown)
        Private m_filling As Boolean

        Public Sub New()
            Controls.Add(m_label)
            Dim names() As String = {"Left", "Top", "Width", "Height"}
            For i As Integer = 0 To 3
                Controls.Add(New Label With {.Text = names(i), .Location = New Point(8, 40 + i * 28), .AutoSize = True})
                Dim box As New NumericUpDown With {.Location = New Point(70, 36 + i * 28), .Maximum = 5000, .Minimum = -5000, .Width = 80}
                AddHandler box.ValueChanged, AddressOf PlaceChanged
                m_boxes.Add(box)
                Controls.Add(box)
            Next
        End Sub

        Public Sub SetKernel(kernel As CLMKernel)
            m_kernel = kernel
        End Sub

        Public Sub Init(objwrp As CLMObject, name As String)
            m_obj = objwrp
            objwrp.GetKernel(m_kernel)
            m_label.Text = name & ": " & objwrp.objectname
            ShowPlace(False)
        End Sub

        ''' <summary>Shows the object's place and size, to edit.</summary>
        Public Sub InitTP(objwrp As CLMObject, b1 As Boolean, b2 As Boolean, b3 As Boolean, b4 As Boolean, b5 As Boolean, b6 As Boolean, b7 As Boolean, b8 As Boolean, b9 As Boolean)
            m_obj = objwrp
            objwrp.GetKernel(m_kernel)
            m_label.Text = "Position: " & objwrp.objectname
            m_filling = True
            Dim values() As Integer = {objwrp.x, objwrp.y, objwrp.w, objwrp.h}
            For i As Integer = 0 To 3
                m_boxes(i).Value = values(i)
            Next
            m_filling = False
            ShowPlace(True)
        End Sub

        Private Sub ShowPlace(visible As Boolean)
            For Each c As Control In Controls
                If c IsNot m_label Then c.Visible = visible
            Next
        End Sub

        Private Sub PlaceChanged(sender As Object, e As EventArgs)
            If m_filling OrElse m_obj Is Nothing Then Return
            m_kernel.PushUndoModifyObject(m_obj, False)
            m_obj.SetXYWH(CInt(m_boxes(0).Value), CInt(m_boxes(1).Value), CInt(m_boxes(2).Value), CInt(m_boxes(3).Value), True)
            m_obj.Manage.ReGenerate()
            m_kernel.ReflectSizeChange(m_obj.objectname)
        End Sub
    End Class

    Public Module VBHelpers
        ''' <summary>Hands the kernel to every colour list among the controls, at any depth.</summary>
        Public Sub LMInitControls(controls As Control.ControlCollection, kernel As CLMKernel)
            For Each c As Control In controls
                If TypeOf c Is UCLibColorCombo Then CType(c, UCLibColorCombo).Init(kernel)
                LMInitControls(c.Controls, kernel)
            Next
        End Sub
    End Module
End Namespace
