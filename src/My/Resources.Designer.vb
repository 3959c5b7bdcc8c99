Option Strict On
Option Explicit On

Namespace My.Resources

    'Strongly-typed resource module for Resources.resx, as the resource designer writes it.
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("ObbeNor.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property GaltarixLogoJPG() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("GaltarixLogoJPG"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SLAText1() As String
            Get
                Return ResourceManager.GetString("SLAText1")
            End Get
        End Property

        Friend ReadOnly Property SLAText2() As String
            Get
                Return ResourceManager.GetString("SLAText2")
            End Get
        End Property
    End Module
End Namespace
