Public Class ucTJContlsFormHeader


    ''' <summary>
    ''' Index 0 holds the left caption and index 1 the right, both kept as typed, before ampersands
    ''' are doubled and the text trimmed.
    ''' </summary>
    Private mstrOrigCaptions() As String = Split("HeaderLeft;HeaderRight", ";")
    Private mblnIncludesSpacer As Boolean = True

#Region " ** Public Properties "

    Public Property CaptionLeft() As String
        Get
            Return mstrOrigCaptions(0)
        End Get
        Set(ByVal Value As String)
            'We store the CaptionLeft AND CaptionRight in 'mstrOrigCaptions' so that when the FControl is
            'resized or loaded, we can re-align the Controls and Lines that compose this FControl
            mstrOrigCaptions(0) = Value
            Me.lblHeaderLeft.Text = ExpandedCaption(Value)
        End Set
    End Property
    Public Property CaptionRight() As String
        Get
            Return mstrOrigCaptions(1)
        End Get
        Set(ByVal Value As String)
            'We store the CaptionLeft AND CaptionRight in 'mstrOrigCaptions' so that when the FControl is
            'resized or loaded, we can re-align the Controls and Lines that compose this FControl
            mstrOrigCaptions(1) = Value
            Me.lblHeaderRight.Text = ExpandedCaption(Value)
            'Now right-align the 'lblHeaderRight' Label
            Me.lblHeaderRight.Left = (Me.ClientRectangle.Width - 8 - lblHeaderRight.Width)
        End Set
    End Property

    Public Property IncludesSpacer() As Boolean
        Get
            Return mblnIncludesSpacer
        End Get
        Set(ByVal Value As Boolean)
            ' Height changes only when the state actually flips, so setting the same value twice
            ' never grows or shrinks the control again. With the designer sizes, switching on adds
            ' 2 + 8 = 10 pixels.
            If Value = True And Me.mblnIncludesSpacer = False Then
                'Turn the Spacer ON by adding it's height to the FControl.
                Me.mblnIncludesSpacer = True
                Me.SetClientSizeCore(Me.ClientSize.Width, Me.ClientSize.Height + Me.tjlnSep_00.Height + Me.tjlnSpacer.Height)
            ElseIf Value = False And Me.mblnIncludesSpacer = True Then
                'Turn the SPacer OFF by subtracting it's height from the FControl.
                Me.mblnIncludesSpacer = False
                Me.SetClientSizeCore(Me.ClientSize.Width, Me.ClientSize.Height - (Me.tjlnSep_00.Height + Me.tjlnSpacer.Height))
            End If
            Me.tjlnSep_00.Visible = Value
            Me.tjlnSpacer.Visible = Value
        End Set
    End Property

#End Region

#Region " ** FControl Methods "

    ''' <summary>
    ''' Doubling the ampersands makes the label show them literally instead of as mnemonic
    ''' underlines.
    ''' </summary>
    Private Function ExpandedCaption(ByVal OriginalCaption As String) As String
        ExpandedCaption = OriginalCaption.Replace("&", "&&").Trim
    End Function

#End Region

#Region " ** FControl Events "
    Private Sub ucTJContlsFormHeader_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        'UserControl Layout
        Me.Dock = System.Windows.Forms.DockStyle.Top
        ' Height is fixed at 57 on load, less the spacer when it is off, and docking to the top
        ' sets the width.
        Me.SetClientSizeCore(Me.ClientRectangle.Width, 57 - If(Me.mblnIncludesSpacer, 0, Me.tjlnSep_00.Height + Me.tjlnSpacer.Height))

    End Sub
    Private Sub ucTJContlsFormHeader_Resize(sender As System.Object, e As System.EventArgs) Handles MyBase.Resize

        ' Stays zero when the spacer is off, so the layout below uses the full height.
        Dim lngSpacerHeight As Long = 0

        If Me.IncludesSpacer = True Then
            lngSpacerHeight = Me.tjlnSpacer.Height
            Me.tjlnSpacer.Top = Me.ClientRectangle.Height - lngSpacerHeight
            Me.tjlnSpacer.Width = Me.ClientRectangle.Width
        End If

        'LEFT Caption
        Me.lblHeaderLeft.Left = 8
        ' This centres the captions in the band above the spacer. For example, (57 - 8 - 16) / 2 =
        ' 16.5, which rounds to 16.
        Me.lblHeaderLeft.Top = (Me.ClientRectangle.Height - lngSpacerHeight - Me.lblHeaderLeft.Height) / 2
        'RIGHT Caption
        Me.lblHeaderRight.Left = (Me.ClientRectangle.Width - 8 - Me.lblHeaderRight.Width)
        Me.lblHeaderRight.Top = lblHeaderLeft.Top
        'HORIZONTAL LINE ABOVE Spacer (if IncludesSpacer)
        Me.tjlnSep_00.Top = Me.ClientRectangle.Height - lngSpacerHeight - Me.tjlnSep_00.Height
        Me.tjlnSep_00.Width = Me.ClientRectangle.Width
        'TOP HORIZONTAL LINE
        Me.tjlnSep_01.Width = Me.ClientRectangle.Width


    End Sub
#End Region

End Class
