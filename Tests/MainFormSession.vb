''' <summary>A frmMainForm opened for a test, as the program opens it, beside the program's files.</summary>
Public MustInherit Class MainFormSession
    Implements IDisposable

    Protected ReadOnly frm As frmMainForm

    ''' <param name="blnChoose29B">Chooses 2016-17 and form 29B and enters the city, as a user does first.</param>
    Protected Sub New(ByVal blnChoose29B As Boolean)
        Environment.CurrentDirectory = ProgramFolder
        CommonModule.strAppPath = ProgramFolder
        frm = New frmMainForm()
        frm.Show()
        If blnChoose29B Then
            Choose(frm.cmbAY, "2016-17")
            Choose(frm.cmbFormNo, "29B")
            frm.txtCity.Text = "Pune"
        End If
    End Sub

    Public Overridable Sub Dispose() Implements IDisposable.Dispose
        frm.Hide()
        frm.Dispose()
    End Sub

    ''' <summary>Browse's choice of the workbook, then Create XML; the texts of the message boxes.
    ''' A question is answered No.</summary>
    Protected Function CreateXml(ByVal strPath As String) As List(Of String)
        frm.TabControl2.SelectedTab = frm.TabPage5
        frm.txtExcelFilePath.Text = strPath
        CommonModule.strExcelPath = strPath
        Return Answering(Sub() Click(frm.btnCreateXML), DialogResult.No)
    End Function
End Class
