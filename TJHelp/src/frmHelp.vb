Imports System.IO
Imports System.Windows.Forms
Imports System.Collections.ObjectModel
Imports C1.C1Zip
Imports TJHelp.clsHelpFile

Friend Class frmHelp

    Private HelpHandler As clsHelpViewerHandler
    Private TempPathRoot As String
    Private TempPathDocuments As String
    Private PreviousSelectedNode As TreeNode
    Private DefaultFilterText As Boolean = True
    Private MouseDownOnTreeViewPlusMinus As Boolean
    Private _Initialised As Boolean

    Public Property IsInitialised() As Boolean
        Get
            Return _Initialised
        End Get
        Private Set(ByVal value As Boolean)
            _Initialised = value
        End Set
    End Property

    ''' <summary>
    ''' Get the web browser URL
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private ReadOnly Property GetWebBrowserURL() As String
        Get
            If WebBrowser.Url IsNot Nothing Then
                Return WebBrowser.Url.LocalPath
            End If
            Return String.Empty
        End Get
    End Property

    ''' <summary>
    ''' Inti the form
    ''' </summary>
    ''' <param name="HlpHandler"></param>
    ''' <remarks></remarks>
    Public Sub New(ByRef HlpHandler As clsHelpViewerHandler)
        Dim formTitle As String

        Try
            InitializeComponent()
            System.Windows.Forms.Cursor.Current = Cursors.AppStarting

            HelpHandler = HlpHandler
            formTitle = HlpHandler.FormTitle
            For Each c As Char In Path.GetInvalidFileNameChars
                formTitle = formTitle.Replace(c, String.Empty)
            Next

            TempPathRoot = String.Concat(Path.GetTempPath, formTitle, "\")
            TempPathDocuments = String.Concat(TempPathRoot, "Documents\")

            ExtractHelpFiles()

            HlpHandler.ReadHelpFilesRecursive(TempPathDocuments)
            HlpHandler.SortHelpFilesRecursive(HlpHandler.RootHelpFiles)
            HlpHandler.GenerateTreeViewNodesRecursive(TreeView)
            CheckToDefaultFilterText()

            SelectKey(HlpHandler.KeyToFocusAtStart)

            Me.Text = HlpHandler.FormTitle
            Me.IsInitialised = True
        Catch ex As Exception
            MsgBox(String.Concat("Failed to display help.", vbCrLf, vbCrLf, ex.Message), MsgBoxStyle.Exclamation)
            Me.IsInitialised = False
        Finally
            System.Windows.Forms.Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Delete temp files
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub frmHelp_Disposed(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Disposed
        If Directory.Exists(TempPathRoot) Then Directory.Delete(TempPathRoot, True)
        PreviousSelectedNode = Nothing
    End Sub

    ''' <summary>
    ''' Put focus of form
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub frmHelp_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Shown
        TreeView.Focus()
    End Sub

    ''' <summary>
    ''' Navigate to target/help document when selected on tree view
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub TreeView_AfterSelect(ByVal sender As Object, ByVal e As TreeViewEventArgs) Handles TreeView.AfterSelect
        If PreviousSelectedNode IsNot Nothing Then
            PreviousSelectedNode.BackColor = TreeView.BackColor
        End If

        TreeView.SelectedNode.BackColor = Color.White

        PreviousSelectedNode = e.Node

        If GetWebBrowserURL.Equals(e.Node.Tag.ToString, StringComparison.CurrentCultureIgnoreCase) Then
            Exit Sub
        End If

        If Path.HasExtension(e.Node.Tag) Then
            WebBrowser.Url = New System.Uri(CType(e.Node.Tag, String))
        End If
    End Sub

    ''' <summary>
    ''' Tree view mouse down handler
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub TreeView_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TreeView.MouseDown
        Dim info As TreeViewHitTestInfo = TreeView.HitTest(e.Location)
        MouseDownOnTreeViewPlusMinus = info.Location = TreeViewHitTestLocations.PlusMinus
        TreeView.BeginUpdate()
    End Sub

    ''' <summary>
    ''' Prevent flicker on tree view when redrawing items
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub TreeView_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles TreeView.LostFocus
        TreeView.EndUpdate()
    End Sub

    ''' <summary>
    ''' Prevent flicker on tree view when redrawing items
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub TreeView_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles TreeView.MouseLeave
        TreeView.EndUpdate()
    End Sub

    ''' <summary>
    ''' Prevent flicker on tree view when redrawing items
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub TreeView_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles TreeView.MouseUp
        TreeView.EndUpdate()
        If Not MouseDownOnTreeViewPlusMinus Then
            Dim info As TreeViewHitTestInfo = TreeView.HitTest(e.Location)
            If info.Location <> TreeViewHitTestLocations.PlusMinus Then
                If info.Node IsNot Nothing Then TreeView.SelectedNode = info.Node
            End If
        End If
    End Sub
    ''' <summary>
    ''' Prevent flicker on tree view when redrawing items
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub TreeView_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles TreeView.KeyDown
        TreeView.EndUpdate()
    End Sub

    ''' <summary>
    ''' Auto select tree node based on the help document being displayed
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub WebBrowser_Navigated(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserNavigatedEventArgs) Handles WebBrowser.Navigated
        Dim currentURL As String
        Dim currentNode As TreeNode

        currentURL = e.Url.LocalPath
        If TreeView.SelectedNode Is Nothing OrElse Not currentURL.Equals(TreeView.SelectedNode.Tag.ToString, System.StringComparison.InvariantCultureIgnoreCase) Then
            currentNode = Nothing
            If HelpHandler.FindHelpFile(currentURL, currentNode, SearchType.SearchByPath, Nothing) Then
                TreeView.SelectedNode = currentNode
            End If
        End If
    End Sub

    ''' <summary>
    ''' Remove default text at when entering search box/ filter tree view
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtSearch_Enter(ByVal sender As Object, ByVal e As EventArgs) Handles txtSearch.Enter
        If DefaultFilterText Then
            txtSearch.Clear()
            txtSearch.ForeColor = Color.Black
        End If
    End Sub

    ''' <summary>
    ''' Chick for default filter text when leaving search box
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtSearch_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles txtSearch.Leave
        CheckToDefaultFilterText()
    End Sub

    ''' <summary>
    ''' Check for default text of search textbox
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CheckToDefaultFilterText()
        If DefaultFilterText Then
            txtSearch.Clear()
            txtSearch.ForeColor = Color.LightGray
            txtSearch.Text = HelpHandler.DefaultSearchText
        End If
    End Sub

    ''' <summary>
    ''' Filter tree view to show only help files which match search criteria
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtSearch_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtSearch.KeyUp
        DefaultFilterText = txtSearch.Text.Trim.Length = 0
        Cursor.Current = Cursors.WaitCursor

        Try
            Dim SearchResults As ReadOnlyCollection(Of String)

            TreeView.BeginUpdate()

            TreeView.Nodes.Clear()
            If txtSearch.TextLength > 0 Then
                SearchResults = FileIO.FileSystem.FindInFiles(TempPathDocuments, txtSearch.Text, True, FileIO.SearchOption.SearchAllSubDirectories)

                For Each SearchResult As String In SearchResults
                    TreeView.Nodes.Add(HelpHandler.DicPathToNodes(SearchResult).Clone)
                Next

                For Each SearchResult As String In HelpHandler.SearchFileNameRecursive(txtSearch.Text, SearchResults)
                    TreeView.Nodes.Add(HelpHandler.DicPathToNodes(SearchResult).Clone)
                Next

                If TreeView.Nodes.Count = 1 AndAlso Path.HasExtension(CType(TreeView.Nodes(0).Tag, String)) Then
                    TreeView.SelectedNode = TreeView.Nodes(0)
                End If
            Else
                TreeView.Nodes.AddRange(HelpHandler.TreeViewCache)
            End If

            For Each topNode As TreeNode In TreeView.Nodes
                HighlightCurrentBrowserNode(topNode)
            Next
        Catch
            TreeView.Nodes.Clear()
            TreeView.Nodes.AddRange(HelpHandler.TreeViewCache)
        Finally
            TreeView.EndUpdate()
            System.Windows.Forms.Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Highlight current tree node based on the displayed help file in the browser
    ''' </summary>
    ''' <param name="parentNode"></param>
    ''' <remarks></remarks>
    Private Sub HighlightCurrentBrowserNode(ByRef parentNode As TreeNode)
        Dim currentNode As TreeNode

        If parentNode.Tag = GetWebBrowserURL Then
            If PreviousSelectedNode IsNot Nothing Then
                PreviousSelectedNode.BackColor = TreeView.BackColor
            End If
            parentNode.BackColor = Color.White
            PreviousSelectedNode = parentNode
            Exit Sub
        End If

        For Each currentNode In parentNode.Nodes
            If currentNode.Tag = GetWebBrowserURL Then
                If PreviousSelectedNode IsNot Nothing Then
                    PreviousSelectedNode.BackColor = TreeView.BackColor
                End If
                currentNode.BackColor = Color.White
                PreviousSelectedNode = currentNode
                parentNode.Expand()
                Exit Sub
            End If
            HighlightCurrentBrowserNode(currentNode)
        Next
    End Sub

    ''' <summary>
    ''' Extract help files to temp location
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ExtractHelpFiles()
        Dim oZip As C1ZipFile

        If Not File.Exists(HelpHandler.HelpFilesPath) Then
            Throw New Exception(String.Format("Help files not found. Expected location:{0}{0}{1}{0}", vbCrLf, HelpHandler.HelpFilesPath))
        End If

        Try
            'Extract the help docs
            If Directory.Exists(TempPathRoot) Then Directory.Delete(TempPathRoot, True)
            oZip = New C1ZipFile(HelpHandler.HelpFilesPath)
            oZip.Entries.ExtractFolder(TempPathRoot)
        Catch ex As Exception
            Throw New Exception(String.Concat("Unable to extract help files: ", vbCrLf, vbCrLf, ex.Message))
        End Try
    End Sub

    ''' <summary>
    ''' Selects tree view node based on help ID
    ''' </summary>
    ''' <param name="key"></param>
    ''' <remarks></remarks>
    Public Sub SelectKey(ByVal key As String)
        Dim helpFileNode As TreeNode

        If Not DefaultFilterText Then
            TreeView.BeginUpdate()
            TreeView.Nodes.Clear()
            TreeView.Nodes.AddRange(HelpHandler.TreeViewCache)
            DefaultFilterText = True
            CheckToDefaultFilterText()
            TreeView.EndUpdate()
        End If

        If key Is Nothing OrElse key.Trim.Length = 0 Then
            If TreeView.Nodes.Count > 0 Then TreeView.SelectedNode = TreeView.Nodes(0)
        Else
            helpFileNode = Nothing
            If HelpHandler.FindHelpFile(key, helpFileNode, SearchType.SearchByKey, Nothing) Then
                TreeView.SelectedNode = helpFileNode
            End If
        End If

    End Sub

    ''' <summary>
    ''' Override window proc
    ''' </summary>
    ''' <param name="m"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub WndProc(ByRef m As Message)
        If Not WndProcHelpKeyHandler(m, Me) Then
            MyBase.WndProc(m)
        End If
    End Sub

End Class
