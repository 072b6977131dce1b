Imports eFillingAudit.CommonModule
Imports System.IO.Compression
Imports System
Imports System.Windows.Forms
Imports System.Threading
Partial Public Class frmGeneralInfo
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Handles the form's start-up checks, registration, upgrade download, template listing and
    ''' dataset reshaping. When the form is shown, the version check runs first and then the
    ''' registration check; each can disable the action and print groups and show its own panel, and
    ''' registration can later lift that lock only when the version is current. The template grid is
    ''' filled from the eFTA table by filldata, and the grid's click handlers read its hidden
    ''' description and folder columns. ManupulateTable and ManupulateDepSheet change tables in
    ''' dsMain in place, and releaseObject frees Excel COM objects after use.
    ''' </summary>
    Private Const constIntFormulaRow As Integer = 2000
    Private Const constIntFormulaCol As Integer = 100


    ''' <summary>
    ''' Removes the column at intColumnindex from strTableName and replaces it with a child table,
    ''' strTableNewName, whose rows hang under the parent through a hidden Int32 key. The new table
    ''' is created empty, with one text column and one key column. Because the key and link columns
    ''' are Hidden and the relation is nested, writing dsMain as XML puts each child row's text as
    ''' element content inside its parent row's element.
    ''' </summary>
    Private Sub ManupulateTable(ByVal strTableName As String, ByVal strTableNewName As String, ByVal intColumnindex As Integer)

        Dim dcPrimary As New DataColumn
        Dim dcDesc As New DataColumn
        Dim dcTextForeignKey As New DataColumn
        Dim fk As ForeignKeyConstraint
        Dim rel As DataRelation
        Dim Prkey(1) As DataColumn

        Dim dtText As DataTable

        dsMain.Tables(strTableName).Columns.RemoveAt(intColumnindex)

        ' The key column is named after the table, so the table "Sheet" gets "Sheet_Id". The child
        ' table uses the same name for its key column, and the constraint and relation below pair
        ' the columns by this name.
        dcPrimary.ColumnName = strTableName + "_Id"
        dcPrimary.DataType = GetType(System.Int32)
        ' AutoIncrement numbers the existing and new parent rows, so every row gets a distinct
        ' value to use as its primary key.
        dcPrimary.AutoIncrement = True
        dcPrimary.ColumnMapping = System.Data.MappingType.Hidden
        dsMain.Tables(strTableName).Columns.Add(dcPrimary)

        Prkey(0) = dsMain.Tables(strTableName).Columns(strTableName + "_Id")
        dsMain.Tables(strTableName).PrimaryKey = Prkey

        ' The added column is last, so ordinal Count - 2 puts it just before the previous last
        ' column: with 5 columns it moves to index 3, and the former column 3 shifts to 4.
        dsMain.Tables(strTableName).Columns(strTableName + "_Id").SetOrdinal(dsMain.Tables(strTableName).Columns.Count - 2)


        dtText = New DataTable(strTableNewName)
        dcDesc.ColumnName = strTableNewName + "_Text"
        dcDesc.DataType = GetType(System.String)
        ' SimpleContent makes this column the element's text, not a child element, when the table
        ' is written as XML.
        dcDesc.ColumnMapping = System.Data.MappingType.SimpleContent

        dcTextForeignKey.ColumnName = strTableName + "_Id"
        dcTextForeignKey.DataType = GetType(System.Int32)
        dcTextForeignKey.ColumnMapping = System.Data.MappingType.Hidden

        dtText.Columns.Add(dcDesc)
        dtText.Columns.Add(dcTextForeignKey)
        dsMain.Tables.Add(dtText)


        ' By default a ForeignKeyConstraint cascades parent key updates and deletes to the child
        ' rows. It also rejects a child key that has no parent row.
        fk = New ForeignKeyConstraint(dsMain.Tables(strTableName).Columns(strTableName + "_Id"), dsMain.Tables(strTableNewName).Columns(strTableName + "_Id"))
        dsMain.Tables(strTableNewName).Constraints.Add(fk)

        rel = New DataRelation(strTableName + "_" + strTableNewName, dsMain.Tables(strTableName).Columns(strTableName + "_Id"), dsMain.Tables(strTableNewName).Columns(strTableName + "_Id"), True)
        dsMain.Tables(strTableNewName).ParentRelations.Add(rel)
        ' Nested makes WriteXml place each child row inside its parent row's element rather than
        ' after the parent table.
        dsMain.Tables(strTableNewName).ParentRelations(strTableName + "_" + strTableNewName).Nested = True


    End Sub

