' Stand-in for ComponentOne's C1DateEdit (not to be had here): a date box whose Value is DBNull
' while empty (EmptyAsNull) and a Date once a date is typed in its CustomFormat. The designer's
' other settings are taken and kept.

Imports System.ComponentModel
Imports System.Globalization

Namespace C1.Win.C1Input

    <Flags>
    Public Enum FormatInfoInheritFlags
        None = 0
    End Enum

    Public Enum FormatTypeEnum
        DefaultFormat
        CustomFormat
    End Enum

    <Flags>
    Public Enum DropDownControlButtonFlags
        None = 0
    End Enum

    Public Class FormatInfo
        Public Property CustomFormat As String
        Public Property Inherit As FormatInfoInheritFlags
    End Class

    Public Class CalendarInfo
        Public Property DayNameLength As Integer
    End Class

    Public Class C1DateEdit
        Inherits TextBox
        Implements ISupportInitialize

        Public Property CustomFormat As String = "dd/MM/yy"
        Public ReadOnly Property DisplayFormat As New FormatInfo
        Public ReadOnly Property Calendar As New CalendarInfo
        Public Property EmptyAsNull As Boolean
        Public Property FormatType As FormatTypeEnum
        Public Property VisibleButtons As DropDownControlButtonFlags

        ''' <summary>
        ''' A date typed in CustomFormat, else DBNull. Setting anything that is no date empties
        ''' the box.
        ''' </summary>
        Public Property Value() As Object
            Get
                Dim dte As Date
                If Date.TryParseExact(Text.Trim, CustomFormat, CultureInfo.CurrentCulture, DateTimeStyles.None, dte) Then Return dte
                Return DBNull.Value
            End Get
            Set(ByVal value As Object)
                Text = If(TypeOf value Is Date, CDate(value).ToString(CustomFormat, CultureInfo.CurrentCulture), "")
            End Set
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
