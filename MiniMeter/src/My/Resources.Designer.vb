Option Strict On
Option Explicit On


Namespace My.Resources

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("MiniMeter.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property About() As Global.System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("About", resourceCulture)
                Return CType(obj,Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Bakgrund() As Global.System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Bakgrund", resourceCulture)
                Return CType(obj,Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Close_down() As Global.System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Close_down", resourceCulture)
                Return CType(obj,Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Close_over() As Global.System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Close_over", resourceCulture)
                Return CType(obj,Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Close_std() As Global.System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Close_std", resourceCulture)
                Return CType(obj,Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Drift() As Global.System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Drift", resourceCulture)
                Return CType(obj,Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Fel() As Global.System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Fel", resourceCulture)
                Return CType(obj,Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Minimize_down() As Global.System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Minimize_down", resourceCulture)
                Return CType(obj,Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Minimize_over() As Global.System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Minimize_over", resourceCulture)
                Return CType(obj,Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Minimize_std() As Global.System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Minimize_std", resourceCulture)
                Return CType(obj,Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Setting() As Global.System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Setting", resourceCulture)
                Return CType(obj,Global.System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
