Option Strict On
Option Explicit On

Namespace My.Resources

    ''' <summary>
    ''' The Excel export's template workbook.
    ''' </summary>
    Friend Class ExcelTemplate

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("ALVEVIK.ExcelTemplate", GetType(ExcelTemplate).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend Shared ReadOnly Property Export() As Byte()
            Get
                Return CType(ResourceManager.GetObject("Export"), Byte())
            End Get
        End Property
    End Class
End Namespace
