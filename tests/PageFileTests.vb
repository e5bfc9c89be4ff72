Imports System.IO

Public Class PageFileTests
    <Fact>
    Public Sub SavesAndOpensAPage()
        ' GetTempFileName creates an empty file, which SavePage then overwrites.
        Dim path = IO.Path.GetTempFileName()
        Dim host = NewHost()
        Insert(host)
        ' The second heading is placed at Y = 20 + 120 × 1 = 140, and the reopened page must keep
        ' that value.
        Dim second = Insert(host)
        second.m_heading = 2
        ' A line break in the text is expected to be saved and read back as a single space.
        second.m_text = "First line" & vbCrLf & "Second line"
        host.SavePage(path)

        ' A fresh host is used, so the page it shows comes only from the file.
        Dim reopened = NewHost()
        Assert.True(reopened.OpenPage(path))
        Dim labels = reopened.Objects.Select(Function(o) CType(o.ManageObject, OBJLabel)).ToList()
        Assert.Equal({"Lbl1", "Lbl2"}, reopened.Objects.Select(Function(o) o.objectname))
        Assert.Equal({1, 2}, labels.Select(Function(l) l.m_heading))
        Assert.Equal({"Insert your text here", "First line Second line"}, labels.Select(Function(l) l.m_text))
        Assert.Equal(140, reopened.Objects(1).YRelativeToPage)
    End Sub

    <Fact>
    Public Sub PageWithoutTextMarkerIsReportedNotShown()
        Dim path = IO.Path.GetTempFileName()
        ' Whichever step stops the read, OpenPage adds an object only after its Load and its
        ' closing line succeed, so a failed page leaves no object.
        File.WriteAllLines(path, {"LABEL {", "Lbl1", "20", "20", "750", "110", "2", "Hello", "[/TXT]", "}"})
        Dim host = NewHost()
        Assert.False(host.OpenPage(path))
        Assert.Empty(host.Objects)
        ' The failure is reported in the status text, together with the file's path.
        Assert.Equal("The page is damaged: " & path, host.StatusText.Text)
    End Sub

    <Fact>
    Public Sub ExportsCssHtmlAndScript()
        Dim path = IO.Path.GetTempFileName()
        Dim host = NewHost()
        Dim label = Insert(host)
        label.m_heading = 2
        label.m_text = "News"
        ' ExportHtml passes "{margin:0;}" as the object's CSS, and the label is expected to add
        ' white-space:normal inside that rule.
        host.ExportHtml(path)
        Dim page = File.ReadAllText(path)
        Assert.Contains("#Lbl1 {margin:0;white-space:normal;}", page)
        ' CR is removed because WriteLine ends each line with the platform's newline. The div, the
        ' heading and the closing tag are each on a line of their own.
        Assert.Contains("<div id='Lbl1'>" & vbLf & "<h2>News</h2>" & vbLf & "</div>", page.Replace(vbCr, ""))
        ' The host builds LMDiv's arguments from the name and the geometry; the label writes the
        ' line that adds the div to LMObjects.
        Assert.Contains("LMObjects[objindex++] = LMDiv('Lbl1',20,20,750,110);", page)

        ' A new writer on the same path overwrites the export, so the file holds only the layout
        ' lines written next.
        Dim fio As New KernFileIO.KernFileIO(path, True)
        ' The frame start and end strings are expected inside the div, around the heading line.
        label.ExportHTMLLayoutObjectPre(fio, "<span>", "</span>", "", "Lbl1", 0)
        fio.Close()
        Assert.Equal({"<div id='Lbl1'>", "<span>", "<h2>News</h2>", "</span>", "</div>"}, File.ReadAllLines(path))
    End Sub

    <Fact>
    Public Sub CopyFromAndDuplicate()
        Using host = NewHost()
            host.Show()
            Dim source = Insert(host), target = Insert(host)
            source.m_heading = 4
            source.m_text = "Copied"
            host.SelectObject(target.m_objectwrp)
            ' The target is left in in-place editing, so CopyFrom must also close its editor.
            target.DoubleClick(0, 0)
            target.CopyFrom(source)
            Assert.Null(target.m_edittextbox)
            Assert.Equal(4, target.m_heading)
            Assert.Equal("Copied", target.m_text)

            host.SelectObject(source.m_objectwrp)
            ' Lbl1 and Lbl2 already exist, so NextName gives Lbl3. Duplicate then copies the
            ' selected source's level and text through CopyFrom.
            Dim copy = CType(host.Duplicate().ManageObject, OBJLabel)
            Assert.Equal("Lbl3", copy.ObjectName)
            Assert.Equal(4, copy.m_heading)
            Assert.Equal("Copied", copy.m_text)
        End Using
    End Sub
End Class
