' Stand-in for Telerik's RadCodeBlock: a plain Control that holds its children and render method.
Public Class RadCodeBlock
    Inherits System.Web.UI.Control
End Class
