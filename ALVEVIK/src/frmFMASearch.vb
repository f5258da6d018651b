''' <summary>
''' Hosts the ucFMASearch control in a resizable window and turns the control's events into form
''' behaviour: Esc handling, collapsing to a fixed-height strip or expanding for results, status
''' text, and handing the chosen value back to the caller through ReturnField. The height is locked
''' by pinning MaximumSize to the minimum height, and released by clearing MaximumSize. The form's
''' position, width and expanded height are read from the registry when SearchType is set and
''' written back on close, both under the key the control reports.
''' </summary>
Public Class frmFMASearch

    Public Event ReturnField(ByVal value As String)

    ''' <summary>
    ''' Controls whether the Esc key presses btnEscape; with Nothing, Esc does nothing on this form.
    ''' </summary>
    Private Sub ucFMASearch_EscapeAllowed(ByVal value As Boolean) Handles ucFMASearch.EscapeAllowed
        If (value = True) Then
            Me.CancelButton = Me.ucFMASearch.btnEscape
        Else
            Me.CancelButton = Nothing
        End If
    End Sub

    Private Sub ucFMASearch_EscapeClicked() Handles ucFMASearch.EscapeClicked

        Me.Close()
    End Sub

    Private Sub ucFMASearch_FindNowClicked() Handles ucFMASearch.FindNowClicked

        ' A Size of (0, 0) means no maximum, which lets the form grow past the collapsed height to
        ' the remembered expanded height.
        Me.MaximumSize = New Size(0, 0)
        If Me.WindowState = FormWindowState.Normal AndAlso mintExpandedHeight > Me.Height Then Me.Height = mintExpandedHeight
        Me.BringToFront()
    End Sub

    Private Sub ucFMASearch_NewSearchClicked() Handles ucFMASearch.NewSearchClicked

        ' Pinning the maximum height to the minimum height keeps the form collapsed until FindNow
        ' releases it again.
        Me.MaximumSize = New Size(Me.MaximumWidth, Me.MinimumSize.Height)
        Me.Height = Me.MinimumSize.Height
        Me.BringToFront()
    End Sub

    Private Sub ucFMASearch_ResizeForm(ByVal width As Integer, ByVal height As Integer) Handles ucFMASearch.ResizeForm

        ' The control reports its own required size; border and status strip space is added, e.g.
        ' a 600-wide form with a 584-wide status strip adds 16, so a reported width of 500 gives a
        ' minimum width of 516.
        width += BordersWidth
        height += ucFMASearch.Top + stsInfo.Height + BordersHeight
        Me.MinimumSize = New Size(width, height)
        ' While no results grid is shown, the height stays locked to the new minimum.
        If ucFMASearch.pnlGridContain.Visible = False Then
            Me.MaximumSize = New Size(Me.MaximumWidth, height)
            Me.Height = Me.MinimumSize.Height
        End If
    End Sub

    Private Sub ucFMASearch_ReturnField(ByVal value As String) Handles ucFMASearch.ReturnField

        RunningUnderIDE()
        RaiseEvent ReturnField(value)
        ' A modal form is closed and disposed through FormClosed; a modeless one is only hidden,
        ' so the same instance can be shown again.
        If Me.Modal Then
            Me.Close()
        Else
            Me.Hide()
        End If
    End Sub

    Private Sub ucFMASearch_StatusInfo(ByVal text As String) Handles ucFMASearch.StatusInfo

        ' Assumes the status strip has at least one item.
        Me.stsInfo.Items(0).Text = text
    End Sub

    Private Sub frmFMASearch_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated

        ucFMASearch.Activated()
    End Sub

    Private Sub frmFMASearch_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        ' The settings are saved before Dispose, while the bounds and control are still readable.
        ucFMASearch.FormClosed()
        RegSaveWindow()
        Me.Dispose()
    End Sub

    Private Sub frmFMASearch_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

        If Me.WindowState <> FormWindowState.Minimized Then
            With Me.ucFMASearch
                ' Only a height above the collapsed height plus the control's ExpandedHeight is
                ' remembered, so resizes of the collapsed form do not overwrite the expanded
                ' height.
                If Me.Height > (Me.MinimumSize.Height + .ExpandedHeight) Then mintExpandedHeight = Me.Height
                ' Stretches the control to the header's width and down to the top of the status
                ' strip.
                .SetBounds(.Left, .Top, Me.UcTJContlsFormHeader.Width, Me.stsInfo.Top - .Top)
            End With
        End If
    End Sub

    Private Sub frmFMASearch_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown

        ' The stored width is applied here, after RegLoadWindow has run from the SearchType
        ' setter; it only ever widens the form.
        If mintExpandedWidth > Me.Width Then Me.Width = mintExpandedWidth
        Me.ucFMASearch.Focus()
        ' it was problematic without the following statement
        Me.BringToFront()
    End Sub

    Private Sub RegSaveWindow()

        ' Registry.SetValue takes the full key path from the control and creates the key if
        ' needed.
        Dim strRegistryKey As String = Me.ucFMASearch.RegistryKey
        With My.Computer.Registry
            ' Only a Normal window is saved, so maximized or minimized bounds never replace the
            ' stored ones.
            If Me.WindowState = FormWindowState.Normal Then
                .SetValue(strRegistryKey, "WinLeft", Me.Left, Microsoft.Win32.RegistryValueKind.DWord)
                .SetValue(strRegistryKey, "WinTop", Me.Top, Microsoft.Win32.RegistryValueKind.DWord)
                .SetValue(strRegistryKey, "WinWidth", Me.Width, Microsoft.Win32.RegistryValueKind.DWord)

                ' Zero means no expanded height has been loaded or recorded yet, so the stored
                ' value is left unchanged.
                If Not Me.mintExpandedHeight = 0 Then _
                    .SetValue(strRegistryKey, "WinHeight", Me.mintExpandedHeight, Microsoft.Win32.RegistryValueKind.DWord)
            End If
        End With
    End Sub

    Private mintExpandedWidth As Integer = 0
    Private mintExpandedHeight As Integer = 0
    Private Sub RegLoadWindow()

        Dim strRegistryKey As String = Me.ucFMASearch.RegistryKey
        With My.Computer.Registry
            Me.Left = .GetValue(strRegistryKey, "WinLeft", Me.Left)
            Me.Top = .GetValue(strRegistryKey, "WinTop", Me.Top)
            mintExpandedWidth = .GetValue(strRegistryKey, "WinWidth", Me.MinimumSize.Width)
            ' Defaults to the current position and minimum size when a value is missing.
            mintExpandedHeight = .GetValue(strRegistryKey, "WinHeight", Me.MinimumSize.Height + Me.ucFMASearch.ExpandedHeight)

            ' The height is raised to at least the collapsed height plus ExpandedHeight, e.g. a
            ' minimum of 200 and ExpandedHeight of 300 turn a stored 400 into 500.
            If mintExpandedHeight < (Me.MinimumSize.Height + ucFMASearch.ExpandedHeight) Then _
                mintExpandedHeight = (Me.MinimumSize.Height + ucFMASearch.ExpandedHeight)
        End With
    End Sub

    Private ReadOnly Property MaximumWidth() As Integer
        Get
            Return My.Computer.Screen.Bounds.Width
        End Get
    End Property

    Private ReadOnly Property BordersWidth() As Integer
        Get
            ' The horizontal frame and border space, taken as the form width less the status
            ' strip, which spans the client area.
            Return Me.Width - Me.stsInfo.Width
        End Get
    End Property

    Private ReadOnly Property BordersHeight() As Integer
        Get
            ' The space below the status strip down to the form's outer edge.
            Return Me.Height - Me.stsInfo.Top - Me.stsInfo.Height
        End Get
    End Property

#Region " Properties "

    Friend Property Company() As String
        Get
            Return Me.ucFMASearch.Company
        End Get
        Set(ByVal value As String)
            Me.ucFMASearch.Company = value
        End Set
    End Property

    Friend Property AssetLedger() As String
        Get
            Return Me.ucFMASearch.AssetLedger
        End Get
        Set(ByVal value As String)
            Me.ucFMASearch.AssetLedger = value
        End Set
    End Property

    Friend Property SubLedgersAllowed() As String
        Get
            Return Me.ucFMASearch.SubLedgersAllowed
        End Get
        Set(ByVal value As String)
            Me.ucFMASearch.SubLedgersAllowed = value
        End Set
    End Property

    Friend Property SearchMode() As SearchModes
        Get
            Return Me.ucFMASearch.SearchMode
        End Get
        Set(ByVal value As SearchModes)
            Me.ucFMASearch.SearchMode = value
        End Set
    End Property

    ''' <summary>
    ''' Callers should set this after the other properties: it triggers the registry load and header
    ''' caption, both read from the control.
    ''' </summary>
    Friend Property SearchType() As SearchTypes
        Get
            Return Me.ucFMASearch.SearchType
        End Get
        Set(ByVal value As SearchTypes)

            ' set the search type
            Me.ucFMASearch.SearchType = value

            ' at this point control and relative information current
            ' has been pass to the ucFMASearch control.
            Application.DoEvents()

            ' load the last location and size from registry
            RegLoadWindow()

            ' set header caption
            Me.UcTJContlsFormHeader.CaptionLeft = Me.ucFMASearch.Text
            ' Enter presses btnFindNow and Esc presses btnEscape; EscapeAllowed may later remove
            ' the Esc binding.
            Me.UcTJContlsFormHeader.CaptionRight = ""
        End Set
    End Property

#Region " Constructors "

    Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.AcceptButton = Me.ucFMASearch.btnFindNow
        Me.CancelButton = Me.ucFMASearch.btnEscape
    End Sub

#End Region

#End Region

End Class