#Region "Branch Wise Code"

    ''' <summary>
    ''' The button is disabled while GetFile runs so a second download cannot start. Upgrade is
    ''' enabled only if GetFile returns without throwing. On failure the progress bar is hidden
    ''' again and the download can be retried.
    ''' </summary>
    Private Sub btnDownload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDownload.Click
        Try
            btnDownload.Enabled = False
            Me.ProgressBar1.Visible = True
            ProgressBar1.Visible = True
            GetFile("https://www.vendor-cs.example/downloads/eFilingAuditUpgrade1617.exe", "000000", "1617", "C:\eFilingTaxAudit1617\Upgrade\eFilingAuditUpgrade1617.exe")
            btnDownload.Enabled = True
            btnUpgrade.Enabled = True
        Catch ex As Exception
            btnDownload.Enabled = True
            ProgressBar1.Visible = False
            Windows.Forms.MessageBox.Show(ex.Message, strMessageboxCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Starts the downloaded installer, then End stops this application at once without running
    ''' form closing code. A missing file leaves the application running and asks for a new
    ''' download.
    ''' </summary>
    Private Sub btnUpgrade_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpgrade.Click
        Try
            If IO.File.Exists("C:\eFilingTaxAudit1617\Upgrade\eFilingAuditUpgrade1617.exe") Then
                System.Diagnostics.Process.Start("C:\eFilingTaxAudit1617\Upgrade\eFilingAuditUpgrade1617.exe")
                End
            Else
                System.Windows.Forms.MessageBox.Show("Upgrade not found.Please Download again.", "eFilingAudit", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show(ex.Message, strMessageboxCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Demo builds skip both checks. The version string joins Minor and Revision with no separator,
    ''' so version 2.3 with revision 5 is passed as "2.35".
    ''' </summary>
    Private Sub frmGeneralInfo_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown

        blnIsOlderVersion = False
        If blnDemoVersion = False Then
            If ValidVersion("1617", My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & My.Application.Info.Version.Revision) = False Then
                lblLatestVersion.Text = strWebAppVersion
                grpAction.Enabled = False
                grpPrint.Enabled = False
                grpUpgrade.Visible = True
                blnIsOlderVersion = True
            End If

            ' The registration check runs after the version check. When the product is
            ' unregistered, its panel replaces the upgrade panel even for an older version.
            ' btnRegister later restores the upgrade panel if blnIsOlderVersion is set.
            CheckNewCustomerRegistration()
            If blnIsProductRegistered = False Then
                grpAction.Enabled = False
                grpPrint.Enabled = False
                grpUpgrade.Visible = False
                grpRegistration.Visible = True
            End If
        End If
        ' When opened from ITR, the terms screen is skipped by running the Accept handler
        ' directly.
        If blnCalledFromITR Then btnAccept_Click(sender, e)
    End Sub

    Private Sub btnAccept_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAccept.Click
        ' Agreeing to the terms leaves the terms panels for the main screen.
        pnlGeneInfo.Visible = False
        pnlInstructions.Visible = False
        btnAccept.Visible = False
        pnlFirstScreen.Visible = True
    End Sub

    ''' <summary>
    ''' Validates the key, and on success saves it to the activation file and unlocks the form. The
    ''' form is unlocked only if the running version is current. An older version keeps the action
    ''' and print groups disabled and shows the upgrade panel instead.
    ''' </summary>
    Private Sub btnRegister_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRegister.Click
        If txtRegistrationKey.Text.Trim = "" Then
            System.Windows.Forms.MessageBox.Show("Customer Registration Key cannot be blank", strMessageboxCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtRegistrationKey.Focus()
        Else
            Dim fsTemp As System.IO.StreamWriter
            ' The flag is cleared first, so the test below can pass only if CheckRegistrationValue
            ' sets it again. Any exception from that check counts as a failed registration.
            blnIsProductRegistered = False
            Try
                CheckRegistrationValue(Trim(txtRegistrationKey.Text))
            Catch ex As Exception
                System.Windows.Forms.MessageBox.Show(ex.Message, strMessageboxCaption, MessageBoxButtons.OK, MessageBoxIcon.Information)
                blnIsProductRegistered = False
                Exit Sub
            End Try
            If blnIsProductRegistered Then
                ' The old activation file is deleted and rewritten, so it ends up holding only the
                ' trimmed key on one line.
                If IO.File.Exists(strActivationFileName) Then IO.File.Delete(strActivationFileName)
                fsTemp = New System.IO.StreamWriter(strActivationFileName)
                fsTemp.WriteLine(Trim(txtRegistrationKey.Text))
                fsTemp.Flush()
                fsTemp.Close()
                System.Windows.Forms.MessageBox.Show("Registration Successful!", strMessageboxCaption, MessageBoxButtons.OK, MessageBoxIcon.Information)
                If blnIsOlderVersion Then
                    grpUpgrade.Visible = True
                    grpRegistration.Visible = False
                    grpAction.Enabled = False
                    grpPrint.Enabled = False
                Else
                    grpUpgrade.Visible = False
                    grpRegistration.Visible = False
                    grpAction.Enabled = True
                    grpPrint.Enabled = True
                End If
            Else
                Windows.Forms.MessageBox.Show("Please copy Valid [Customer Registration Key]", strMessageboxCaption, MessageBoxButtons.OK, MessageBoxIcon.Information)
                txtRegistrationKey.Focus()
            End If

        End If

    End Sub

#End Region

    ''' <summary>
    ''' Lists the form numbers that have active rows for the chosen year, each form once, in the
    ''' order of its highest SrNo. Active = -1 is the Jet/Access value for True.
    ''' </summary>
    Private Sub cmbAY_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbAY.SelectionChangeCommitted
        Dim dbrTemp As OleDb.OleDbDataReader
        Dim dbcCommand As New OleDb.OleDbCommand
        dbcCommand.CommandText = "SELECT FormNo,MAX(SrNo) from eFTA where Active =-1 and Assyear = ? group by FormNo order by MAX(SrNo)"
        ' OleDb binds "?" placeholders by position, so the parameter name is not used for
        ' matching. The order in which parameters are added must follow the order of the
        ' placeholders.
        dbcCommand.Parameters.AddWithValue("@Assyear", cmbAY.Text)
        dbcCommand.Connection = conneFTA

        conneFTA.Open()

        dbrTemp = dbcCommand.ExecuteReader()
        cmbFormNo.Items.Clear()
        If dbrTemp.HasRows Then
            While dbrTemp.Read()
                cmbFormNo.Items.Add(dbrTemp.Item("FormNo").ToString())
            End While
        End If
        dbrTemp.Close()

        conneFTA.Close()
        dbcCommand.Dispose()
    End Sub

    Private Sub optTemplate_CheckedChanged(sender As Object, e As EventArgs)
        filldata()
    End Sub

    ''' <summary>
    ''' Rebinds the template grid for the year in cmbAYExcel, showing either the template or the
    ''' sample file columns, as chosen by optTemplate.
    ''' </summary>
    Private Sub filldata()
        Dim strColumn As String
        Dim strColumnPath As String
        If optTemplate.Checked Then
            strColumn = "ExcelTemplate"
            strColumnPath = "ExcelTemplatePath"
        Else
            strColumn = "ExcelSample"
            strColumnPath = "ExcelSamplePath"
        End If

        Dim dsTemp As DataSet = New DataSet()
        ' The resulting grid columns are 0 form number, 1 file name, 2 description and 3 folder
        ' path. The click handlers read the file, description and folder by these indexes.
        Dim dtaTemp As OleDb.OleDbDataAdapter = New OleDb.OleDbDataAdapter("SELECT FormNo as [Form No]," & strColumn & " As [File Name],FormDescription," & strColumnPath & " from eFTA where Active =-1 and Assyear = ?", conneFTA)
        dtaTemp.SelectCommand.Parameters.AddWithValue("@Assyear", cmbAYExcel.Text)

        dtaTemp.Fill(dsTemp, "FilesDetails")

        ' Clearing the data source and the columns removes the link column from the previous call,
        ' so repeated refills do not stack extra Open columns.
        dgExcelDetails.DataSource = ""
        dgExcelDetails.Columns.Clear()
        dgExcelDetails.DataSource = dsTemp.Tables("FilesDetails")
        dgExcelDetails.Refresh()
        Dim lnkColumn As DataGridViewLinkColumn = New DataGridViewLinkColumn()
        ' Inserting at index 4 puts the link column after the four data columns, where the width
        ' settings below expect it.
        dgExcelDetails.Columns.Insert(4, lnkColumn)
        lnkColumn.HeaderText = "Action"
        lnkColumn.Name = "Open"
        lnkColumn.Text = "Open"
        'link column alone
        lnkColumn.UseColumnTextForLinkValue = True

        dtaTemp.Dispose()
        dsTemp.Dispose()

        dgExcelDetails.Columns(0).MinimumWidth = 100
        dgExcelDetails.Columns(0).AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        dgExcelDetails.Columns(0).SortMode = DataGridViewColumnSortMode.NotSortable
        dgExcelDetails.Columns(1).MinimumWidth = 275
        dgExcelDetails.Columns(1).SortMode = DataGridViewColumnSortMode.NotSortable
        dgExcelDetails.Columns(2).MinimumWidth = 50
        dgExcelDetails.Columns(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        dgExcelDetails.Columns(2).SortMode = DataGridViewColumnSortMode.NotSortable
        ' The description and folder columns stay bound but are hidden, because the click handlers
        ' still read them.
        dgExcelDetails.Columns(2).Visible = False
        dgExcelDetails.Columns(3).MinimumWidth = 50
        dgExcelDetails.Columns(3).AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        dgExcelDetails.Columns(3).SortMode = DataGridViewColumnSortMode.NotSortable
        dgExcelDetails.Columns(3).Visible = False
        dgExcelDetails.Columns(4).MinimumWidth = 60
        dgExcelDetails.Columns(4).AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        dgExcelDetails.Columns(4).SortMode = DataGridViewColumnSortMode.NotSortable
    End Sub

    Private Sub cmbAYExcel_SelectedIndexChanged(sender As Object, e As EventArgs)
        filldata()
    End Sub

    ''' <summary>
    ''' A click on the header row gives RowIndex -1, which is ignored. DoEvents lets the label
    ''' repaint at once.
    ''' </summary>
    Private Sub dgExcelDetails_CellClick(sender As Object, e As DataGridViewCellEventArgs)
        If e.RowIndex < 0 Then
            Exit Sub
        Else
            lblDescTemplate.Text = dgExcelDetails.Item(2, e.RowIndex).Value
            Application.DoEvents()
        End If
    End Sub

    Private Sub dgExcelDetails_CellContentClick(sender As Object, e As DataGridViewCellEventArgs)
        If e.RowIndex < 0 Or e.ColumnIndex < 0 Then Exit Sub

        ' The full path is the hidden folder column, then a backslash, then the file name: folder
        ' "C:\T" and file "a.xls" give "C:\T\a.xls". Process.Start opens the file with the program
        ' linked to its type.
        If dgExcelDetails.Columns(e.ColumnIndex).Name = "Open" Then
            If IO.File.Exists(dgExcelDetails.Item(3, e.RowIndex).Value & "\" & dgExcelDetails.Item(1, e.RowIndex).Value) Then
                System.Diagnostics.Process.Start(dgExcelDetails.Item(3, e.RowIndex).Value & "\" & dgExcelDetails.Item(1, e.RowIndex).Value)
            Else
                System.Windows.Forms.MessageBox.Show(dgExcelDetails.Item(1, e.RowIndex).Value & " file is not found in folder """ & dgExcelDetails.Item(3, e.RowIndex).Value & """", strMessageboxCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        Else
            lblDescTemplate.Text = dgExcelDetails.Item(2, e.RowIndex).Value
            Application.DoEvents()
        End If
    End Sub


    ''' <summary>
    ''' Entering a row by keyboard or by click shows that row's description, just as a cell click
    ''' does.
    ''' </summary>
    Private Sub dgExcelDetails_RowEnter(sender As Object, e As DataGridViewCellEventArgs)
        If e.RowIndex < 0 Then
            Exit Sub
        Else
            lblDescTemplate.Text = dgExcelDetails.Item(2, e.RowIndex).Value
            Application.DoEvents()
        End If
    End Sub


    ''' <summary>
    ''' The download question is asked only when the user answers No to having a PDF reader.
    ''' </summary>
    Private Sub lblReleaseNote_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs)
        If Not IO.File.Exists(Application.StartupPath & "\ReleaseNote.pdf") Then
            MessageBox.Show("Could not find Release Note.", strMessageboxCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        If DialogResult.Yes = MessageBox.Show("This Release Note requires Adobe Reader. Do you have the required application on your machine?", strMessageboxCaption, MessageBoxButtons.YesNo, MessageBoxIcon.Question) Then
            Process.Start(Application.StartupPath & "\ReleaseNote.pdf")
        ElseIf DialogResult.Yes = MessageBox.Show("Do you want to download Adobe Reader?", strMessageboxCaption, MessageBoxButtons.YesNo, MessageBoxIcon.Question) Then
            Process.Start("http://www.adobe.com")
        End If
    End Sub

    ''' <summary>
    ''' Merges rows of Form3cdDeprAllw that share the same DescBlockAssets into one row per
    ''' description, and moves the linked Additions and Deductions rows onto the merged row. It then
    ''' removes incomplete Additions and Deductions rows and sets TotalPurchase to 0 where additions
    ''' exist. Any error ends the application.
    ''' </summary>
    Private Sub ManupulateDepSheet()
        Try
            If dsMain.Tables("Form3cdDeprAllw").Rows.Count > 0 Then
                Dim dtbTemp As New DataTable
                dtbTemp = dsMain.Tables("Form3cdDeprAllw").Clone

                Dim dtrNewRow As DataRow
                Dim dvwTemp As DataView
                Dim dvwAdd As DataView
                Dim dvwDed As DataView
                Dim indx As Integer
                Dim clmIndx As Integer
                dvwTemp = New DataView(dtbTemp)
                dvwAdd = New DataView(dsMain.Tables("Additions"))
                dvwDed = New DataView(dsMain.Tables("Deductions"))

                For indx = 0 To dsMain.Tables("Form3cdDeprAllw").Rows.Count - 1
                    ' dtbTemp collects one row per description. A match means the description was
                    ' met earlier, so this row is folded into the earlier one. Without a match, a
                    ' new merged row is built from this one.
                    dvwTemp.RowFilter = "DescBlockAssets = '" & dsMain.Tables("Form3cdDeprAllw").Rows(indx).Item("DescBlockAssets").ToString().Replace("'", "''") & "'"

                    For clmIndx = 0 To dsMain.Tables("Form3cdDeprAllw").Columns.Count - 1
                        If dvwTemp.Count > 0 Then
                            If dsMain.Tables("Form3cdDeprAllw").Columns(clmIndx).ColumnName = strRootElementId Then
                                'Skip
                            ElseIf dsMain.Tables("Form3cdDeprAllw").Columns(clmIndx).ColumnName = "Form3cdDeprAllw_Id" Then
                                dvwAdd.RowFilter = "Form3cdDeprAllw_Id = " & dsMain.Tables("Form3cdDeprAllw").Rows(indx).Item("Form3cdDeprAllw_Id")
                                ' Changing the linked key drops a row out of the filtered view, so
                                ' the loop runs backwards to keep the remaining indexes valid.
                                ' Every child of the duplicate row moves to the first row's key.
                                For intLinked As Integer = dvwAdd.Count - 1 To 0 Step -1
                                    dvwAdd.Item(intLinked).Item("Form3cdDeprAllw_Id") = dvwTemp.Item(0).Item("Form3cdDeprAllw_Id")
                                Next
                                dvwAdd.RowFilter = ""

                                dvwDed.RowFilter = "Form3cdDeprAllw_Id = " & dsMain.Tables("Form3cdDeprAllw").Rows(indx).Item("Form3cdDeprAllw_Id")
                                For intLinked As Integer = dvwDed.Count - 1 To 0 Step -1
                                    dvwDed.Item(intLinked).Item("Form3cdDeprAllw_Id") = dvwTemp.Item(0).Item("Form3cdDeprAllw_Id")
                                Next
                                dvwDed.RowFilter = ""
                            ElseIf dsMain.Tables("Form3cdDeprAllw").Columns(clmIndx).DataType.FullName = "System.Int64" Then
                                If Not IsDBNull(dsMain.Tables("Form3cdDeprAllw").Rows(indx).Item(clmIndx)) Then
                                    If Not IsDBNull(dvwTemp.Item(0).Item(clmIndx)) Then
                                        ' Int64 columns are summed across duplicates. A null total
                                        ' takes the incoming value, and a null incoming value
                                        ' leaves the total unchanged.
                                        dvwTemp.Item(0).Item(clmIndx) = dvwTemp.Item(0).Item(clmIndx) + dsMain.Tables("Form3cdDeprAllw").Rows(indx).Item(clmIndx)
                                    Else
                                        dvwTemp.Item(0).Item(clmIndx) = dsMain.Tables("Form3cdDeprAllw").Rows(indx).Item(clmIndx)
                                    End If
                                Else
                                    'Skip
                                End If
                            End If
                        Else
                            If clmIndx = 0 Then
                                dtrNewRow = dtbTemp.NewRow
                            End If
                            If dsMain.Tables("Form3cdDeprAllw").Columns(clmIndx).ColumnName = "Form3cdDeprAllw_Id" Then
                                ' The merged row's key is the count of rows already in dtbTemp, so
                                ' successive descriptions get 0, 1, 2. Only the first matching
                                ' Additions row and the first matching Deductions row are relinked
                                ' to that key here.
                                dtrNewRow.Item(clmIndx) = dtbTemp.Rows.Count
                                dvwAdd.RowFilter = "Form3cdDeprAllw_Id = " & dsMain.Tables("Form3cdDeprAllw").Rows(indx).Item("Form3cdDeprAllw_Id")
                                If dvwAdd.Count > 0 Then
                                    dvwAdd.Item(0).Item("Form3cdDeprAllw_Id") = dtbTemp.Rows.Count
                                End If
                                dvwAdd.RowFilter = ""

                                dvwDed.RowFilter = "Form3cdDeprAllw_Id = " & dsMain.Tables("Form3cdDeprAllw").Rows(indx).Item("Form3cdDeprAllw_Id")
                                If dvwDed.Count > 0 Then
                                    dvwDed.Item(0).Item("Form3cdDeprAllw_Id") = dtbTemp.Rows.Count
                                End If
                                dvwDed.RowFilter = ""
                            Else
                                dtrNewRow.Item(clmIndx) = dsMain.Tables("Form3cdDeprAllw").Rows(indx).Item(clmIndx)
                            End If
                        End If
                    Next
                    If dvwTemp.Count = 0 Then
                        dtbTemp.Rows.Add(dtrNewRow)
                    End If
                    dvwTemp.RowFilter = ""
                Next

                For indx = 0 To dsMain.Tables("Form3cdDeprAllw").Rows.Count - 1
                    ' Original rows whose key has no merged row are removed, and the rest are
                    ' overwritten with the merged values. After a removal the index steps back, so
                    ' the row that slid into this position is checked next.
                    dvwTemp.RowFilter = "Form3cdDeprAllw_Id = '" & dsMain.Tables("Form3cdDeprAllw").Rows(indx).Item("Form3cdDeprAllw_Id") & "'"
                    If dvwTemp.Count = 0 Then
                        dsMain.Tables("Form3cdDeprAllw").Rows.RemoveAt(indx)
                        If indx >= dsMain.Tables("Form3cdDeprAllw").Rows.Count Then Exit For
                        indx = indx - 1
                    Else
                        For clmIndx = 0 To dsMain.Tables("Form3cdDeprAllw").Columns.Count - 1
                            dsMain.Tables("Form3cdDeprAllw").Rows(indx).Item(clmIndx) = dvwTemp.Item(0).Item(clmIndx)
                        Next
                    End If
                    dvwTemp.RowFilter = ""
                Next

                'For deductions
                dvwDed.RowFilter = "PurchaseOrSaleDate is null and PurchaseOrSaleValue is null"
                If dvwDed.Count > 0 Then
                    For indx = 0 To dvwDed.Count - 1
                        dvwDed.Delete(indx)
                        If indx >= dvwDed.Count Then Exit For
                        indx = indx - 1
                    Next
                End If
                dvwDed.RowFilter = ""

                'For additions
                dvwAdd.RowFilter = "PurchaseOrSaleDate is null or DatePutToUse is null"
                If dvwAdd.Count > 0 Then
                    For indx = 0 To dvwAdd.Count - 1
                        dvwAdd.Delete(indx)
                        If indx >= dvwAdd.Count Then Exit For
                        indx = indx - 1
                    Next
                End If
                dvwAdd.RowFilter = ""

                'For Total purchase
                Dim dvwPurchase As New DataView(dsMain.Tables("Form3cdDeprAllw"))
                ' Setting TotalPurchase drops the row from this view, so the index steps back
                ' after each change. Rows that have no additions keep a null total, and the loop
                ' moves past them.
                dvwPurchase.RowFilter = "TotalPurchase is null"
                If dvwPurchase.Count > 0 Then
                    For indx = 0 To dvwPurchase.Count - 1
                        If indx >= dvwPurchase.Count Then Exit For
                        dvwAdd.RowFilter = "Form3cdDeprAllw_Id = '" & dvwPurchase.Item(indx).Item("Form3cdDeprAllw_Id") & "'"
                        If dvwAdd.Count > 0 Then
                            dvwPurchase.Item(indx).Item("TotalPurchase") = 0
                            If indx >= dvwPurchase.Count Then Exit For
                            indx = indx - 1
                        End If
                        dvwAdd.RowFilter = ""
                    Next
                End If
                dvwPurchase.RowFilter = ""


                dvwTemp.Dispose()

            End If
        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show("Manupulate sheet 14 Data :-" & ex.Message, strMessageboxCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End
        End Try
    End Sub

    ''' <summary>
    ''' ReleaseComObject releases the runtime's reference to the Excel object. Any exception from it
    ''' is swallowed, and GC.Collect runs in either case.
    ''' </summary>
    Private Sub releaseObject(ByVal obj As Object)
        Try
            Runtime.InteropServices.Marshal.ReleaseComObject(obj)
            obj = Nothing
        Catch ex As Exception
            obj = Nothing
        Finally
            GC.Collect()
        End Try
    End Sub

    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        ' The button stays disabled until StartPrintTool returns, which blocks repeated clicks
        ' while it runs.
        btnPrint.Enabled = False
        StartPrintTool()
        btnPrint.Enabled = True
    End Sub

    Private Sub lblLicence_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        Process.Start("http://www.vendor.example/Resources/LicensingPolicy.pdf")
    End Sub

    ''' <summary>
    ''' Opens the page in the default browser.
    ''' </summary>
    Private Sub lblPrivacy_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblPrivacy.LinkClicked
        Process.Start("http://www.vendor.example/privacy_policy.html")
    End Sub

    ''' <summary>
    ''' The product name sent to the registration page depends on blnIsOnlyeFTALive, and the request
    ''' also carries the serial strDogSrNo. After a two-second pause on the UI thread, the key entry
    ''' controls are shown so the key from the page can be pasted in.
    ''' </summary>
    Private Sub btnSubmit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSubmit.Click
        Dim strPnValue As String = ""
        If blnIsOnlyeFTALive = False Then
            strPnValue = "ITRWizard-eFTA"
        Else
            strPnValue = "eFTA"
        End If
        Process.Start("http://www.vendor-cs.example/cusregtion/customerregistration.aspx?donProduct=" & strPnValue & "&pn=" & strPnValue & "&FY=1617&SRNo=" & strDogSrNo)
        Thread.Sleep(2000)
        lblRegkey.Visible = True
        txtRegistrationKey.Visible = True
        btnRegister.Visible = True
        btnRegister.Enabled = True
    End Sub

End Class
