Public Class OBJLabelTests
    <Fact>
    Public Sub HostCreatesAHeading()
        Dim label = NewLabel()
        Assert.Equal("Insert your text here", label.m_text)
        Assert.Equal(1, label.m_heading)
        Assert.Equal("Lbl", label.GetPresetName())
        Assert.Equal("Lbl1", label.ObjectName)
        Assert.IsType(Of LabelPropertyClass)(label.GetPropertyClass())
    End Sub
End Class
