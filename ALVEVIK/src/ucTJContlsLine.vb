''' <summary>
''' Draws a two-tone separator from two line shapes, one dark and one light, laid one pixel apart
''' across the control. LineStyle chooses horizontal or vertical and which of the two lines comes
''' first. Setting LineStyle, or resizing the control, calls PositionLines, which stretches both
''' lines over the full width or height and sets their offsets. The colour properties keep their
''' value in a field and copy it straight onto the matching line's border colour.
''' </summary>
Public Class ucTJContlsLine


    ''' <summary>
    ''' Defaults take the system button shadow and highlight colours.
    ''' </summary>
    Private mColourDarkLine As Drawing.Color = System.Drawing.SystemColors.ButtonShadow
    Private mColourLightLine As Drawing.Color = System.Drawing.SystemColors.ButtonHighlight
    ''' <summary>
    ''' Horizontal is the default, so until LineStyle is set the lines span the width.
    ''' </summary>
    Private mLineStyle As TJLineStylesEnum = TJLineStylesEnum.LS_Horizontal

#Region " ** ENUMs "
    Public Enum TJLineStylesEnum
        LS_Horizontal
        LS_HorizontalInverted
        LS_Vertical
        LS_VerticalInverted
    End Enum
#End Region

#Region " ** Public Properties "

    Public Property LineStyle() As TJLineStylesEnum
        Get
            Return mLineStyle
        End Get
        Set(ByVal Value As TJLineStylesEnum)
            mLineStyle = Value
            ' Repositions at once, so a style change shows without waiting for a resize.
            PositionLines()
        End Set
    End Property

    Public Property ColourDarkLine() As Drawing.Color
        Get
            Return Me.mColourDarkLine
        End Get
        Set(ByVal Value As Drawing.Color)
            Me.mColourDarkLine = Value
            Me.lsDark.BorderColor = mColourDarkLine
        End Set
    End Property
    Public Property ColourLightLine() As Drawing.Color
        Get
            Return Me.mColourLightLine
        End Get
        Set(ByVal Value As Drawing.Color)
            Me.mColourLightLine = Value
            Me.lsLight.BorderColor = mColourLightLine
        End Set
    End Property

#End Region
#Region " ** FControl Methods "

    Private Sub PositionLines()


        Dim lng_1st As Long
        Dim lng_2nd As Long

        ' Both horizontal styles go here; any other value, including the two vertical ones, takes
        ' the Else branch.
        If mLineStyle = TJLineStylesEnum.LS_Horizontal Or mLineStyle = TJLineStylesEnum.LS_HorizontalInverted Then
            'Horizontal Lines first
            lsDark.X1 = 0
            lsDark.X2 = Me.ClientRectangle.Width
            lsLight.X1 = 0
            lsLight.X2 = Me.ClientRectangle.Width
            '
            If mLineStyle = TJLineStylesEnum.LS_Horizontal Then
                ' Example: LS_Horizontal puts the dark line at y=0 and the light one at y=1, while
                ' the inverted style swaps them, placing light at y=0 and dark at y=1. Only the
                ' first two pixel rows are used.
                lng_1st = 0 : lng_2nd = 1
            Else
                lng_1st = 1 : lng_2nd = 0
            End If
            lsDark.Y1 = lng_1st
            lsDark.Y2 = lng_1st
            lsLight.Y1 = lng_2nd
            lsLight.Y2 = lng_2nd
        Else
            'Vertical Lines
            lsDark.Y1 = 0
            lsDark.Y2 = Me.ClientRectangle.Height
            lsLight.Y1 = 0
            lsLight.Y2 = Me.ClientRectangle.Height
            '
            If mLineStyle = TJLineStylesEnum.LS_Vertical Then
                ' Same rule across x: dark at x=0 and light at x=1, swapped for
                ' LS_VerticalInverted.
                lng_1st = 0 : lng_2nd = 1
            Else
                lng_1st = 1 : lng_2nd = 0
            End If
            lsDark.X1 = lng_1st
            lsDark.X2 = lng_1st
            lsLight.X1 = lng_2nd
            lsLight.X2 = lng_2nd
        End If

    End Sub
#End Region

    ''' <summary>
    ''' Keeps the lines' length matched to the new client size.
    ''' </summary>
    Private Sub ucTJContlsLine_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Me.PositionLines()
    End Sub
End Class
