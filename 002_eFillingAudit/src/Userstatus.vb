''' <summary>
''' The status strip along the foot of frmWelcome and frmMainForm.
''' </summary>
Public Class Userstatus
    Inherits System.Windows.Forms.UserControl

End Class
