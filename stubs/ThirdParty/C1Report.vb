' Stand-in for ComponentOne's report engine (not to be had here): a plain engine over a report
' definition in its own XML form, rendered as text lines.
'
' The definition form:
'   <Reports>
'     <Report Name="..." [Sort="FIELD, ..."]>
'       <Field Name="..." Subreport="report name" Link="FIELD" />   a subreport field, its rows
'                                                                      kept to the linked value
'       <Group Field="FIELD" [NewPage="True"]>                       nested groups: GroupHeader1..
'         <Header> lines </Header> <Footer> lines </Footer> ... <Group>/<Detail> inside
'       </Group>
'       <Detail> lines </Detail>
'     </Report>
'   </Reports>
' A line is <Line>text</Line>, where {FIELD[,width][:format]} is a value of the current row and
' {Sum(FIELD)[,width][:format]} a total over the group's rows, formatted with the thread's culture;
' or <Subreport Field="..." /> for the subreport's lines. Each group header raises AddOutlineEntry
' with its section and value; the text the handler leaves names the outline entry.

Imports System.Globalization
Imports System.Text.RegularExpressions
Imports System.Xml

Namespace C1.C1Report

    Public Enum OrientationEnum
        Portrait
        Landscape
    End Enum

    Public Enum SectionTypeEnum
        GroupHeader1
        GroupHeader2
        GroupHeader3
    End Enum

    Public Class ReportEventArgs
        Inherits EventArgs
        Public ReadOnly Property Section As SectionTypeEnum
        Public Property Text As String

        Public Sub New(ByVal Section As SectionTypeEnum, ByVal Text As String)
            Me.Section = Section
            Me.Text = Text
        End Sub
    End Class

    Public Delegate Sub ReportEventHandler(ByVal sender As Object, ByVal e As ReportEventArgs)

    Public Class DataSource
        Public Property ConnectionString As String
        Public Property RecordSource As String
        Public Property Recordset As Object
    End Class

    Public Class Layout
        Public Property Orientation As OrientationEnum
    End Class

    Public Class Field
        Public Property Name As String
        Public Property Subreport As C1Report
        Friend Property Link As String
    End Class

    Public Class FieldCollection
        Private ReadOnly mFields As New List(Of Field)

        Public ReadOnly Property Item(ByVal Name As String) As Field
            Get
                Return mFields.Find(Function(f) f.Name = Name)
            End Get
        End Property

        Friend Sub Add(ByVal fld As Field)
            mFields.Add(fld)
        End Sub
    End Class

    ''' <summary>
    ''' An outline entry: its text, the line it points at and the entries below it.
    ''' </summary>
    Public Class OutlineEntry
        Public Property Text As String
        Public Property Line As Integer
        Public ReadOnly Property Children As New List(Of OutlineEntry)
    End Class

    Public Class C1Report
        Public ReadOnly Property DataSource As New DataSource
        Public ReadOnly Property Layout As New Layout
        Public ReadOnly Property Fields As New FieldCollection
        Public ReadOnly Property Lines As New List(Of String)
        Public ReadOnly Property Outline As New List(Of OutlineEntry)

        ''' <summary>
        ''' Lines a page, by orientation.
        ''' </summary>
        Public ReadOnly Property PageLines() As Integer
            Get
                Return If(Layout.Orientation = OrientationEnum.Landscape, 40, 60)
            End Get
        End Property

        Public Event AddOutlineEntry As ReportEventHandler

        Private mDefinition As XmlElement

        Public Sub Load(ByVal Doc As XmlDocument, ByVal ReportName As String)
            mDefinition = CType(Doc.SelectSingleNode(String.Format("/Reports/Report[@Name='{0}']", ReportName)), XmlElement)
            For Each xmlField As XmlElement In mDefinition.SelectNodes("Field")
                Dim fld As New Field With {.Name = xmlField.GetAttribute("Name"), .Link = xmlField.GetAttribute("Link"), .Subreport = New C1Report}
                fld.Subreport.Load(Doc, xmlField.GetAttribute("Subreport"))
                Fields.Add(fld)
            Next
        End Sub

        ''' <summary>
        ''' Renders the rows into Lines, each page starting on a multiple of PageLines, and
        ''' builds the outline.
        ''' </summary>
        Public Sub Render()
            Lines.Clear()
            Outline.Clear()
            Dim dv As New DataView(CType(DataSource.Recordset, DataView).ToTable)
            dv.Sort = String.Join(", ", mDefinition.SelectNodes(".//Group").Cast(Of XmlElement).Select(Function(g) g.GetAttribute("Field")).Concat(If(mDefinition.HasAttribute("Sort"), {mDefinition.GetAttribute("Sort")}, {})))
            RenderSection(mDefinition, dv.Cast(Of DataRowView).ToList, 1, Outline)
        End Sub

        Private Sub RenderSection(ByVal xmlSection As XmlElement, ByVal lstRows As List(Of DataRowView), ByVal intLevel As Integer, ByVal lstOutline As List(Of OutlineEntry))
            Dim xmlGroup As XmlElement = CType(xmlSection.SelectSingleNode("Group"), XmlElement)
            If xmlGroup Is Nothing Then
                For Each drv As DataRowView In lstRows
                    RenderLines(xmlSection.SelectSingleNode("Detail"), drv, lstRows)
                Next
                Exit Sub
            End If

            Dim strField As String = xmlGroup.GetAttribute("Field")
            For Each grp In lstRows.GroupBy(Function(drv) Convert.ToString(drv(strField)))
                Dim lstGroupRows As List(Of DataRowView) = grp.ToList
                If xmlGroup.GetAttribute("NewPage") = "True" AndAlso Lines.Count > 0 Then
                    Do While Lines.Count Mod PageLines <> 0
                        Lines.Add("")
                    Loop
                End If
                Dim e As New ReportEventArgs(CType([Enum].Parse(GetType(SectionTypeEnum), "GroupHeader" & intLevel), SectionTypeEnum), grp.Key)
                RaiseEvent AddOutlineEntry(Me, e)
                Dim entry As New OutlineEntry With {.Text = e.Text, .Line = Lines.Count}
                lstOutline.Add(entry)
                RenderLines(xmlGroup.SelectSingleNode("Header"), lstGroupRows(0), lstGroupRows)
                RenderSection(xmlGroup, lstGroupRows, intLevel + 1, entry.Children)
                RenderLines(xmlGroup.SelectSingleNode("Footer"), lstGroupRows(lstGroupRows.Count - 1), lstGroupRows)
            Next
        End Sub

        Private Sub RenderLines(ByVal xmlLines As XmlNode, ByVal drv As DataRowView, ByVal lstRows As List(Of DataRowView))
            If xmlLines Is Nothing Then Exit Sub
            For Each xmlLine As XmlElement In xmlLines.ChildNodes.OfType(Of XmlElement)
                If xmlLine.Name = "Subreport" Then
                    Dim fld As Field = Fields.Item(xmlLine.GetAttribute("Field"))
                    Dim dvSub As DataView = CType(fld.Subreport.DataSource.Recordset, DataView)
                    dvSub.RowFilter = String.Format("{0} = '{1}'", fld.Link, Convert.ToString(drv(fld.Link)).Replace("'", "''"))
                    fld.Subreport.Render()
                    Lines.AddRange(fld.Subreport.Lines)
                Else
                    Lines.Add(FormatLine(xmlLine.InnerText, drv, lstRows))
                End If
            Next
        End Sub

        ''' <summary>
        ''' Puts each {FIELD} or {Sum(FIELD)} in as an argument of a composite format.
        ''' </summary>
        Private Shared Function FormatLine(ByVal strTemplate As String, ByVal drv As DataRowView, ByVal lstRows As List(Of DataRowView)) As String
            Dim lstArgs As New List(Of Object)
            Dim strFormat As String = Regex.Replace(strTemplate, "\{(Sum\()?(\w+)\)?", Function(m)
                                                                                          If m.Groups(1).Success Then
                                                                                              lstArgs.Add(lstRows.Sum(Function(r) If(IsDBNull(r(m.Groups(2).Value)), 0D, Convert.ToDecimal(r(m.Groups(2).Value)))))
                                                                                          Else
                                                                                              lstArgs.Add(drv(m.Groups(2).Value))
                                                                                          End If
                                                                                          Return "{" & (lstArgs.Count - 1)
                                                                                      End Function)
            Return String.Format(CultureInfo.CurrentCulture, strFormat, lstArgs.ToArray).TrimEnd
        End Function
    End Class

End Namespace
