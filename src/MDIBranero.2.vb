Partial Public Class MDIBranero
    Inherits System.Windows.Forms.Form

End Class
