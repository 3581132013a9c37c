Option Strict On
Option Explicit On

Namespace My.Resources

    ' Strongly typed access to the images in Resources.resx.
    <Global.Microsoft.VisualBasic.HideModuleName()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager
        Private resourceCulture As Global.System.Globalization.CultureInfo

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("QualeZo.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property ErrorBackground() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ErrorBackground", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property InfoBackground() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("InfoBackground", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property QuestionBackground() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("QuestionBackground", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property WarningBackground() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("WarningBackground", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ixdara_logo_primary_pos_2color_highres_cropped() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ixdara_logo_primary_pos_2color_highres_cropped", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Ixdara_logotype_black_rgb() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Ixdara_logotype_black_rgb", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

    End Module
End Namespace
