' Stand-in for the commercial Telerik Web UI controls, which no registry here serves: plain
' controls with none of their features, so that the page builds and renders what it holds.
Public Class RadStyleSheetManager
    Inherits System.Web.UI.Control
End Class

Public Class RadScriptManager
    Inherits System.Web.UI.Control
End Class

Public Class RadAjaxManager
    Inherits System.Web.UI.Control
End Class

Public Class RadAjaxPanel
    Inherits System.Web.UI.WebControls.Panel
End Class
