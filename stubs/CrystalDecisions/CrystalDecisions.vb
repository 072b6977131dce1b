' Stand-in for the report renderer (CrystalDecisions): a report keeps the DataSet it is given and a
' viewer keeps its report. Nothing is rendered.
Namespace CrystalDecisions.CrystalReports.Engine
    Public Class ReportDocument
        Inherits System.ComponentModel.Component

        Private objDataSource As Object

        Public Overridable Sub SetDataSource(ByVal dataSet As System.Data.DataSet)
            objDataSource = dataSet
        End Sub

        Public ReadOnly Property DataSource As Object
            Get
                Return objDataSource
            End Get
        End Property
    End Class

    Public Class ReportClass
        Inherits ReportDocument

        Public Overridable Property ResourceName As String
    End Class
End Namespace

Namespace CrystalDecisions.Shared
    Public Enum ExportFormatType
        NoFormat = 0
        PortableDocFormat = 5
    End Enum
End Namespace

Namespace CrystalDecisions.Windows.Forms
    Public Class CrystalReportViewer
        Inherits System.Windows.Forms.Control

        Public Property ReportSource As Object
    End Class
End Namespace
