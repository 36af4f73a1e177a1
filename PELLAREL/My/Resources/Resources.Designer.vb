Option Strict On
Option Explicit On

Imports System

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
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property PELLAREL_XP_Revisions_16x16_96() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PELLAREL_XP_Revisions_16x16_96", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property PELLAREL_XP_Revisions_32x32_96() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PELLAREL_XP_Revisions_32x32_96", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property PELLAREL_XP_View_16x16_96() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PELLAREL_XP_View_16x16_96", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property PELLAREL_Xporter_PRO_Aconex_Uploader_Logo_16x16_96() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PELLAREL_Xporter_PRO_Aconex_Uploader_Logo_16x16_96", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property PELLAREL_Xporter_PRO_Aconex_Uploader_Logo_32x32_96() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PELLAREL_Xporter_PRO_Aconex_Uploader_Logo_32x32_96", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property PELLAREL_Xporter_PRO_Import_Excel_CSV_16x16_96() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PELLAREL_Xporter_PRO_Import_Excel_CSV_16x16_96", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property PELLAREL_Xporter_PRO_Import_Excel_CSV_32x32_96() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PELLAREL_Xporter_PRO_Import_Excel_CSV_32x32_96", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property PELLAREL_Xporter_PRO_Remote_16x16_96() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PELLAREL_Xporter_PRO_Remote_16x16_96", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property PELLAREL_Xporter_PRO_Remote_32x32_96() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PELLAREL_Xporter_PRO_Remote_32x32_96", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property PELLAREL_Xporter_PRO_Ribbon_16x16_96() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PELLAREL_Xporter_PRO_Ribbon_16x16_96", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property PELLAREL_Xporter_PRO_Ribbon_32x32_96() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PELLAREL_Xporter_PRO_Ribbon_32x32_96", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property PELLAREL_Xporter_PRO_Sheet_16x16_96() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PELLAREL_Xporter_PRO_Sheet_16x16_96", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property PELLAREL_Xporter_PRO_Star_16x16_96() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PELLAREL_Xporter_PRO_Star_16x16_96", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property PELLAREL_Xporter_PRO_Upgrader_16x16_96() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PELLAREL_Xporter_PRO_Upgrader_16x16_96", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property PELLAREL_Xporter_PRO_Upgrader_32x32_96() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PELLAREL_Xporter_PRO_Upgrader_32x32_96", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property PELLAREL_Xporter_PRO_Wake_Up_16x16_96() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PELLAREL_Xporter_PRO_Wake_Up_16x16_96", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property PELLAREL_Xporter_PRO_Wake_Up_32x32_96() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PELLAREL_Xporter_PRO_Wake_Up_32x32_96", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
