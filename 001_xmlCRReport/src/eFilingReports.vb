' The report layouts of each form. The renderer is a stand-in (stubs/CrystalDecisions), so each
' report only names its layout and keeps the data that efilling hands it.

Public Class eFiling3CA
    Inherits ReportClass
    Public Overrides Property ResourceName As String = "eFiling3CA.rpt"
End Class

Public Class eFiling3CB
    Inherits ReportClass
    Public Overrides Property ResourceName As String = "eFiling3CB.rpt"
End Class

Public Class eFiling29B
    Inherits ReportClass
    Public Overrides Property ResourceName As String = "eFiling29B.rpt"
End Class

Public Class eFiling3CEB
    Inherits ReportClass
    Public Overrides Property ResourceName As String = "eFiling3CEB.rpt"
End Class

Public Class eFiling3CA1415
    Inherits ReportClass
    Public Overrides Property ResourceName As String = "eFiling3CA1415.rpt"
End Class

Public Class eFiling3CB1415
    Inherits ReportClass
    Public Overrides Property ResourceName As String = "eFiling3CB1415.rpt"
End Class

''' <summary>The cached report components that efilling's designer places.</summary>
Public Class CachedrptCertificateTraces
    Inherits System.ComponentModel.Component
    Public Property CacheTimeOut As TimeSpan
    Public Property IsCacheable As Boolean
    Public Property ShareDBLogonInfo As Boolean
End Class

Public Class CachedrptCertificateTraces29B
    Inherits CachedrptCertificateTraces
End Class

Public Class CachedrptCertificateTraces3CEB
    Inherits CachedrptCertificateTraces
End Class
