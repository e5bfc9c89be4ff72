Public Class TabLabelTests
    Private Shared Function Find(Of T As Control)(ByVal tab As TabPage, ByVal name As String) As T
        Return CType(tab.Controls.Find(name, True)(0), T)
    End Function

    Private Shared Sub KeyUp(ByVal box As Control, ByVal key As Keys)
        GetType(Control).GetMethod("OnKeyUp", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(box, {New KeyEventArgs(key)})
    End Sub

    Private Shared Function OpenTab(ByVal label As OBJLabel) As TabPage
        Dim tab As New TabPage
        label.ShowTabElement(tab)
        Return tab
    End Function

    <Fact>
    Public Sub LevelChangeAndTextCommit()
        Dim label = NewLabel()
        Dim kernel = label.m_objectwrp.m_kernel
        Dim tab = OpenTab(label)
        Dim levels = Find(Of ComboBox)(tab, "headingcbo")
        Assert.Equal(0, levels.SelectedIndex)
        Assert.Equal("<h1>", Find(Of Label)(tab, "headtlbl").Text)
        Assert.Equal("</h1>", Find(Of Label)(tab, "headblbl").Text)

        levels.SelectedIndex = 2
        Assert.Equal(3, label.m_heading)
        Assert.Equal("<h3>", Find(Of Label)(tab, "headtlbl").Text)
        Assert.Equal("</h3>", Find(Of Label)(tab, "headblbl").Text)
        Assert.Equal("Lbl1", kernel.LastChanged)

        Dim text = Find(Of TextBox)(tab, "headertxt")
        text.Text = "Welcome"
        KeyUp(text, Keys.Enter)
        Assert.Equal("Welcome", label.m_text)
        Assert.Equal(1, kernel.UndoEntries.Count)
        KeyUp(text, Keys.Enter)
        Assert.Equal(1, kernel.UndoEntries.Count)
    End Sub

    <Fact>
    Public Sub EscapeRestoresTheText()
        Dim label = NewLabel()
        Dim text = Find(Of TextBox)(OpenTab(label), "headertxt")
        text.Text = "Not kept"
        KeyUp(text, Keys.Escape)
        Assert.Equal("Insert your text here", text.Text)
        Assert.Equal("Insert your text here", label.m_text)
    End Sub
End Class
