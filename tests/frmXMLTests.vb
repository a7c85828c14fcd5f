<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class frmXMLTests

    ' Shows a new frmXML, sets its folder, and clicks Save to XML.
    Friend Shared Function SaveToXml(ByVal folder As String) As frmXML
        Dim form As New frmXML()
        form.Show()
        form.Controls("txtPath").Text = folder
        CType(form.Controls("btnSinc"), Button).PerformClick()
        ' The form is returned still open, so a caller can read its labels; each caller must
        ' dispose it.
        Return form
    End Function

    Friend Shared Function NewFolder() As String
        ' A random name under the temp folder gives each caller its own empty folder, so tests
        ' never see each other's files.
        Return Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
    End Function

    <Fact>
    Public Sub SaveToXmlWritesTheFolderTree()
        Dim folder As String = NewFolder()
        File.WriteAllText(Path.Combine(folder, "a.txt"), "abc")
        File.WriteAllText(Path.Combine(folder, "b.txt"), "")
        Directory.CreateDirectory(Path.Combine(folder, "sub"))
        File.WriteAllText(Path.Combine(folder, "sub", "c.txt"), "hello")
        Directory.CreateDirectory(Path.Combine(folder, "empty"))
        Environment.CurrentDirectory = NewFolder()

        ' SaveToXml writes AVLS2006R.xml to a relative path, so the current directory is set to a
        ' fresh folder first; that leaves only this test's output there for the Load below to
        ' read.
        Using form As frmXML = SaveToXml(folder)
            Assert.Equal("The XML document was created.", form.Controls("lblStatus").Text)
        End Using

        Dim doc As New XmlDocument()
        doc.Load("AVLS2006R.xml")
        Dim root As XmlElement = doc.DocumentElement
        Assert.Equal("AppRoot", root.Name)
        Dim names As New List(Of String)
        For Each child As XmlElement In root.ChildNodes
            names.Add(child.Name & ":" & child.GetAttribute("name"))
        Next
        ' Four children come from the two folders (sub, empty) and the two files. Folders must
        ' come first, which the next check enforces.
        Assert.Equal(4, names.Count)
        Assert.All(names.GetRange(0, 2), Sub(n) Assert.StartsWith("folder:", n))
        Assert.Contains("folder:empty", names)
        Assert.Equal(0, CType(root.SelectSingleNode("folder[@name='empty']"), XmlElement).ChildNodes.Count)

        Dim c As XmlElement = root.SelectSingleNode("folder[@name='sub']/file[@name='c.txt']")
        Assert.True(c.HasAttribute("productversion"))
        ' The timestamp is UTC, formatted as MM/dd/yyyy HH:mm:ss in the invariant culture.
        Assert.Equal(File.GetLastWriteTimeUtc(Path.Combine(folder, "sub", "c.txt")).ToString("MM/dd/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture), c.GetAttribute("lastwritetimeutc"))
        ' bytesSize is the file's length, so "hello" gives 5.
        Assert.Equal("5", c.GetAttribute("bytesSize"))
        Assert.Equal("3", CType(root.SelectSingleNode("file[@name='a.txt']"), XmlElement).GetAttribute("bytesSize"))
        ' A zero-length file is still listed.
        Assert.NotNull(root.SelectSingleNode("file[@name='b.txt']"))
    End Sub

    <Fact>
    Public Sub TheChosenFolderIsShownAtTheNextLoad()
        Dim folder As String = NewFolder()
        Environment.CurrentDirectory = NewFolder()
        SaveToXml(folder).Dispose()

        Using form As New frmXML()
            form.Show()
            Assert.Equal(folder, form.Controls("txtPath").Text)
        End Using
    End Sub

    <Fact>
    Public Sub SaveToXmlWithNoFolderWritesNothing()
        Environment.CurrentDirectory = NewFolder()
        ' An empty path must write no file, which the fresh current directory lets the check
        ' prove.
        SaveToXml("").Dispose()
        Assert.False(File.Exists("AVLS2006R.xml"))
    End Sub

End Class
