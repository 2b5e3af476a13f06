Option Strict On
Option Explicit On

Imports System

'''<summary>
'''  A strongly-typed resource class, for looking up localized strings, etc.
'''</summary>
<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "17.0.0.0"),  _
 Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
 Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
Friend Module Resources2

    Private resourceMan As Global.System.Resources.ResourceManager

    Private resourceCulture As Global.System.Globalization.CultureInfo

    '''<summary>
    '''  Returns the cached ResourceManager instance used by this class.
    '''</summary>
    Friend Function GetResourceManager() As Global.System.Resources.ResourceManager
        If Object.ReferenceEquals(resourceMan, Nothing) Then
            resourceMan = New Global.System.Resources.ResourceManager("ProductivitySuite.Resources", GetType(Resources2).Assembly)
        End If
        Return resourceMan
    End Function

    '''<summary>
    '''  Returns the culture used for all resource lookups using this strongly typed resource class.
    '''</summary>
    Friend Function GetResourceCulture() As Global.System.Globalization.CultureInfo
        Return resourceCulture
    End Function

    '''<summary>
    '''  Overrides the current thread's CurrentUICulture property for all
    '''  resource lookups using this strongly typed resource class.
    '''</summary>
    Friend Sub SetResourceCulture(ByVal c As Global.System.Globalization.CultureInfo)
        resourceCulture = c
    End Sub

    Friend Function GetImage01() As System.Drawing.Bitmap
        Return CType(GetResourceManager().GetObject("cancel", resourceCulture), System.Drawing.Bitmap)
    End Function

    Friend Function GetImage02() As System.Drawing.Bitmap
        Return CType(GetResourceManager().GetObject("cog", resourceCulture), System.Drawing.Bitmap)
    End Function

    Friend Function GetImage03() As System.Drawing.Bitmap
        Return CType(GetResourceManager().GetObject("computer", resourceCulture), System.Drawing.Bitmap)
    End Function

    Friend Function GetImage04() As System.Drawing.Bitmap
        Return CType(GetResourceManager().GetObject("connect", resourceCulture), System.Drawing.Bitmap)
    End Function

    Friend Function GetImage05() As System.Drawing.Bitmap
        Return CType(GetResourceManager().GetObject("coptyrights", resourceCulture), System.Drawing.Bitmap)
    End Function

    Friend Function GetImage06() As System.Drawing.Bitmap
        Return CType(GetResourceManager().GetObject("database", resourceCulture), System.Drawing.Bitmap)
    End Function

    Friend Function GetImage07() As System.Drawing.Bitmap
        Return CType(GetResourceManager().GetObject("ecommerce", resourceCulture), System.Drawing.Bitmap)
    End Function

    Friend Function GetImage08() As System.Drawing.Bitmap
        Return CType(GetResourceManager().GetObject("email", resourceCulture), System.Drawing.Bitmap)
    End Function

    Friend Function GetImage09() As System.Drawing.Bitmap
        Return CType(GetResourceManager().GetObject("export", resourceCulture), System.Drawing.Bitmap)
    End Function

    Friend Function GetImage10() As System.Drawing.Bitmap
        Return CType(GetResourceManager().GetObject("extension", resourceCulture), System.Drawing.Bitmap)
    End Function

    Friend Function GetImage11() As System.Drawing.Bitmap
        Return CType(GetResourceManager().GetObject("failure", resourceCulture), System.Drawing.Bitmap)
    End Function

    Friend Function GetImage12() As System.Drawing.Bitmap
        Return CType(GetResourceManager().GetObject("install", resourceCulture), System.Drawing.Bitmap)
    End Function

    Friend Function GetImage13() As System.Drawing.Bitmap
        Return CType(GetResourceManager().GetObject("internet", resourceCulture), System.Drawing.Bitmap)
    End Function

    Friend Function GetImage14() As System.Drawing.Bitmap
        Return CType(GetResourceManager().GetObject("invoice", resourceCulture), System.Drawing.Bitmap)
    End Function

    Friend Function GetImage15() As System.Drawing.Bitmap
        Return CType(GetResourceManager().GetObject("inward", resourceCulture), System.Drawing.Bitmap)
    End Function

    Friend Function GetImage16() As System.Drawing.Bitmap
        Return CType(GetResourceManager().GetObject("log", resourceCulture), System.Drawing.Bitmap)
    End Function

    Friend Function GetImage17() As System.Drawing.Bitmap
        Return CType(GetResourceManager().GetObject("mail", resourceCulture), System.Drawing.Bitmap)
    End Function

    Friend Function GetImage18() As System.Drawing.Bitmap
        Return CType(GetResourceManager().GetObject("mapping", resourceCulture), System.Drawing.Bitmap)
    End Function

    Friend Function GetImage19() As System.Drawing.Bitmap
        Return CType(GetResourceManager().GetObject("minus", resourceCulture), System.Drawing.Bitmap)
    End Function

    Friend Function GetImage20() As System.Drawing.Bitmap
        Return CType(GetResourceManager().GetObject("plus", resourceCulture), System.Drawing.Bitmap)
    End Function

    Friend Function GetImage21() As System.Drawing.Bitmap
        Return CType(GetResourceManager().GetObject("projects", resourceCulture), System.Drawing.Bitmap)
    End Function

    Friend Function GetImage22() As System.Drawing.Bitmap
        Return CType(GetResourceManager().GetObject("refresh", resourceCulture), System.Drawing.Bitmap)
    End Function

    Friend Function GetImage23() As System.Drawing.Bitmap
        Return CType(GetResourceManager().GetObject("restart", resourceCulture), System.Drawing.Bitmap)
    End Function

    Friend Function GetImage24() As System.Drawing.Bitmap
        Return CType(GetResourceManager().GetObject("sage_logic_live", resourceCulture), System.Drawing.Bitmap)
    End Function

    Friend Function GetImage25() As System.Drawing.Bitmap
        Return CType(GetResourceManager().GetObject("separator", resourceCulture), System.Drawing.Bitmap)
    End Function

    Friend Function GetImage26() As System.Drawing.Bitmap
        Return CType(GetResourceManager().GetObject("start", resourceCulture), System.Drawing.Bitmap)
    End Function

    Friend Function GetImage27() As System.Drawing.Bitmap
        Return CType(GetResourceManager().GetObject("stock", resourceCulture), System.Drawing.Bitmap)
    End Function

    Friend Function GetImage28() As System.Drawing.Bitmap
        Return CType(GetResourceManager().GetObject("success", resourceCulture), System.Drawing.Bitmap)
    End Function

    Friend Function GetImage29() As System.Drawing.Bitmap
        Return CType(GetResourceManager().GetObject("telephone", resourceCulture), System.Drawing.Bitmap)
    End Function

    Friend Function GetImage30() As System.Drawing.Bitmap
        Return CType(GetResourceManager().GetObject("transfer", resourceCulture), System.Drawing.Bitmap)
    End Function

    Friend Function GetImage31() As System.Drawing.Bitmap
        Return CType(GetResourceManager().GetObject("update", resourceCulture), System.Drawing.Bitmap)
    End Function
End Module
