Option Strict On
Option Explicit On

Namespace My.Resources

    ''' <summary>
    ''' The images of My Project\Resources.resx.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleName()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("Valtatia.PCSInterface.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property Settings64() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Settings64"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property valtatia_logo_no_bg() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("valtatia_logo_no_bg"), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
