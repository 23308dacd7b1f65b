Partial Public Class hosts_hosts_importsuccess
    Inherits BasePage

    ''' <summary>
    ''' Clicking Continue redirects the browser to the application-rooted hosts default page.
    ''' </summary>
    Protected Sub ContinueButton_Click(sender As Object, e As EventArgs) Handles ContinueButton.Click
        Response.Redirect("~/hosts/hosts/default.aspx")
    End Sub

End Class
