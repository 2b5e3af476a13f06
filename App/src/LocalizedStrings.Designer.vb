Option Strict On
Option Explicit On

'''<summary>
'''  A strongly-typed resource class, for looking up localized strings, etc.
'''</summary>
<Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
 Global.Microsoft.VisualBasic.HideModuleNameAttribute(),  _
 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "17.0.0.0")>  _
Friend Module LocalizedStrings

    Private resourceMan As Global.System.Resources.ResourceManager

    Private resourceCulture As Global.System.Globalization.CultureInfo

    '''<summary>
    '''  Returns the cached ResourceManager instance used by this class.
    '''</summary>
    Friend Function GetResourceManager() As Global.System.Resources.ResourceManager
        If Object.ReferenceEquals(resourceMan, Nothing) Then
            resourceMan = New Global.System.Resources.ResourceManager("CyleLin.Resources", GetType(LocalizedStrings).Assembly)
        End If
        Return resourceMan
    End Function

    Friend Function GetCulture() As Global.System.Globalization.CultureInfo
        Return resourceCulture
    End Function

    '''<summary>
    '''  Overrides the current thread's CurrentUICulture property for all
    '''  resource lookups using this strongly typed resource class.
    '''</summary>
    Friend Sub SetCulture(ByVal value As Global.System.Globalization.CultureInfo)
        resourceCulture = value
    End Sub
End Module
