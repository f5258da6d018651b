' Holds the help viewer's settings and the whole help tree, and drives loading, sorting,
' displaying and searching it. ReadHelpFilesRecursive loads the top level from disk, and
' SortHelpFilesRecursive orders entries by OrderId then Name. GenerateTreeViewNodesRecursive
' creates the TreeView nodes and fills DicPathToNodes. FindHelpFile reads that dictionary, so the
' nodes must be generated first. Recursion alternates between these methods and the matching
' clsHelpFile methods.
Imports System.IO
Imports TJHelp.clsHelpFile
Imports System.Collections.ObjectModel

Friend Class clsHelpViewerHandler
    Implements IDisposable
    Property HelpFilesPath As String
    Property TreeViewCache As TreeNode()
    Property DicPathToNodes As New Dictionary(Of String, TreeNode)
    Property RootHelpFiles As New List(Of clsHelpFile)
    Public Property KeyToFocusAtStart As String

    Const ConstDefaultSearchText As String = "Search help"
    Private _DefaultSearchText As String = String.Empty
    Const ConstDefaultFormTitle As String = "VELMENEX Systems Application Help"
    Private _FormTitle As String = String.Empty

    Property DefaultSearchText As String
        Get
            ' An empty or unset value falls back to the built-in placeholder text.
            If String.IsNullOrEmpty(_DefaultSearchText) Then Return ConstDefaultSearchText
            Return _DefaultSearchText
        End Get
        Set(ByVal value As String)
            _DefaultSearchText = value
        End Set
    End Property

    Property FormTitle As String
        Get
            If String.IsNullOrEmpty(_FormTitle) Then Return ConstDefaultFormTitle
            ' A set title is appended to the default title after " : ". An empty one yields the
            ' default title alone.
            Return "VELMENEX Systems Application Help : " & _FormTitle
        End Get
        Set(ByVal value As String)
            _FormTitle = value
        End Set
    End Property

    Private _HelpForm As frmHelp
    ReadOnly Property HelpForm As frmHelp
        Get
            ' Created on first access and reused afterwards until Dispose releases it.
            If _HelpForm Is Nothing Then _HelpForm = New frmHelp(Me)
            Return _HelpForm
        End Get
    End Property

    Sub New(ByRef Args As modMain.strucArgs)
        Me.KeyToFocusAtStart = Args.KeyToFocus
        Me.HelpFilesPath = Args.HelpFilesPath
        Me.FormTitle = Args.FormTitle
        Me.DefaultSearchText = Args.DefaultSearchText
    End Sub

    Sub ReadHelpFilesRecursive(ByVal RootHelpFilesPath As String)

        Dim dirAct As New System.IO.DirectoryInfo(RootHelpFilesPath)

        ' Mirrors clsHelpFile.ReadChildHelpFilesRecursive at the top level: files first, then each
        ' subfolder as an entry filled recursively.
        For Each ArchivoActual As System.IO.FileInfo In dirAct.GetFiles()
            Me.RootHelpFiles.Add(New clsHelpFile(ArchivoActual.FullName, Me))
        Next

        For Each CarpetaActual As System.IO.DirectoryInfo In dirAct.GetDirectories()
            Dim tmpHlpFile As New clsHelpFile(CarpetaActual.FullName, Me)
            Me.RootHelpFiles.Add(tmpHlpFile)
            tmpHlpFile.ReadChildHelpFilesRecursive(CarpetaActual)
        Next


    End Sub

    Sub SortHelpFilesRecursive(ByRef HelpFiles As List(Of clsHelpFile))
        ' Builds a new sorted list and assigns it to the ByRef parameter, so the caller's list is
        ' replaced rather than sorted in place. Entries with equal OrderId are ordered by Name,
        ' and each entry's children are sorted the same way.
        HelpFiles = (From HlpFile As clsHelpFile In HelpFiles Order By HlpFile.OrderId, HlpFile.Name).ToList

        For Each i As clsHelpFile In HelpFiles
            i.SortChildHelpFilesRecursive()
        Next

    End Sub

    Sub GenerateTreeViewNodesRecursive(ByRef TreeView As TreeView)
        TreeView.BeginUpdate()
        For Each currentHlpFile As clsHelpFile In Me.RootHelpFiles
            Dim tmpTreeNode As New TreeNode(currentHlpFile.Name)
            tmpTreeNode.Tag = currentHlpFile.FullFilePath
            TreeView.Nodes.Add(tmpTreeNode)
            DicPathToNodes.Add(currentHlpFile.FullFilePath, tmpTreeNode)
            currentHlpFile.GenerateTreeViewChildNodesRecursive(tmpTreeNode)
        Next

        ' Keeps only the top-level nodes, which carry their subtrees. With no root entries, ReDim
        ' to -1 yields an empty array.
        ReDim TreeViewCache(TreeView.Nodes.Count - 1)
        TreeView.Nodes.CopyTo(TreeViewCache, 0)
        TreeView.EndUpdate()

    End Sub

    ''' <summary>
    ''' Depth-first search: each entry is tested before its descendants, and those before its next
    ''' sibling, so the first match in that order wins. OutNodeFound is set only on success.
    ''' </summary>
    Function FindHelpFile(ByVal Key As String, ByRef OutNodeFound As TreeNode, ByRef SearchType As SearchType, Optional ByRef ParentNodeToSearchFrom As clsHelpFile = Nothing) As Boolean
        Dim HlpFileActual As List(Of clsHelpFile)
        If ParentNodeToSearchFrom Is Nothing Then HlpFileActual = RootHelpFiles Else HlpFileActual = ParentNodeToSearchFrom.ChildHelpFiles

        For Each HlpFile As clsHelpFile In HlpFileActual
            If SearchType = clsHelpFile.SearchType.SearchByKey Then
                ' Key matching ignores case, and entries without a Key tag are skipped.
                If HlpFile.Key IsNot Nothing AndAlso HlpFile.Key.Equals(Key, StringComparison.InvariantCultureIgnoreCase) Then
                    ' Throws KeyNotFoundException unless GenerateTreeViewNodesRecursive has
                    ' already added this path.
                    OutNodeFound = DicPathToNodes(HlpFile.FullFilePath)
                    Return True
                End If

            ElseIf SearchType = clsHelpFile.SearchType.SearchByPath AndAlso HlpFile.FullFilePath.Equals(Key, StringComparison.InvariantCultureIgnoreCase) Then
                OutNodeFound = DicPathToNodes(HlpFile.FullFilePath)
                Return True
            End If

            If FindHelpFile(Key, OutNodeFound, SearchType, HlpFile) Then Return True
        Next
        Return False

    End Function

    Function SearchFileNameRecursive(ByRef FileName As String, ByRef FilesToIgnore As ReadOnlyCollection(Of String)) As List(Of String)
        Dim ReturnValue As New List(Of String)
        SearchChildFileNameRecursive(FileName, Me.RootHelpFiles, FilesToIgnore, ReturnValue)
        Return ReturnValue
    End Function

    Sub SearchChildFileNameRecursive(ByRef FileName As String, ByRef hlpFilesToSearch As List(Of clsHelpFile), ByRef FilesToIgnore As ReadOnlyCollection(Of String), ByRef lstResults As List(Of String))
        For Each hlpFileActual As clsHelpFile In hlpFilesToSearch
            ' Matches the text anywhere in the display name, ignoring case, so an empty text
            ' matches every name. Requiring an extension keeps most folders out. FilesToIgnore is
            ' checked by exact path comparison.
            If hlpFileActual.Name.IndexOf(FileName, StringComparison.OrdinalIgnoreCase) >= 0 AndAlso Path.HasExtension(hlpFileActual.FullFilePath) AndAlso Not FilesToIgnore.Contains(hlpFileActual.FullFilePath) Then
                lstResults.Add(hlpFileActual.FullFilePath)
            End If
            ' Children are searched even when the parent did not match, through
            ' clsHelpFile.SearchChildFileName, which calls back here.
            hlpFileActual.SearchChildFileName(FileName, FilesToIgnore, lstResults)
        Next

    End Sub

#Region "IDisposable Support"
    ' Detect Duplicate calls:
    Private disposedValue As Boolean

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' disposedValue makes repeated calls do nothing. The form is disposed only on an explicit
        ' Dispose, but the references are cleared in both cases.
        If Not Me.disposedValue Then
            If disposing Then
                If _HelpForm IsNot Nothing Then
                    _HelpForm.Dispose()
                End If
            End If

            Me.TreeViewCache = Nothing
            Me.DicPathToNodes = Nothing
            Me.RootHelpFiles = Nothing
            _HelpForm = Nothing
        End If
        disposedValue = True
    End Sub

    ' Do not change this code.
    ' Put your cleanup code in Dispose(ByVal disposing As Boolean)
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
