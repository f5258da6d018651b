' Stand-in for ComponentOne's print preview control (not to be had here): it takes a report as its
' Document, renders it and shows its pages as text, with the report's outline as a tree in the
' navigation panel (whose first pane is the text search pane). The designer's settings are taken.

Imports System.ComponentModel

Namespace C1.C1Preview

    Public Enum PageScalingEnum
        None
    End Enum

End Namespace

Namespace C1.Win.C1Preview

    <Flags>
    Public Enum C1PreviewActionFlags
        None = 0
    End Enum

    Public Enum PageLayoutEnum
        [Default]
        Continuous
    End Enum

    <Flags>
    Public Enum ShowRulersFlags
        None = 0
    End Enum

    Public Enum ZoomModeEnum
        PageWidth
    End Enum

    Public Class ExporterOptions
        ''' <summary>
        ''' The stub constructor drops all five arguments, unlike ComponentOne's class, which keeps
        ''' its export settings.
        ''' </summary>
        Public Sub New(ByVal FormatKey As String, ByVal OptionsForm As String, ByVal ShowOptions As Boolean, ByVal OpenDocument As Boolean, ByVal Enabled As Boolean)
        End Sub
    End Class

    Public Class ExportOptionsHolder
        Public Property Content As ExporterOptions()
    End Class

    Public Class PrintOptions
        Public Property PageScaling As C1.C1Preview.PageScalingEnum
    End Class

    ''' <summary>
    ''' Shows the rendered pages as text, a line under each page.
    ''' </summary>
    Public Class C1PreviewPane
        Inherits TextBox
        Implements ISupportInitialize

        Public ReadOnly Property ExportOptions As New ExportOptionsHolder
        Public ReadOnly Property PrintOptions As New PrintOptions
        Public Property IntegrateExternalTools As Boolean
        Public Property PageLayout As PageLayoutEnum
        Public Property ShowRulers As ShowRulersFlags
        Public Property ZoomMode As ZoomModeEnum

        Public Sub New()
            Multiline = True
            [ReadOnly] = True
            WordWrap = False
            ScrollBars = ScrollBars.Both
            Font = New Font(FontFamily.GenericMonospace, 9)
            BackColor = Color.White
        End Sub

        Protected Overrides Sub OnEnter(ByVal e As EventArgs)
            MyBase.OnEnter(e)
            SelectionLength = 0
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class C1PreviewOutlineView
        Inherits TreeView
        Public Property FollowPreviewPage As Boolean
    End Class

    Public Class C1PreviewThumbnailView
        Inherits Panel
        Public Property UseImageAsThumbnail As Boolean
    End Class

    Public Class FileToolBar
        Public ReadOnly Property Open As New ToolStripButton
        Public ReadOnly Property PageSetup As New ToolStripButton
        Public ReadOnly Property Reflow As New ToolStripButton
    End Class

    Public Class TextToolBar
        Public ReadOnly Property Find As New ToolStripButton
    End Class

    Public Class ToolBarsHolder
        Public ReadOnly Property File As New FileToolBar
        Public ReadOnly Property Text As New TextToolBar
    End Class

    Public Class C1PrintPreviewControl
        Inherits Panel
        Implements ISupportInitialize

        Public Property AvailablePreviewActions As C1PreviewActionFlags
        Public ReadOnly Property PreviewPane As New C1PreviewPane With {.Dock = DockStyle.Fill}
        Public ReadOnly Property PreviewNavigationPanel As New TabControl With {.Dock = DockStyle.Left, .Width = 200}
        Public ReadOnly Property PreviewOutlineView As New C1PreviewOutlineView
        Public ReadOnly Property PreviewTextSearchPanel As New Panel
        Public ReadOnly Property PreviewThumbnailView As New C1PreviewThumbnailView
        Public ReadOnly Property ToolBars As New ToolBarsHolder

        Private mDocument As Object

        Public Sub New()
            Dim tabSearch As New TabPage("Find")
            tabSearch.Controls.Add(PreviewTextSearchPanel)
            Dim tabOutline As New TabPage("Outline")
            tabOutline.Controls.Add(PreviewOutlineView)
            PreviewNavigationPanel.TabPages.AddRange({tabSearch, tabOutline})
            ' The outline shows, also once the text search pane is taken out.
            PreviewNavigationPanel.SelectedIndex = 1
            AddHandler PreviewOutlineView.AfterSelect, AddressOf PreviewOutlineView_AfterSelect
            Controls.Add(PreviewPane)
            Controls.Add(New Splitter With {.Dock = DockStyle.Left})
            Controls.Add(PreviewNavigationPanel)
        End Sub

        ''' <summary>
        ''' The report to show: it is rendered here, and its outline fills the outline view.
        ''' </summary>
        Public Property Document() As Object
            Get
                Return mDocument
            End Get
            Set(ByVal value As Object)
                mDocument = value
                ' Only a C1Report is taken here, and any other document fails this cast, while
                ' ComponentOne's control also takes its own print documents.
                Dim rpt As C1.C1Report.C1Report = CType(value, C1.C1Report.C1Report)
                rpt.Render()
                Dim sbPages As New System.Text.StringBuilder
                For intLine As Integer = 0 To rpt.Lines.Count - 1
                    sbPages.AppendLine(rpt.Lines(intLine))
                    ' Pages are plain text here, unlike ComponentOne's drawn pages: a marker line
                    ' follows every PageLines lines and the last line, so 61 lines at 60 a page
                    ' get markers for pages 1 and 2.
                    If (intLine + 1) Mod rpt.PageLines = 0 OrElse intLine = rpt.Lines.Count - 1 Then
                        sbPages.AppendLine(New String("-"c, 30) & " Page " & ((intLine \ rpt.PageLines) + 1) & " " & New String("-"c, 30))
                    End If
                Next
                PreviewPane.Text = sbPages.ToString
                PreviewOutlineView.Nodes.Clear()
                AddOutline(PreviewOutlineView.Nodes, rpt.Outline, rpt.PageLines)
                PreviewOutlineView.ExpandAll()
            End Set
        End Property

        Private Sub AddOutline(ByVal Nodes As TreeNodeCollection, ByVal Entries As List(Of C1.C1Report.OutlineEntry), ByVal intPageLines As Integer)
            For Each entry As C1.C1Report.OutlineEntry In Entries
                ' The tag is the entry's line in the pane, counting the line under each page.
                Dim nod As TreeNode = Nodes.Add(entry.Text)
                nod.Tag = entry.Line + entry.Line \ intPageLines
                AddOutline(nod.Nodes, entry.Children, intPageLines)
            Next
        End Sub

        Private Sub PreviewOutlineView_AfterSelect(sender As Object, e As TreeViewEventArgs)
            PreviewPane.SelectionStart = PreviewPane.GetFirstCharIndexFromLine(CInt(e.Node.Tag))
            PreviewPane.SelectionLength = 0
            PreviewPane.ScrollToCaret()
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
