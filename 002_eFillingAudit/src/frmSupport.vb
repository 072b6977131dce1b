''' <summary>
''' The support form that frmWelcome's Support link opens.
''' </summary>
Public Class frmSupport
    Inherits System.Windows.Forms.Form

    Public Sub New()
        Me.Text = "Support"
        Me.StartPosition = FormStartPosition.CenterScreen
    End Sub
End Class
