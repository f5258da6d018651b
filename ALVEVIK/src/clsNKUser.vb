''' <summary>
''' Holds a user's identifier, FMA user id and company number behind read-only properties, so the
''' company can be changed only through the assembly-internal SetCompany.
''' </summary>
Public Class clsNKUser
    Private mlId As Long
    Private mstrFMAUserId As String
    Private mstrCompany As String
    Private mstrRealName As String
    Private mstrCompanyName As String

    ''' <summary>
    ''' Both fields are overwritten on every call, so omitting Name resets any stored company name
    ''' to an empty string.
    ''' </summary>
    Friend Sub SetCompany(Number As String, Optional Name As String = "")
        mstrCompany = Number
        mstrCompanyName = Name
    End Sub


    Public Sub New()

    End Sub

    Public ReadOnly Property id As Long
        Get
            Return Me.mlId
        End Get
    End Property

    Public ReadOnly Property FMAUserId As String
        Get
            Return Me.mstrFMAUserId
        End Get
    End Property

    ''' <summary>
    ''' Alias of FMAUserId, so both properties always return the same value.
    ''' </summary>
    Public ReadOnly Property UserName As String
        Get
            Return FMAUserId
        End Get
    End Property

    Public ReadOnly Property Company As String
        Get
            Return Me.mstrCompany
        End Get
    End Property

End Class
