' Stand-in for Telerik UI for ASP.NET AJAX (Telerik.Web.UI), which no registry here serves: only the
' controls and members that the API help page uses, rendered as plain ASP.NET controls.
Namespace Telerik.Web.UI

    ''' <summary>Renders its children as they stand.</summary>
    Public Class RadCodeBlock
        Inherits Control
    End Class

    ''' <summary>Renders nothing: the page links its stylesheet itself.</summary>
    Public Class RadStyleSheetManager
        Inherits Control
    End Class

    ''' <summary>Renders nothing; holds the partial postback timeout, in seconds.</summary>
    Public Class RadScriptManager
        Inherits Control

        Public Property AsyncPostBackTimeout As Integer
    End Class

    ''' <summary>A web control, so that it takes attributes through IAttributeAccessor.</summary>
    Public Class RadAjaxManager
        Inherits WebControl
    End Class

    ''' <summary>Renders its children inside a div carrying its ID and CssClass, as a Panel does.</summary>
    Public Class RadAjaxPanel
        Inherits Panel
    End Class

End Namespace
