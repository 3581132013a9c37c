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
                    resourceMan = New Global.System.Resources.ResourceManager("TransactionManager.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property BackgroundYellow() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("BackgroundYellow", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BackgroundGreen() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("BackgroundGreen", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BackgroundRed() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("BackgroundRed", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BackgroundViolet() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("BackgroundViolet", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BackgroundCyan() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("BackgroundCyan", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BackgroundMagenta() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("BackgroundMagenta", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BackgroundOrange() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("BackgroundOrange", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BackgroundBlue() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("BackgroundBlue", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

    End Module
End Namespace
