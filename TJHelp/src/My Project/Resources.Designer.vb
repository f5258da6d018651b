Option Strict On
Option Explicit On

Namespace My.Resources

    ''' <summary>
    ''' A strongly-typed resource class, for looking up the help viewer's resources.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("TJHelp.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property Icon() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("Icon"), System.Drawing.Icon)
            End Get
        End Property
    End Module
End Namespace
