Partial Public Class hosts_hosts_importsuccess
    Inherits BasePage


End Class
