' My.Resources: typed access to My Project/Resources.resx (placeholder texts and blank images),
' written in the form the Visual Basic resource generator uses.
Option Strict On
Option Explicit On

Namespace My.Resources
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources
        Private resourceMan As Global.System.Resources.ResourceManager
        Private resourceCulture As Global.System.Globalization.CultureInfo

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("DrataRex.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property TALTAVIO_ADDRESS() As String
            Get
                Return ResourceManager.GetString("TALTAVIO_ADDRESS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TALTAVIO_WEBSITE() As String
            Get
                Return ResourceManager.GetString("TALTAVIO_WEBSITE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ax16_pin() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ax16_pin", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ax16_viewdetails() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ax16_viewdetails", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ax16_viewicons() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ax16_viewicons", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ax48_navright() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ax48_navright", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ax48_navright2() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ax48_navright2", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ax_com() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ax_com", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property axeta_400() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("axeta_400", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
