' Stand-in for Telerik's RadAjaxPanel: a plain Panel that renders its children as a div.
Public Class RadAjaxPanel
    Inherits System.Web.UI.WebControls.Panel
End Class
