' Stand-in for the host program: the editor window that loads the plug-in named on its command line,
' draws its objects on a page, and drives them as the host does. It does the host's part and no more.
Imports KernelManageObject
Imports LMHypKernelWrp9

Public Class HostWindow
    Inherits Form

    Public Const WM_MOVE As Integer = &H3, WM_SIZE As Integer = &H5
    Public ReadOnly Kernel As New CLMKernel
    Public ReadOnly Objects As New List(Of CLMObject)
    Public ReadOnly Page As New Panel With {.Dock = DockStyle.Fill, .BackColor = Color.White}
    Public ReadOnly ObjectTab As New TabPage("Object")
    Public ReadOnly Options As New OptionsTab, Position As New PositionTab
    Public ReadOnly Properties As New PropertyGrid With {.Dock = DockStyle.Fill}
    Public ReadOnly StatusText As New ToolStripStatusLabel
    Private ReadOnly m_plugin As Reflection.Assembly
    Private m_selected As CLMObject

    <STAThread>
    Public Shared Sub Main(ByVal args() As String)
        Application.Run(New HostWindow(args(0)))
    End Sub

    Public Sub New(ByVal pluginPath As String)
        m_plugin = Reflection.Assembly.LoadFrom(pluginPath)
        Kernel.PagePanel = Page
        AddHandler Kernel.PropertyChanged, AddressOf KernelChanged
        AddHandler Page.Paint, AddressOf PaintPage
        AddHandler Page.MouseDown, Sub(s, e) SelectObject(HitTest(e.Location))
        AddHandler Page.MouseDoubleClick, AddressOf PageDoubleClick
        Text = "Page editor (stand-in host)"
        ClientSize = New Size(1280, 760)
        Dim tabs As New TabControl With {.Dock = DockStyle.Top, .Height = 200}
        tabs.TabPages.Add(ObjectTab)
        tabs.TabPages.Add("Options")
        tabs.TabPages(1).Controls.Add(Options)
        tabs.TabPages.Add("Position")
        tabs.TabPages(2).Controls.Add(Position)
        Dim side As New Panel With {.Dock = DockStyle.Right, .Width = 470}
        side.Controls.Add(Properties)
        side.Controls.Add(tabs)
        Dim tools As New ToolStrip
        tools.Items.Add("Insert heading", Nothing, Sub() InsertHeading())
        tools.Items.Add("Duplicate", Nothing, Sub() Duplicate())
        tools.Items.Add("Heading styles", Nothing, AddressOf ribWebHeaders_Click)
        tools.Items.Add("Open page", Nothing, Sub() AskFile(New OpenFileDialog, "Page|*.page", AddressOf OpenPage))
        tools.Items.Add("Save page", Nothing, Sub() AskFile(New SaveFileDialog, "Page|*.page", AddressOf SavePage))
        tools.Items.Add("Export HTML", Nothing, Sub() AskFile(New SaveFileDialog, "HTML|*.html", AddressOf ExportHtml))
        Dim status As New StatusStrip
        status.Items.Add(StatusText)
        Controls.AddRange({Page, side, tools, status})
        SelectObject(Nothing)
    End Sub

    Private Function NewComponent() As CLMManageObject
        Return CType(m_plugin.CreateInstance("LMLabel.OBJLabel"), CLMManageObject)
    End Function

    ''' <summary>The object's preset name and the first number no object on the page has: Lbl1, Lbl2, ...</summary>
    Private Function NextName(ByVal component As CLMManageObject) As String
        Dim n As Integer = 1
        While Objects.Exists(Function(o) o.objectname = component.GetPresetName() & n)
            n += 1
        End While
        Return component.GetPresetName() & n
    End Function

    Private Function AddObject(ByVal component As CLMManageObject, ByVal name As String, ByVal x As Integer, ByVal y As Integer, ByVal w As Integer, ByVal h As Integer) As CLMObject
        Dim obj As New CLMObject(Kernel, name) With {.XRelativeToPage = x, .YRelativeToPage = y, .w = w, .h = h, .ManageObject = component}
        component.Init(obj)
        Objects.Add(obj)
        Page.Invalidate()
        Return obj
    End Function

    Public Function InsertHeading() As CLMObject
        Dim component = NewComponent(), w, h As Integer
        component.GetDefaultWH(w, h)
        Return AddObject(component, NextName(component), 20, 20 + 120 * Objects.Count, w, h)
    End Function

    ''' <summary>A new object of the selected one's kind below it, with its level and text.</summary>
    Public Function Duplicate() As CLMObject
        If m_selected Is Nothing Then Return Nothing
        Dim source = m_selected
        Dim component = CType(Activator.CreateInstance(source.ManageObject.GetType()), CLMManageObject)
        Dim copy = AddObject(component, NextName(component), source.XRelativeToPage, source.YRelativeToPage + source.h + 10, source.w, source.h)
        component.CopyFrom(source.ManageObject)
        Return copy
    End Function

    Private Sub AskFile(ByVal dialog As FileDialog, ByVal filter As String, ByVal action As Action(Of String))
        dialog.Filter = filter
        If dialog.ShowDialog(Me) = DialogResult.OK Then action(dialog.FileName)
    End Sub

    ''' <summary>Per object: its marker line, the host's lines (name, X, Y, W, H), the object's own lines, "}".</summary>
    Public Sub SavePage(ByVal path As String)
        Dim fio As New KernFileIO.KernFileIO(path, True)
        For Each obj In Objects
            fio.WriteString(obj.ManageObject.SetPageMarkerTag())
            For Each value As Object In {obj.objectname, obj.XRelativeToPage, obj.YRelativeToPage, obj.w, obj.h}
                fio.WriteString(value)
            Next
            obj.ManageObject.Save(fio)
            fio.WriteString("}")
        Next
        fio.Close()
    End Sub

    ''' <summary>Replaces the page with the one saved in path; a damaged object and all after it are not shown.</summary>
    Public Function OpenPage(ByVal path As String) As Boolean
        SelectObject(Nothing)
        Objects.Clear()
        Dim fio As New KernFileIO.KernFileIO(path, False), line As String = ""
        Try
            While Not fio.AtEnd
                fio.LoadStringW(line)
                Dim component = NewComponent()
                If line <> component.SetPageMarkerTag() Then Exit Try
                Dim obj As New CLMObject(Kernel, "") With {.ManageObject = component}
                component.Init(obj)
                fio.LoadStringW(obj.objectname)
                fio.LoadStringW(obj.XRelativeToPage)
                fio.LoadStringW(obj.YRelativeToPage)
                fio.LoadStringW(obj.w)
                fio.LoadStringW(obj.h)
                If Not component.Load(fio) Then Exit Try
                fio.LoadStringW(line)
                Objects.Add(obj)
            End While
            Return True
        Catch ex As Exception When TypeOf ex Is IO.EndOfStreamException OrElse TypeOf ex Is InvalidCastException
        Finally
            fio.Close()
        End Try
        StatusText.Text = "The page is damaged: " & path
        Return False
    End Function

    ''' <summary>A page with each object's CSS, its HTML, and its script line after the script that line uses.</summary>
    Public Sub ExportHtml(ByVal path As String)
        Dim fio As New KernFileIO.KernFileIO(path, True), tab As Integer
        fio.WriteString("<html><head><style>")
        For i = 0 To Objects.Count - 1
            Dim o = Objects(i)
            o.ManageObject.ExportCSSObject(fio, "{margin:0;}", "", o.objectname, i + 1, True, o.XRelativeToPage, o.YRelativeToPage, o.w, o.h)
        Next
        fio.WriteString("</style></head><body>")
        For Each o In Objects
            o.ManageObject.ExportHTMLLayoutObjectPre(fio, "", "", "", o.objectname, tab)
        Next
        fio.WriteString("<script>")
        fio.WriteString("var LMObjects = [], objindex = 0;")
        fio.WriteString("function LMDiv(id, x, y, w, h) { return document.getElementById(id); }")
        For Each o In Objects
            o.ManageObject.ExportToDHTML(fio, o.objectname, "'" & o.objectname & "'," & o.XRelativeToPage & "," & o.YRelativeToPage & "," & o.w & "," & o.h)
        Next
        fio.WriteString("</script></body></html>")
        fio.Close()
    End Sub

    Private Function HitTest(ByVal p As Point) As CLMObject
        Return Objects.LastOrDefault(Function(o) New Rectangle(o.XRelativeToPage, o.YRelativeToPage, o.w, o.h).Contains(p))
    End Function

    ''' <summary>Unselects the selected object, selects obj (Nothing for none) and shows its tabs and properties.</summary>
    Public Sub SelectObject(ByVal obj As CLMObject)
        If obj IsNot Nothing AndAlso obj Is m_selected Then Return
        If m_selected IsNot Nothing Then
            m_selected.IsSelected = False
            m_selected.ManageObject.UnSelected()
        End If
        m_selected = obj
        ObjectTab.Controls.Clear()
        Options.Visible = False
        Position.Visible = False
        Properties.SelectedObject = Nothing
        If obj IsNot Nothing Then
            obj.IsSelected = True
            obj.ManageObject.ShowTabElement(ObjectTab)
            obj.ManageObject.SetTabOptions(Options)
            obj.ManageObject.SetTabPosition(Position)
            Properties.SelectedObject = obj.ManageObject.GetPropertyClass()
        End If
        KernelChanged(Kernel.LastChanged)
    End Sub

    Private Sub PageDoubleClick(ByVal sender As Object, ByVal e As MouseEventArgs)
        Dim obj = HitTest(e.Location)
        If obj Is Nothing Then Return
        Dim screen = Page.PointToScreen(e.Location)
        obj.ManageObject.DoubleClick(screen.X, screen.Y)
    End Sub

    Private Sub PaintPage(ByVal sender As Object, ByVal e As PaintEventArgs)
        For Each obj In Objects
            obj.ManageObject.Draw(e.Graphics, obj.XRelativeToPage, obj.YRelativeToPage, obj.w, obj.h)
            If obj.IsSelected Then e.Graphics.DrawRectangle(Pens.Blue, obj.XRelativeToPage - 1, obj.YRelativeToPage - 1, obj.w + 1, obj.h + 1)
        Next
    End Sub

    Private Sub KernelChanged(ByVal name As String)
        Page.Invalidate()
        StatusText.Text = "Undo entries: " & Kernel.UndoEntries.Count & "   Last change: " & name
    End Sub

    ''' <summary>The heading styles: one colour string per level, kept by the kernel for GetHn.</summary>
    Public Sub ribWebHeaders_Click(ByVal sender As Object, ByVal e As EventArgs)
        Using dialog As New Form With {.Text = "Heading styles", .ClientSize = New Size(200, 230), .FormBorderStyle = FormBorderStyle.FixedDialog}
            Dim boxes(5) As TextBox
            For i = 0 To 5
                dialog.Controls.Add(New Label With {.Text = "h" & i + 1, .Location = New Point(10, 13 + 30 * i), .AutoSize = True})
                boxes(i) = New TextBox With {.Text = Kernel.GetHn(i + 1), .Location = New Point(50, 10 + 30 * i)}
                dialog.Controls.Add(boxes(i))
            Next
            Dim ok As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Location = New Point(50, 195)}
            dialog.Controls.Add(ok)
            dialog.AcceptButton = ok
            If dialog.ShowDialog(Me) <> DialogResult.OK Then Return
            For i = 0 To 5
                If boxes(i).Text = "" Then Kernel.HeadingStyles.Remove(i + 1) Else Kernel.HeadingStyles(i + 1) = boxes(i).Text
            Next
        End Using
        Page.Invalidate()
    End Sub
End Class

''' <summary>The host's options tab: the selected object's name and type.</summary>
Public Class OptionsTab
    Inherits UserControl
    Public ReadOnly Summary As New Label With {.Location = New Point(8, 8), .AutoSize = True}

    Public Sub New()
        Controls.Add(Summary)
    End Sub

    Public Sub Init(ByVal obj As CLMObject, ByVal typeName As String)
        Summary.Text = "Name: " & obj.objectname & vbLf & "Type: " & typeName
    End Sub
