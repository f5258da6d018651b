' Models one entry of a help tree, either a file or a folder, built from a path on disk. The
' constructor takes the display name from the file name and pulls optional order and key tags out
' of a brace block in it. ReadChildHelpFilesRecursive builds the children. Sorting, searching and
' tree-node creation are handed back to the shared clsHelpViewerHandler, which owns the
' path-to-node dictionary.
Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Collections.ObjectModel

Friend Class clsHelpFile
    Private HlpViewer As clsHelpViewerHandler
    Property FullFilePath As String
    Property OrderId As Integer
    Property Key As String
    Property ChildHelpFiles As New List(Of clsHelpFile)
    Property Name As String

    Sub New(ByVal FullFilePath As String, ByRef HlpViewer As clsHelpViewerHandler)
        Me.FullFilePath = FullFilePath
        Me.HlpViewer = HlpViewer
        Me.Name = Path.GetFileNameWithoutExtension(FullFilePath)
        Dim MtchOrderId As Match
        Dim MtchKey As Match
        Dim MatchRegex As Match
        ' Greedy match from the first { to the last }. For "Intro{Order-2;Key-Start;}" this gives
        ' OrderId 2, Key "Start" and Name "Intro". Without a block, OrderId stays 0 and Key stays
        ' Nothing.
        MatchRegex = Regex.Match(Me.Name, "{.+}")

        If MatchRegex.Success Then
            MtchOrderId = Regex.Match(MatchRegex.Value, "Order--?[0-9]+;")

            If MtchOrderId.Success Then
                ' The optional second minus allows negative orders: "Order--3;" becomes "-3", so
                ' the entry sorts before untagged entries at 0.
                Me.OrderId = CInt(MtchOrderId.Value.Replace(";", String.Empty).Replace("Order-", String.Empty))
            End If

            MtchKey = Regex.Match(MatchRegex.Value, "Key-[a-zA-Z]+;")

            If MtchKey.Success Then
                Me.Key = MtchKey.Value.Replace(";", String.Empty).Replace("Key-", String.Empty)
            End If

            Me.Name = Me.Name.Replace(MatchRegex.Value, String.Empty)
        End If
    End Sub

    Sub SortChildHelpFilesRecursive()
        HlpViewer.SortHelpFilesRecursive(Me.ChildHelpFiles)
    End Sub

    Sub GenerateTreeViewChildNodesRecursive(ByRef ParentNode As TreeNode)
        For Each currentHlpFile As clsHelpFile In Me.ChildHelpFiles
            Dim tmpTreeNode As New TreeNode(currentHlpFile.Name)
            tmpTreeNode.Tag = currentHlpFile.FullFilePath
            ParentNode.Nodes.Add(tmpTreeNode)
            ' Dictionary.Add throws if the path is already present, so nodes can be generated only
            ' once per dictionary.
            HlpViewer.DicPathToNodes.Add(currentHlpFile.FullFilePath, tmpTreeNode)
            currentHlpFile.GenerateTreeViewChildNodesRecursive(tmpTreeNode)
        Next
    End Sub

    Sub ReadChildHelpFilesRecursive(ByRef ParentDir As DirectoryInfo)

        ' Files are added before subfolders. Each subfolder becomes an entry and is then filled
        ' recursively.
        For Each ArchivoActual As System.IO.FileInfo In ParentDir.GetFiles()
            Me.ChildHelpFiles.Add(New clsHelpFile(ArchivoActual.FullName, HlpViewer))
        Next

        For Each CarpetaActual As System.IO.DirectoryInfo In ParentDir.GetDirectories()
            Dim tmpHlpFile As New clsHelpFile(CarpetaActual.FullName, HlpViewer)
            Me.ChildHelpFiles.Add(tmpHlpFile)
            tmpHlpFile.ReadChildHelpFilesRecursive(CarpetaActual)
        Next

    End Sub

    Enum SearchType
        SearchByKey = 0
        SearchByPath = 1
    End Enum

    Public Sub SearchChildFileName(ByRef FileName As String, ByRef FilesToIgnore As ReadOnlyCollection(Of String), ByRef lstResults As List(Of String))
        HlpViewer.SearchChildFileNameRecursive(FileName, ChildHelpFiles, FilesToIgnore, lstResults)
    End Sub

End Class
