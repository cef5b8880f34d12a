Option Strict On
Option Explicit On

Namespace My.Resources

    ''' <summary>Strongly typed access to Resources.resx.</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "17.0.0.0"),
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then resourceMan = New Global.System.Resources.ResourceManager("QuavaVik.Resources", GetType(Resources).Assembly)
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property USILogo() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("USILogo"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property USILogo2() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("USILogo2"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property DocumentInfo() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("DocumentInfo"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Asterisk() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Asterisk"), Global.System.Drawing.Bitmap)
            End Get
        End Property

    End Module
End Namespace
