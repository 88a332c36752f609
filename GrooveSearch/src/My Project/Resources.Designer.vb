Option Strict On
Option Explicit On

Namespace My.Resources

    ''' <summary>
    ''' The program's images in My Project/Resources.resx (embedded as GrooveSearch.Resources).
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("GrooveSearch.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property HideList() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("HideList"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ShowList() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ShowList"), Global.System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
