' Stand-in for Telerik's RadScriptManager: the ASP.NET ScriptManager does its work.
Public Class RadScriptManager
    Inherits System.Web.UI.ScriptManager
End Class
