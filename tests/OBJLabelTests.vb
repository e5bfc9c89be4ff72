Imports System.ComponentModel

Public Class OBJLabelTests
    <Fact>
    Public Sub HostCreatesAHeading()
        Dim label = Insert(NewHost())
        Assert.Equal("Insert your text here", label.m_text)
        Assert.Equal(1, label.m_heading)
        Assert.Equal("Lbl", label.GetPresetName())
        ' The host makes this name: NextName finds no object on the empty page, so it joins the
        ' preset "Lbl" with 1.
        Assert.Equal("Lbl1", label.ObjectName)
        Assert.IsType(Of LabelPropertyClass)(label.GetPropertyClass())
    End Sub

    ''' <summary>Draws the label on white and returns the height of its ink and whether any of it is red.</summary>
    Private Shared Function DrawInk(ByVal label As OBJLabel, ByRef red As Boolean) As Integer
        ' top and bottom are the first and last rows that hold ink. With no ink both stay -1, and
        ' the function returns 1, not 0.
        Dim top = -1, bottom = -1
        red = False
        ' 750 by 110 is the size the host gives a new heading (see the position-tab test), so the
        ' label is drawn at the size it has on the page.
        Using bmp As New Bitmap(750, 110), g = Graphics.FromImage(bmp)
            g.Clear(Color.White)
            label.Draw(g, 0, 0, 750, 110)
            For y = 0 To bmp.Height - 1
                For x = 0 To bmp.Width - 1
                    Dim c = bmp.GetPixel(x, y)
                    ' A pixel counts as ink when its red or green channel is below 128. Pale
                    ' anti-aliased edges are left out, and pure red still counts because its green
                    ' is 0.
                    If c.R < 128 OrElse c.G < 128 Then
                        If top < 0 Then top = y
                        bottom = y
                        ' Red needs a strong red channel and little green. For example (255, 0, 0)
                        ' from "#FF0000" passes, while black (0, 0, 0) fails R > 180.
                        If c.R > 180 AndAlso c.G < 80 Then red = True
                    End If
                Next
            Next
        End Using
        Return bottom - top + 1
    End Function

    <Fact>
    Public Sub DrawsInTheLevelFontAndTheStyleColour()
        Dim host = NewHost()
        Dim label = Insert(host)
        label.m_text = "Heading"
        Dim red As Boolean
        ' Level 1 with no heading style must draw without any red.
        Dim h1 = DrawInk(label, red)
        Assert.False(red)
        label.m_heading = 6
        ' Level 6 uses a 10-pixel Times New Roman (lfHeight -10), so the level-1 ink must be more
        ' than twice as tall as the level-6 ink.
        Assert.Equal("Times New Roman", label.GetCurrentFont().lfFaceName)
        Assert.Equal(-10, label.GetCurrentFont().lfHeight)
        Assert.True(h1 > 2 * DrawInk(label, red))
        ' A level outside 1 to 6 is expected to fall back to Arial.
        label.m_heading = 7
        Assert.Equal("Arial", label.GetCurrentFont().lfFaceName)

        label.m_heading = 2
        ' The style is set straight in the kernel's HeadingStyles, not through the dialog, and the
        ' next Draw must already use it.
        host.Kernel.HeadingStyles(2) = "#FF0000"
        DrawInk(label, red)
        Assert.True(red)
        ' More than four rows of ink means the ampersand itself is drawn. If "&" were taken as a
        ' mnemonic prefix, only a thin line under the space would be left.
        label.m_text = "& "
        Assert.True(DrawInk(label, red) > 4)
    End Sub

    <Fact>
    Public Sub EditsInPlaceAndClosesTheEditor()
        ' The host is shown so that the in-place edit box is created on a page that has a window.
        Using host = NewHost()
            host.Show()
            Dim label = Insert(host)
            Dim obj = label.m_objectwrp
            host.SelectObject(obj)
            label.DoubleClick(0, 0)
            ' DoEvents runs pending window messages before the editor's bounds are read.
            Application.DoEvents()
            ' The object sits at (20, 20) and is 750 by 110. The box starts 3 pixels to its left
            ' and is 3 pixels wider, so both end at x = 770.
            Assert.Equal(New Rectangle(17, 20, 753, 110), label.m_edittextbox.Bounds)
            Assert.Same(host.Page, label.m_edittextbox.Parent)
            label.m_edittextbox.Text = "Typed"
            ' Enter commits the edit: the box is dropped, the typed text is kept, and exactly one
            ' undo entry reaches the kernel.
            RaiseKey(label.m_edittextbox, "OnKeyPress", New KeyPressEventArgs(ChrW(Keys.Enter)))
            Assert.Null(label.m_edittextbox)
            Assert.Equal("Typed", label.m_text)
            Assert.Equal(1, host.Kernel.UndoEntries.Count)

            label.DoubleClick(0, 0)
            ' A resize message that arrives while the editor is open must close the editor.
            label.WindowsMessage(HostWindow.WM_SIZE, 0, 0, 0)
            Assert.Null(label.m_edittextbox)

            label.DoubleClick(0, 0)
            Application.DoEvents()
            label.m_edittextbox.Text = "Clicked away"
            ' Deselecting through the host calls UnSelected, which must keep the typed text as it
            ' closes the editor.
            host.SelectObject(Nothing)
            Assert.Null(label.m_edittextbox)
            Assert.Equal("Clicked away", label.m_text)
        End Using
    End Sub

    <Fact>
    Public Sub PropertyBrowserHidesLinkAndActions()
        ' Only properties marked browsable are returned. The label's property class must therefore
        ' hide the four members it inherits from ClassBasePropertiesObject, while Name stays.
        Dim props = TypeDescriptor.GetProperties(Insert(NewHost()).GetPropertyClass(), {BrowsableAttribute.Yes})
        Assert.NotNull(props("Name"))
        For Each hidden In {"Link", "ToolTip", "RollOver", "Event_Action"}
            Assert.Null(props(hidden))
        Next
    End Sub

    <Fact>
    Public Sub ShowsTheHostsOptionAndPositionTabs()
        Using host = NewHost()
            host.Show()
            Insert(host)
            host.SelectObject(host.Objects(0))
            ' Options sits on a tab page of the side TabControl. Its tab is selected because
            ' Visible reads True only when every parent is visible too.
            Dim tabs = CType(host.Options.Parent.Parent, TabControl)
            tabs.SelectedTab = CType(host.Options.Parent, TabPage)
            ' SelectObject hides both host tabs first, so True here means the label's tab set-up
            ' made the options tab visible again.
            Assert.True(host.Options.Visible)
            Assert.Equal("Name: Lbl1" & vbLf & "Type: Label", host.Options.Summary.Text)
            tabs.SelectedTab = CType(host.Position.Parent, TabPage)
            Assert.True(host.Position.Visible)
            ' For the first object, X is 20 and Y is 20 + 120 × 0 = 20, from InsertHeading, and
            ' the size is the default 750 by 110.
            Assert.Equal({20D, 20D, 750D, 110D}, host.Position.Boxes.Select(Function(b) b.Value))
        End Using
    End Sub
End Class
