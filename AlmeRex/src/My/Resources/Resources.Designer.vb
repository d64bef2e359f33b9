Option Strict On
Option Explicit On

Imports System

Namespace My.Resources

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "16.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("AlmeRex.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte(): the index of the packed files.
        '''</summary>
        Friend ReadOnly Property ahobrsm() As Byte()
            Get
                Return CType(ResourceManager.GetObject("ahobrsm", resourceCulture), Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Byte(): the packed files end to end.
        '''</summary>
        Friend ReadOnly Property ahobres() As Byte()
            Get
                Return CType(ResourceManager.GetObject("ahobres", resourceCulture), Byte())
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property almerexbg() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("almerexbg", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
