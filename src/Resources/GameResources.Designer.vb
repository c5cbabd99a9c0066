Option Strict On
Option Explicit On

Imports System

Namespace Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "16.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module GameResources
        
        Private resourceMan As Global.System.Resources.ResourceManager
        
        Private resourceCulture As Global.System.Globalization.CultureInfo
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceStore() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("GameAttempt.Resources", GetType(GameResources).Assembly)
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
        Friend Function GetDonkeyKongImage() As System.Drawing.Bitmap
            Dim obj As Object = ResourceStore.GetObject("DonkeyKong", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Function
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Function GetLadderBrokenImage() As System.Drawing.Bitmap
            Dim obj As Object = ResourceStore.GetObject("LadderBroken", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Function
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Function GetLadderImage() As System.Drawing.Bitmap
            Dim obj As Object = ResourceStore.GetObject("LadderImg", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Function
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Function GetMarioImage() As System.Drawing.Bitmap
            Dim obj As Object = ResourceStore.GetObject("Mario", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Function
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Function GetPaulineImage() As System.Drawing.Bitmap
            Dim obj As Object = ResourceStore.GetObject("Pauline", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Function
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend Function GetActivityFilterImage() As System.Drawing.Bitmap
            Dim obj As Object = ResourceStore.GetObject("ActivityFilt", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Function
    End Module
End Namespace
