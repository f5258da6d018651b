Option Strict On
Option Explicit On

Namespace My.Resources

    ''' <summary>
    ''' A strongly-typed resource class, for looking up the component's resources.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("ALVEVIK.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        ''' <summary>
        ''' The statement report's definition, read by the report engine.
        ''' </summary>
        Friend ReadOnly Property Statement() As String
            Get
                Return ResourceManager.GetString("Statement")
            End Get
        End Property
    End Module
End Namespace
