' Treats sibling controls named "prefix_index" as an indexed group, so callers can enable, check
' or read one member by its number. Container must be set first, then Control set to any member,
' because Control's setter reads the name to derive the shared prefix. Each operation finds the
' member through FindControl and then acts only on a CheckBox or RadioButton; check state is
' handled for CheckBox alone.
#Region " Imports "

Imports System
Imports System.Windows.Forms

#End Region

Class clsControls
#Region " Windows Form Designer generated code "
    Sub New()
    End Sub
#End Region

#Region " Define Modular Variables "
    Dim mContainer, mControl As Control
    Dim mstrName As String

#End Region

#Region " Properties "

    Friend WriteOnly Property Container() As Control
        Set(ByVal Value As Control)
            mContainer = Value
        End Set
    End Property

    Friend WriteOnly Property Control() As Control
        Set(ByVal Value As Control)
            mControl = Value
            ' The prefix is the text before the first underscore, so "chkOpt_3" gives "chkOpt"; a
            ' name without an underscore makes the length -1, which Left rejects with an
            ' exception.
            mstrName = Left(mControl.Name, InStr(mControl.Name, "_") - 1)
        End Set
    End Property
#End Region

#Region " Procedures "
    ''' <summary>
    ''' A match needs the same type name as the sample control, the prefix plus "_", and "_" plus
    ''' the index at the end. The loop does not stop early, so the last match in the container's
    ''' order wins, and Nothing is returned when none matches.
    ''' </summary>
    Private Function FindControl(ByVal Index As Integer) As Control

        Dim i As Control
        For Each i In mContainer.Controls
            If i.GetType.Name = mControl.GetType.Name And _
                i.Name.StartsWith(mstrName & "_") And _
                i.Name.EndsWith("_" & Index) Then
                FindControl = i
            End If
        Next

    End Function

    ''' <summary>
    ''' Does nothing when no member has this index or the member is another control type.
    ''' </summary>
    Friend Sub Enabled(ByVal Index As Integer, ByVal value As Boolean)
        Dim i As Control

        i = FindControl(Index)
        If Not i Is Nothing Then
            If TypeOf i Is CheckBox Then
                CType(i, CheckBox).Enabled = value
            ElseIf TypeOf i Is RadioButton Then
                CType(i, RadioButton).Enabled = value
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns False when no member matches or it is neither a CheckBox nor a RadioButton, because
    ''' the result is never assigned.
    ''' </summary>
    Friend Function IsEnabled(ByVal Index As Integer) As Boolean
        Dim i As Control

        'Find the control in the group with the same index
        i = FindControl(Index)

        If Not i Is Nothing Then
            If TypeOf i Is CheckBox Then
                IsEnabled = CType(i, CheckBox).Enabled
            ElseIf TypeOf i Is RadioButton Then
                IsEnabled = CType(i, RadioButton).Enabled
            End If
        End If

    End Function
    Friend Sub Checked(ByVal Index As Integer, ByVal value As Boolean)
        Dim i As Control

        i = FindControl(Index)
        If Not i Is Nothing Then
            If TypeOf i Is CheckBox Then
                CType(i, CheckBox).Checked = value
            ElseIf TypeOf i Is RadioButton Then
                CType(i, RadioButton).Checked = value
            End If
        End If
    End Sub

    Friend Function IsChecked(ByVal Index As Integer) As Boolean
        Dim i As Control

        'Find the control in the group with the same index
        i = FindControl(Index)

        If Not i Is Nothing Then
            If TypeOf i Is CheckBox Then
                IsChecked = CType(i, CheckBox).Checked
            ElseIf TypeOf i Is RadioButton Then
                IsChecked = CType(i, RadioButton).Checked
            End If
        End If

    End Function

    ''' <summary>
    ''' RadioButton has no CheckState, so only a CheckBox member is changed.
    ''' </summary>
    Friend Sub SetCheckState(ByVal Index As Integer, ByVal value As CheckState)
        Dim i As Control

        i = FindControl(Index)
        If Not i Is Nothing Then
            If TypeOf i Is CheckBox Then
                CType(i, CheckBox).CheckState = value
            End If
        End If
    End Sub
    ''' <summary>
    ''' With no matching CheckBox, the result keeps the enum default, Unchecked.
    ''' </summary>
    Friend Function GetCheckState(ByVal Index As Integer) As CheckState
        Dim i As Control

        'Find the control in the group with the same index
        i = FindControl(Index)
        If Not i Is Nothing Then
            If TypeOf i Is CheckBox Then
                GetCheckState = CType(i, CheckBox).CheckState
            End If
        End If
    End Function

#End Region

End Class
