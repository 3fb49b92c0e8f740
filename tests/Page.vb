<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>The host's part as the example joins it: a page with one inserted accordion.</summary>
Friend Class Page
    ''' <summary>One kernel, as in the host; each page starts empty unless told to add to the open one.</summary>
    Public Shared ReadOnly Kernel As New CLMKernel()
    Public ReadOnly Obj As CLMObject
    Public ReadOnly Acc As OBJAccordion

    Public Sub New(Optional samePage As Boolean = False)
        If Not samePage Then Kernel.NewPage()
        Obj = Kernel.InsertObject("IxviRo")
        Acc = CType(Obj.Manage, OBJAccordion)
        Acc.AddNewTab()
    End Sub

    ''' <summary>An accordion already on the open page.</summary>
    Public Sub New(obj As CLMObject)
        Me.Obj = obj
        Acc = CType(obj.Manage, OBJAccordion)
    End Sub

    Public Function Section(i As Integer) As CLMObject
        Return Obj.Children(i)
    End Function

    Public Function Canvas(i As Integer) As LMCanvas.OBJCanvas
        Return CType(Obj.Children(i).Manage, LMCanvas.OBJCanvas)
    End Function

    Public Function Titles() As String()
        Return Obj.Children.Select(Function(c) CType(c.Manage, LMCanvas.OBJCanvas).m_Title).ToArray()
    End Function

    Public Function Render() As Bitmap
        Dim bmp As New Bitmap(900, 500)
        Using g As Graphics = Graphics.FromImage(bmp)
            g.Clear(Color.White)
            Kernel.DrawPage(g)
        End Using
        Return bmp
    End Function
End Class

''' <summary>What a user does on a panel: keys, focus, a colour picked from a list.</summary>
Friend Module UserActions
    Private Sub Raise(c As Control, method As String, e As EventArgs)
        GetType(Control).GetMethod(method, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(c, {e})
    End Sub

    Public Sub PressKey(c As Control, key As Keys)
        Raise(c, "OnKeyUp", New KeyEventArgs(key))
    End Sub

    Public Sub LeaveBox(c As Control)
        Raise(c, "OnLostFocus", EventArgs.Empty)
    End Sub

    Public Sub Pick(combo As LMWebCreatorKernelRes11.UCLibColorCombo, colour As String)
        combo.Controls.OfType(Of ComboBox)().First().SelectedItem = colour
    End Sub

    ''' <summary>The settings panel as the host shows it on its tab page.</summary>
    Public Function ShowPanel(p As Page) As TabAccordion
        Dim tab As New TabPage()
        p.Acc.ShowTabElement(tab)
        Return CType(tab.Controls(0), TabAccordion)
    End Function
End Module

Friend Module Files
    ''' <summary>A path in a folder of the tests' own under the temporary folder.</summary>
    Public Function TempFile(name As String) As String
        Dim dir As String = Path.Combine(Path.GetTempPath(), "ixviro-tests")
        Directory.CreateDirectory(dir)
        Return Path.Combine(dir, name)
    End Function

    Public Function DataFile(name As String) As String
        Return Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data", name)
    End Function

    Public Function OpenedAccordion() As OBJAccordion
        Return CType(Page.Kernel.Objects(0).Manage, OBJAccordion)
    End Function
End Module

''' <summary>Answers the modal windows that a click opens, in the order they come, as a user would.</summary>
Friend Module ModalAnswers
    Public Sub Answering(click As Action, ParamArray answers() As Action(Of Form))
        Dim pending As New Queue(Of Action(Of Form))(answers)
        Dim answered As New HashSet(Of Form)
        Dim unexpected As Integer = 0
        Using timer As New Timer With {.Interval = 50}
            AddHandler timer.Tick,
                Sub()
                    answered.RemoveWhere(Function(f) Not f.Visible)
                    Dim top As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Visible AndAlso f.Modal AndAlso Not answered.Contains(f))
                    If top Is Nothing Then Return
                    answered.Add(top)
                    If pending.Count = 0 Then
                        ' A window the test did not expect is closed, not left waiting.
                        unexpected += 1
                        top.Close()
                        Return
                    End If
                    pending.Dequeue()(top)
                End Sub
            timer.Start()
            click()
        End Using
        Assert.Empty(pending)
        Assert.Equal(0, unexpected)
    End Sub

    ''' <summary>Types the text (when given) in the window's text box and presses its OK button.</summary>
    Public Function Typing(Optional text As String = Nothing) As Action(Of Form)
        Return Sub(f)
                   If text IsNot Nothing Then AllControls(f).OfType(Of TextBox)().First().Text = text
                   AllControls(f).OfType(Of Button)().First(Function(b) b.Text = "OK").PerformClick()
               End Sub
    End Function

    Public Function ChoosingPage(name As String) As Action(Of Form)
        Return Sub(f)
                   CType(f, LMWebCreatorKernelRes11.FormPageChooser).PageName = name
                   Typing()(f)
               End Sub
    End Function

    Private Function AllControls(c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control)().SelectMany(Function(x) {x}.Concat(AllControls(x)))
    End Function
End Module
