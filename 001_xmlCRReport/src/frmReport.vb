''' <summary>
''' Shows the report that efilling builds, in CrystalReportViewer1.
''' </summary>
Public Class frmReport

End Class
