' Stand-in for the Telerik UI for ASP.NET AJAX server controls that the dialog uses, which no
' registry here serves. Each keeps only what the page calls, on ASP.NET's own classes: no partial
' rendering, no skins, no client objects.
Namespace Telerik.Web.UI

    ''' <summary>Renders the markup and script parsed into it, as a plain Control does.</summary>
    Public Class RadCodeBlock
        Inherits Control
    End Class

    ''' <summary>ASP.NET's ScriptManager: AsyncPostBackTimeout, the client library and startup scripts.</summary>
    Public Class RadScriptManager
        Inherits ScriptManager
    End Class

    ''' <summary>A WebControl, for the attribute accessor that sets AsyncPostBackTimeout.</summary>
    Public Class RadAjaxManager
        Inherits WebControl
    End Class

    ''' <summary>A Panel (Width, Height, CssClass); postbacks inside it are full postbacks.</summary>
    Public Class RadAjaxPanel
        Inherits Panel
    End Class

End Namespace
