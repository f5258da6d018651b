Imports System.IO
Imports System.IO.Compression
Imports TJHelp
Imports Xunit

Public Class TJHelpTests

    Private Const Title As String = "Valdetia Insurance Group Statements"

    ''' <summary>
    ''' The sample help documents, zipped as the component ships them.
    ''' </summary>
    Private Shared Function SampleZip() As String
        Dim dir As New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        ' Walks up from the test output folder until it reaches the folder that contains ALVEVIK,
        ' so the sample help files are found wherever the tests run.
        Do Until Directory.Exists(Path.Combine(dir.FullName, "ALVEVIK"))
            dir = dir.Parent
        Loop
        Dim strZip As String = Path.Combine(Path.GetTempPath, "TJHelpTests.zip")
        ' The old zip is deleted first because ZipFile.CreateFromDirectory throws when the target
        ' file already exists.
        File.Delete(strZip)
        ZipFile.CreateFromDirectory(Path.Combine(dir.FullName, "ALVEVIK", "src", "Resources", "Help Files"), strZip)
        Return strZip
    End Function

    Private Shared Function StartArgs(ByVal ParamArray Extra() As String) As modMain.strucArgs
        ' The fixed switches come first and any extra switches are appended after them, so a test
        ' can add a Key. DefaultSearchText is passed empty.
        Return modMain.ReadArgs({"/HelpFilesPath=" & SampleZip(), "/FormTitle=" & Title, "/DefaultSearchText="}.Concat(Extra).ToArray)
    End Function

    <Fact>
    Public Sub StartWithKeyShowsThatTopic()
        ' The AsDocuments key selects the Statement Preview document when the viewer starts, and
        ' its text appears in the browser.
        Using HlpViewer As New clsHelpViewerHandler(StartArgs("/Key=AsDocuments"))
            Dim frm As frmHelp = HlpViewer.HelpForm
            frm.Show()
            Assert.True(frm.IsInitialised)
            ' The window title is the fixed help prefix followed by FormTitle.
            Assert.Equal("VELMENEX Systems Application Help : " & Title, frm.Text)
            Assert.Equal({"Statements", "Statement Preview", "Extra Vouchers", "Other Screens"}, frm.TreeView.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
            Assert.Equal("Statement Preview", frm.TreeView.SelectedNode.Text)
            Assert.Contains("one statement per account", frm.WebBrowser.Text)
        End Using
    End Sub

    <Fact>
    Public Sub MissingZipSaysHelpFailed()
        Dim Args As modMain.strucArgs = StartArgs()
        ' Pointing HelpFilesPath at a zip that does not exist leaves the form uninitialised and
        ' shows exactly one message.
        Args.HelpFilesPath = "/nowhere/Help Files.zip"
        Using msgs As New MessageBoxes, HlpViewer As New clsHelpViewerHandler(Args)
            Assert.False(HlpViewer.HelpForm.IsInitialised)
            Assert.StartsWith("Failed to display help.", Assert.Single(msgs.Texts))
        End Using
    End Sub

    <Fact>
    Public Sub SearchFiltersTreeAndEmptyBoxRestoresIt()
        Using HlpViewer As New clsHelpViewerHandler(StartArgs())
            Dim frm As frmHelp = HlpViewer.HelpForm
            frm.Show()
            frm.txtSearch.Text = "spreadsheet"
            ' The search runs on key up, not on text change, so the test raises OnKeyUp after
            ' setting the text.
            Raise(frm.txtSearch, "OnKeyUp", New KeyEventArgs(Keys.T))
            Assert.Equal("Flagged and Unflagged Balances", Assert.Single(frm.TreeView.Nodes.Cast(Of TreeNode)).Text)
            Assert.Contains("spreadsheet", frm.WebBrowser.Text)

            ' A word in a document's name finds it too.
            frm.txtSearch.Text = "search"
            Raise(frm.txtSearch, "OnKeyUp", New KeyEventArgs(Keys.H))
            Assert.Equal("Account Search", Assert.Single(frm.TreeView.Nodes.Cast(Of TreeNode)).Text)

            ' Emptying the box and then leaving it restores all four top nodes and puts back the
            ' grey "Search help" placeholder.
            frm.txtSearch.Text = ""
            Raise(frm.txtSearch, "OnKeyUp", New KeyEventArgs(Keys.Back))
            Raise(frm.txtSearch, "OnLeave", EventArgs.Empty)
            Assert.Equal(4, frm.TreeView.Nodes.Count)
            Assert.Equal("Search help", frm.txtSearch.Text)
            Assert.Equal(Color.LightGray, frm.txtSearch.ForeColor)
        End Using
    End Sub

    <Fact>
    Public Sub TreeFollowsShownDocument()
        Using HlpViewer As New clsHelpViewerHandler(StartArgs())
            Dim frm As frmHelp = HlpViewer.HelpForm
            ' The node comes from the fourth root node's second child, and its Tag holds the
            ' document's location.
            Dim nodAccountSearch As TreeNode = frm.TreeView.Nodes(3).Nodes(1)
            ' Navigating the browser to that document makes the tree select the same node object.
            frm.WebBrowser.Url = New Uri(CStr(nodAccountSearch.Tag))
            Assert.Same(nodAccountSearch, frm.TreeView.SelectedNode)
        End Using
    End Sub

    <Fact>
    Public Sub SecondStartWithoutWindowFindsNone()
        ' Mono's user32 has no FindWindow: no window is found, and the start opens its own.
        Assert.False(SendHelpKey("VELMENEX Systems Application Help : " & Title, "ExtraVouchers"))
    End Sub

    <Fact>
    Public Sub MarkersGiveNameOrderAndKey()
        ' Markers sit in braces as Order-n and Key-x, each ending with a semicolon. Name is the
        ' file name without the markers and the extension.
        Dim hlp As New clsHelpFile("/d/Intro{Order-3;Key-Start;}.html", Nothing)
        Assert.Equal({"Intro", "3", "Start"}, {hlp.Name, CStr(hlp.OrderId), hlp.Key})

        ' Order--2 parses as −2, and the key Ab1 leaves Key as Nothing.
        hlp = New clsHelpFile("/d/Back{Order--2;Key-Ab1;}.html", Nothing)
        Assert.Equal({"Back", "-2"}, {hlp.Name, CStr(hlp.OrderId)})
        Assert.Null(hlp.Key)

        ' A file with no markers gets order 0 and no key.
        hlp = New clsHelpFile("/d/Plain.html", Nothing)
        Assert.Equal({"Plain", "0"}, {hlp.Name, CStr(hlp.OrderId)})
        Assert.Null(hlp.Key)
    End Sub

    <Fact>
    Public Sub SortIsByOrderThenNameInEveryFolder()
        ' Passing Nothing for the arguments gives a viewer with no zip loaded, so the test fills
        ' the help file lists by hand.
        Using HlpViewer As New clsHelpViewerHandler(Nothing)
            Dim fldr As New clsHelpFile("/d/Folder{Order-1;}", HlpViewer)
            fldr.ChildHelpFiles.AddRange({New clsHelpFile("/d/Folder/b{Order-2;}.html", HlpViewer), New clsHelpFile("/d/Folder/a{Order-2;}.html", HlpViewer)})
            HlpViewer.RootHelpFiles.AddRange({fldr, New clsHelpFile("/d/Zed.html", HlpViewer), New clsHelpFile("/d/Neg{Order--1;}.html", HlpViewer)})
            ' The sort goes by OrderId, then by name: Neg (−1), Zed (0), Folder (1). The two
            ' children both have order 2, so their names decide, giving a then b.
            HlpViewer.SortHelpFilesRecursive(HlpViewer.RootHelpFiles)
            Assert.Equal({"Neg", "Zed", "Folder"}, HlpViewer.RootHelpFiles.Select(Function(h) h.Name))
            Assert.Equal({"a", "b"}, HlpViewer.RootHelpFiles(2).ChildHelpFiles.Select(Function(h) h.Name))
        End Using
    End Sub

    <Fact>
    Public Sub FindsByKeyAndByPathAndNameSearchSkipsFoldersAndIgnored()
        Using HlpViewer As New clsHelpViewerHandler(Nothing)
            Dim fldr As New clsHelpFile("/d/Search Folder", HlpViewer)
            fldr.ChildHelpFiles.Add(New clsHelpFile("/d/Search Folder/Deep Search{Key-Deep;}.html", HlpViewer))
            HlpViewer.RootHelpFiles.AddRange({New clsHelpFile("/d/Top Search.html", HlpViewer), fldr})
            Dim tv As New TreeView
            ' FindHelpFile returns tree nodes, so the nodes are generated before any search.
            HlpViewer.GenerateTreeViewNodesRecursive(tv)

            Dim nod As TreeNode = Nothing
            ' Key search ignores case, because "DEEP" finds Key-Deep, and path search also ignores
            ' case.
            Assert.True(HlpViewer.FindHelpFile("DEEP", nod, clsHelpFile.SearchType.SearchByKey))
            Assert.Equal("Deep Search", nod.Text)
            Assert.True(HlpViewer.FindHelpFile("/d/top search.html", nod, clsHelpFile.SearchType.SearchByPath))
            Assert.Equal("Top Search", nod.Text)
            Assert.False(HlpViewer.FindHelpFile("Nothing", nod, clsHelpFile.SearchType.SearchByKey))

            Dim lstIgnore As New List(Of String) From {"/d/Top Search.html"}
            ' Name search ignores case and returns file paths. The folder is skipped although its
            ' name matches, and the ignored path is left out.
            Assert.Equal({"/d/Search Folder/Deep Search{Key-Deep;}.html"}, HlpViewer.SearchFileNameRecursive("SEARCH", lstIgnore.AsReadOnly))
        End Using
    End Sub

End Class
