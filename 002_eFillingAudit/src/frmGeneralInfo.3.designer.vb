Partial Class frmGeneralInfo
    Inherits System.Windows.Forms.Form

End Class