End Class

''' <summary>The host's position tab: X, Y, W and H of the selected object.</summary>
Public Class PositionTab
    Inherits UserControl
    Public ReadOnly Boxes(3) As NumericUpDown
    Private m_obj As CLMObject

    Public Sub New()
        For i = 0 To 3
            Controls.Add(New Label With {.Text = "XYWH"(i), .Location = New Point(8, 10 + 28 * i), .AutoSize = True})
            Boxes(i) = New NumericUpDown With {.Location = New Point(30, 8 + 28 * i), .Maximum = 5000}
            AddHandler Boxes(i).ValueChanged, AddressOf BoxChanged
            Controls.Add(Boxes(i))
        Next
    End Sub

    ''' <summary>The stand-in offers all four fields whatever the object's flags say.</summary>
    Public Sub InitTP(ByVal obj As CLMObject, ByVal ParamArray flags() As Boolean)
        m_obj = Nothing
        Boxes(0).Value = obj.XRelativeToPage
        Boxes(1).Value = obj.YRelativeToPage
        Boxes(2).Value = obj.w
        Boxes(3).Value = obj.h
        m_obj = obj
    End Sub

    ''' <summary>Moves or resizes the object, tells it with WM_MOVE or WM_SIZE, then repaints the page.</summary>
    Private Sub BoxChanged(ByVal sender As Object, ByVal e As EventArgs)
        If m_obj Is Nothing Then Return
        Dim msg = If(sender Is Boxes(0) OrElse sender Is Boxes(1), HostWindow.WM_MOVE, HostWindow.WM_SIZE), retval As Integer
        m_obj.XRelativeToPage = Boxes(0).Value
        m_obj.YRelativeToPage = Boxes(1).Value
        m_obj.w = Boxes(2).Value
        m_obj.h = Boxes(3).Value
        ' Both messages go out with wParam and lParam of 0 here, unlike Windows, which packs the
        ' new client position into lParam for WM_MOVE and the new client width and height into
        ' lParam for WM_SIZE.
        m_obj.ManageObject.WindowsMessage(msg, 0, 0, retval)
        m_obj.m_kernel.PagePanel.Invalidate()
    End Sub
End Class
