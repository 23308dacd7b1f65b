''' <summary>
''' Derives from System.Web.UI.Page without adding or overriding any member.
''' </summary>
Public Class BasePage
    Inherits System.Web.UI.Page

End Class
