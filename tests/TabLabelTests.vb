''' <summary>
''' Checks the label's object tab, which ShowTabElement fills in the host's object tab page once the
''' host selects the label; the tests drive its controls directly, and the host is never shown.
''' Controls are found by name at any depth, and key presses are raised through the protected
''' OnKeyUp. The tests check three things: the level list and the tag labels follow the heading
''' level, Enter commits the text with one undo entry and only once, and Escape brings back the
''' stored text.
''' </summary>
Public Class TabLabelTests
    Private Shared Function Find(Of T As Control)(ByVal tab As TabPage, ByVal name As String) As T
        ' Controls.Find also searches nested controls, and indexing with (0) throws when no
        ' control has the name.
        Return CType(tab.Controls.Find(name, True)(0), T)
    End Function

    Private Shared Sub KeyUp(ByVal box As Control, ByVal key As Keys)
        RaiseKey(box, "OnKeyUp", New KeyEventArgs(key))
    End Sub

    ''' <summary>Selects the label in the host, which fills the object's tab page through ShowTabElement.</summary>
    Private Shared Function OpenTab(ByVal host As HostWindow, ByVal label As OBJLabel) As TabPage
        host.SelectObject(label.m_objectwrp)
        Return host.ObjectTab
    End Function

    <Fact>
    Public Sub LevelChangeAndTextCommit()
        Dim host = NewHost()
        Dim label = Insert(host)
        Dim tab = OpenTab(host, label)
        Dim levels = Find(Of ComboBox)(tab, "headingcbo")
        ' Index 0 is level 1, because the list is indexed by level minus 1; index 2 gives level 3
        ' below.
        Assert.Equal(0, levels.SelectedIndex)
        Assert.Equal("<h1>", Find(Of Label)(tab, "headtlbl").Text)
        Assert.Equal("</h1>", Find(Of Label)(tab, "headblbl").Text)

        ' LastChanged is cleared so the check below shows that the level change reported the
        ' object's name through the kernel.
        host.Kernel.LastChanged = ""
        levels.SelectedIndex = 2
        Assert.Equal(3, label.m_heading)
        Assert.Equal("<h3>", Find(Of Label)(tab, "headtlbl").Text)
        Assert.Equal("</h3>", Find(Of Label)(tab, "headblbl").Text)
        Assert.Equal("Lbl1", host.Kernel.LastChanged)

        Dim text = Find(Of TextBox)(tab, "headertxt")
        text.Text = "Welcome"
        KeyUp(text, Keys.Enter)
        Assert.Equal("Welcome", label.m_text)
        Assert.Equal(1, host.Kernel.UndoEntries.Count)
        ' A second Enter with the text unchanged pushes no further undo entry.
        KeyUp(text, Keys.Enter)
        Assert.Equal(1, host.Kernel.UndoEntries.Count)
    End Sub

    <Fact>
    Public Sub EscapeRestoresTheText()
        Dim host = NewHost()
        Dim label = Insert(host)
        Dim text = Find(Of TextBox)(OpenTab(host, label), "headertxt")
        text.Text = "Not kept"
        KeyUp(text, Keys.Escape)
        ' Escape puts the stored text back into the box, and the label's text stays unchanged.
        Assert.Equal("Insert your text here", text.Text)
        Assert.Equal("Insert your text here", label.m_text)
    End Sub
End Class
