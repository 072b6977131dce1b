Imports System.Data.OleDb
Imports System.Net
Imports System.IO
Imports System.Reflection

''' <summary>
''' Holds the program's shared state and helper routines: datasets and paths used across forms,
''' license and activation checks, Excel process tracking, version checks and downloads, and
''' regional date enforcement. The license check reads a password-protected Jet database keyed on
''' the serial and the financial-year constant. When that file is absent it asks an online service
''' instead, and on success writes the database through GenerateKey so later runs stay offline.
''' Activation compares a text file with a key rebuilt from EncryptNew output. Excel tracking needs
''' StoreExcelProcess before Excel is launched, GetExcelProcess after, and KillProcess last, all
''' sharing aryExcel and strProcessID.
''' </summary>
Module CommonModule

    ''' <summary>
    ''' strDogSrNo is the serial matched against decrypted license rows, sent to the licensing
    ''' service and encoded into the activation key.
    ''' </summary>
    Public strDogSrNo As String, strMessageboxCaption As String = "eFiling Tax Audit"
    Public strExcelPath, strPrintPath, strXMLPath, strFormNo, strDllName As String
    Public strDatabase, strAppPath As String
    Public conn As OleDbConnection
    Public dsDll As New DataSet
    Public strProcessID As String
    Public aryExcel As New ArrayList
    Public strSchemaName As String
    Public dsDllCopy As New DataSet
    Public dsMain As New DataSet
    Public dsMainToValidate As New DataSet
    Public dsExcel As New DataSet
    Public strWebAppVersion As String
    Public strDemoMessage As String
    ''' <summary>
    ''' Both the license database rows and the activation key embed this year code, so a key made
    ''' for another year never matches.
    ''' </summary>
    Public Const ConstStrFYyr As String = "1617"
    Public blnDemoVersion As Boolean
    Public blnIsProductRegistered As Boolean = False
    Public strActivationFileName, strExistingProduct, strDongleSrNoforBuying As String
    ''' <summary>
    ''' Chooses the product string that CheckRegistrationValue encodes into the expected activation
    ''' key.
    ''' </summary>
    Public blnIsOnlyeFTALive As Boolean = False
    Public blnIsOlderVersion As Boolean = False
    Public blnCalledFromITR As Boolean = False
    Public strExcelCurrentVersion As String
    Public Const ConstStrFullYear As String = "2016-17"
    Public strOlderExcelPath As String
    Public Const strReleaseNoteFileName As String = "ReleaseNote.pdf"
    ''' <summary>
    ''' Windows API imports used only by ChangeDate to rewrite the default locale's date pattern.
    ''' </summary>
    Declare Function GetSystemDefaultLCID Lib "kernel32" () As Integer
    Declare Function SetLocaleInfo Lib "kernel32" Alias "SetLocaleInfoA" (ByVal Locale As Integer, ByVal LCType As Integer, ByVal lpLCData As String) As Boolean
    Public blnIsInternetConnected As Boolean = False
    Public strApplicationVersion As String = Reflection.Assembly.GetExecutingAssembly().GetName().Version.Major.ToString() + "." + Reflection.Assembly.GetExecutingAssembly().GetName().Version.Minor.ToString() + Reflection.Assembly.GetExecutingAssembly().GetName().Version.Revision.ToString()
    Dim aAssembly As Assembly = Assembly.GetExecutingAssembly()
    ''' <summary>
    ''' Holds the assembly's description attribute, or Nothing when the assembly has none.
    ''' </summary>
    Public strReleaseDate As AssemblyDescriptionAttribute = CType(Attribute.GetCustomAttribute(aAssembly, GetType(AssemblyDescriptionAttribute)), AssemblyDescriptionAttribute)
    Public blnIsSoftLicenceActivated As Boolean = True
    Public strCustomerCode As String
    Public strLICXMLFile As String
    ''' <summary>
    ''' Snapshots the IDs of every running Excel process so GetExcelProcess can later tell which
    ''' instance is new; it must run before the program starts its own Excel.
    ''' </summary>
    Public Sub StoreExcelProcess()
        Dim myProcess As System.Diagnostics.Process() 'Get the list of process currently running this will also see windows service
        ' Clearing first keeps IDs from an earlier snapshot out of the comparison.
        aryExcel.Clear()
        Try
            myProcess = System.Diagnostics.Process.GetProcessesByName("Excel")

            For Each myActualProcess As System.Diagnostics.Process In myProcess
                aryExcel.Add(myActualProcess.Id)
            Next
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Stores the ID of the first Excel process missing from the snapshot; when none is new,
    ''' strProcessID keeps its previous value.
    ''' </summary>
    Public Sub GetExcelProcess()
        Dim myProcess As System.Diagnostics.Process() 'Get the list of process currently running this will also see windows service
        Dim Running As Boolean = False

        Try
            myProcess = System.Diagnostics.Process.GetProcessesByName("Excel")

            For Each myActualProcess As System.Diagnostics.Process In myProcess

                Running = aryExcel.Contains(myActualProcess.Id)
                If Not Running Then
                    strProcessID = myActualProcess.Id
                    Exit Sub
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Kills only the single process whose ID equals strProcessID, leaving Excel instances the user
    ''' already had open untouched.
    ''' </summary>
    Public Sub KillProcess()
        Dim myProcess As System.Diagnostics.Process() 'Get the list of process currently running this will also see windows service
        Dim Running As Boolean = False

        Try
            myProcess = System.Diagnostics.Process.GetProcessesByName("Excel")
            For Each myActualProcess As System.Diagnostics.Process In myProcess

                ' strProcessID is a String, so it is compared with the Integer ID by implicit
                ' conversion.
                Running = strProcessID = myActualProcess.Id
                If Running Then
                    myActualProcess.Kill()
                    Exit Sub
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Returns False only when the published version is higher; any download failure or empty reply
    ''' returns True, so an offline machine is never blocked.
    ''' </summary>
    Public Function ValidVersion(ByVal strFYyr As String, ByVal strAppVersion As String) As Boolean
        Dim client As New WebClient()
        strWebAppVersion = ""
        Try
            strWebAppVersion = client.DownloadString("http://www.vendorsite.example/eFilingAudit" & strFYyr & ".htm")
        Catch ex As InvalidOperationException
            Return True
        Catch generatedExceptionName As Exception
            Return True
        End Try

        If strWebAppVersion <> "" Then
            ' Spaces become dots before Val parses the leading number, e.g. a page "2 5" becomes
            ' 2.5, which beats an app version "2.4" and returns False.
            strWebAppVersion = Replace(strWebAppVersion, " ", ".")
            If Val(strWebAppVersion) > Val(strAppVersion) Then
                Return False
            Else
                Return True
            End If
        Else
            Return True
        End If

    End Function
    ''' <summary>
    ''' Streams the URL into strSaveFilePath in 1 KB chunks, advancing the progress bar and pumping
    ''' UI messages between reads.
    ''' </summary>
    Public Sub DownLoad(ByVal strFYyr As String, ByVal strURL As String, ByVal strSaveFilePath As String, ByRef pb As ProgressBar)

        ' This folder is created whatever strSaveFilePath names.
        If Not Directory.Exists("C:\eFilingTaxAudit" & strFYyr & "\Upgrade") Then
            Directory.CreateDirectory("C:\eFilingTaxAudit" & strFYyr & "\Upgrade")
        End If
        Dim intRead As Integer
        Dim buffer As Byte() = New Byte(1023) {}
        ' Create the request for the URL  
        Dim request As WebRequest = WebRequest.Create(strURL)
        ' Get the response   
        Dim response As WebResponse = request.GetResponse()
        ' Get the stream from the response   
        Dim rs As Stream = response.GetResponseStream()
        ' Create the saved file   
        pb.Maximum = response.ContentLength ' Set the Progress Bar Limits  
        pb.Value = 0 ' Set the Progress Bar Value to 0 
        Dim offset As Integer = 0
        Dim ws As Stream = File.Create(strSaveFilePath)
        While True
            ' Read from the stream    
            intRead = rs.Read(buffer, 0, 1024)
            ' If there was nothing in the Stream then Exit      
            If intRead <= 0 Then
                Exit While
            End If
            ' Write it to the saved File        
            ws.Write(buffer, 0, intRead)
            ' offset grows by the full buffer size per read, not by intRead, so the bar only
            ' approximates the bytes received.
            offset += 1024
            ' break if we are at the end of the file     
            If offset < pb.Maximum Then
                pb.Value = offset ' Update the progressbar;
            End If
            Application.DoEvents()
        End While
        rs.Close()
        ws.Close()
    End Sub
    ''' <summary>
    ''' Downloads into strFileName using the progress bar on frmGeneralInfo, then hides that bar and
    ''' confirms completion.
    ''' </summary>
    Public Sub GetFile(ByRef sUrl As Object, ByVal strProductSrNo As String, ByVal strFYyr As String, ByVal strFileName As String)
        DownLoad(strFYyr, sUrl, strFileName, frmGeneralInfo.ProgressBar1)
        frmGeneralInfo.ProgressBar1.Visible = False
        MessageBox.Show("Download Completed!", "eFilingAudit", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub
    ''' <summary>
    ''' Returns True when a local key row matches the serial, year and product, or when the
    ''' licensing service answers exactly "true"; every other path, including an exception shown by
    ''' the outer handler, ends with the Boolean default False.
    ''' </summary>
    Public Function CheckLicenseKey() As Boolean
        Try
            Dim strURLData As String
            If File.Exists(Application.StartupPath + "\eFilingAuditLicense.key") = True Then
                Dim myreader As OleDbDataReader
                Dim conn As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;data source=" & Application.StartupPath + "\eFilingAuditLicense.key" & "; Jet Oledb:Database Password=DB_PASSWORD_PLACEHOLDER")
                Dim cmd As New OleDbCommand
                cmd.CommandText = "select * from Licence"
                cmd.Connection = conn
                conn.Open()
                myreader = cmd.ExecuteReader
                If myreader.HasRows Then
                    While myreader.Read
                        ' Each stored column is passed through Decrypt before comparing; the first
                        ' matching row returns at once.
                        If strDogSrNo = Decrypt(myreader("DSrNo")) And ConstStrFYyr = Decrypt(myreader("FinYr")) And Decrypt(myreader("ProductName")) = "DNF" Then
                            Return True
                        End If
                    End While
                End If
                conn.Close()
                ' Reached only after no row matched, so the message names the serial mismatch.
                strDemoMessage = "Dongle serial number is not matching with eFilingAuditLicense."
                Return False

            Else
                Try
                    Application.DoEvents()
                    ' Get the WebRequest object.
                    Dim strURL As String = "http://www.vendorlicensing.example/dnflic/GetRequest.aspx"
                    Dim WR As WebRequest
                    ' A key file exists only after a successful online check, so this branch runs
                    ' on first use and again whenever the file has been deleted.
                    WR = WebRequest.Create(strURL + "?licno=" + strDogSrNo + "&typ=SW")

                    Dim webresponse As WebResponse
                    webresponse = WR.GetResponse
                    Dim responseStream As Stream
                    responseStream = webresponse.GetResponseStream()

                    ' Open the stream using a StreamReader for easy access.
                    Dim myStreamReader As New StreamReader(responseStream)

                    ' Read the content in a string
                    strURLData = myStreamReader.ReadToEnd()
                    If strURLData = "true" Then
                        ' Writes the key file so later calls take the offline branch above.
                        GenerateKey(strDogSrNo)
                        CheckLicenseKey = True
                    Else
                        CheckLicenseKey = False
                    End If

                    ' Clean up the streams and the response.
                    responseStream.Dispose()
                    myStreamReader.Close()
                    myStreamReader.Dispose()
                    Application.DoEvents()
                Catch ex As InvalidOperationException
                    Return False
                Catch generatedExceptionName As Exception
                    Return False
                End Try
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "eFilingAudit")
        End Try

    End Function
    ''' <summary>
    ''' Reverses the string and lowers each character code by 30, undoing Encrypt: "`_" becomes
    ''' "AB".
    ''' </summary>
    Public Function Decrypt(ByVal OutPutTxt As String)
        Dim j As Double
        Dim Res As String = ""
        j = Len(OutPutTxt)
        While j >= 1
            Res = Res + Chr(Asc(Mid(OutPutTxt, j, 1)) - 30)
            j = j - 1
        End While
        Decrypt = Res
    End Function
    ''' <summary>
    ''' Walks the input from the last character, adding 30 to each code, so "AB" becomes "`_".
    ''' </summary>
    Public Function Encrypt(ByVal InputTxt As String) As String
        Dim j As Integer
        Dim Res As String = ""
        j = 0
        j = Len(InputTxt)
        While j >= 1
            Res = Res + Convert.ToChar(Convert.ToInt32(Convert.ToChar(InputTxt.Substring(j - 1, 1))) + 30)
            j = j - 1
        End While
        Return Res
    End Function
    ''' <summary>
    ''' Builds the license database by copying a shipped file to the key path and adding one
    ''' encrypted row; File.Copy throws if the key file already exists, so call it only when the key
    ''' is absent.
    ''' </summary>
    Public Sub GenerateKey(ByVal strSrno As String)
        File.Copy(Application.StartupPath + "\Interop.EFA.dll", Application.StartupPath + "\eFilingAuditLicense.key")
        Dim cmd As New OleDbCommand
        Dim conn As New OleDbConnection
        conn.ConnectionString = "PROVIDER=Microsoft.Jet.OLEDB.4.0;Data Source = " & Application.StartupPath + "\eFilingAuditLicense.key" & "; Jet Oledb:Database Password=DB_PASSWORD_PLACEHOLDER"
        conn.Open()
        cmd = New OleDbCommand("Create Table Licence (DSrNo  Text,FinYr text,ProductName Memo)", conn)
        cmd.ExecuteNonQuery()
        Dim strDSrno, strLastdate, strProductName As String
        strDSrno = Encrypt(strSrno)
        strLastdate = Encrypt(ConstStrFYyr)
        ' CheckLicenseKey reads this column back through Decrypt when comparing the product name.
        strProductName = Encrypt("EF")
        cmd = New OleDbCommand("Insert into Licence(DSrNo,FinYr,ProductName) values (?,?,?)", conn)
        cmd.Parameters.AddWithValue("@DSrNo", strDSrno)
        cmd.Parameters.AddWithValue("@FinYr", strLastdate)
        cmd.Parameters.AddWithValue("@ProductName", strProductName)
        cmd.ExecuteNonQuery()
        conn.Close()
    End Sub
    ''' <summary>
    ''' Opening with FileMode.Open requests read/write access, so a sharing lock raises IOException
    ''' and returns True; a missing file raises FileNotFoundException, also an IOException, and
    ''' likewise returns True.
    ''' </summary>
    Public Function FileInUse(ByVal path As String) As Boolean
        Try
            Dim f As Object = New FileStream(path, System.IO.FileMode.Open)
            If (f.CanWrite = False) Then
                f.Close()
                Return True
            Else
                f.Close()
                Return False
            End If
        Catch errorObject As System.IO.IOException
            Return True
        End Try
    End Function
    ''' <summary>
    ''' Resets the registered flag, then validates the activation file's trimmed text; when that
    ''' file is missing it is first copied from a fixed path in another program's folder if present,
    ''' otherwise the flag stays False.
    ''' </summary>
    Public Sub CheckNewCustomerRegistration()

        Try
            blnIsProductRegistered = False
            If File.Exists(strActivationFileName) = False Then
                If File.Exists("C:\ITRWizard1617\Interop.eTds.Config") = True Then
                    File.Copy("C:\ITRWizard1617\Interop.eTds.Config", strActivationFileName)
                    CheckRegistrationValue(FileIO.FileSystem.ReadAllText(strActivationFileName).Trim())
                End If
            Else
                CheckRegistrationValue(FileIO.FileSystem.ReadAllText(strActivationFileName).Trim())
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, strMessageboxCaption)
            blnIsProductRegistered = False
        End Try
    End Sub
    ''' <summary>
    ''' Emits three zero-padded digits per character, from last to first, each code minus 10: "AB"
    ''' gives "056055".
    ''' </summary>
    Public Function EncryptNew(ByVal InputTxt As String) As String
        Dim j As Integer
        Dim Res As String = ""
        Dim strEnc As String = ""
        j = 0
        j = Len(InputTxt)
        While j >= 1
            Res = ""
            Res = Convert.ToInt32(Convert.ToInt32(Convert.ToChar(InputTxt.Substring(j - 1, 1))) - 10)
            strEnc = strEnc & Res.PadLeft(3, "0").ToString
            j = j - 1
        End While
        Return strEnc
    End Function
    ''' <summary>
    ''' Rebuilds the expected activation key from EncryptNew output and sets blnIsProductRegistered
    ''' only on an exact match with the file's text.
    ''' </summary>
    Public Sub CheckRegistrationValue(ByVal strData As String)
        Dim strVal, strVal1, strLastdate, strEncSerial, strEncVersion, strEncProd As String
        Dim Lic1, lic2, lic3 As String
        strEncProd = ""
        strEncSerial = ""
        strLastdate = ""
        strVal = ""
        strVal1 = ""
        Lic1 = ""
        lic2 = ""
        lic3 = ""
        strVal = strData

        If blnIsOnlyeFTALive = False Then
            strEncProd = "ITRWizard-eFTA"
        Else
            strEncProd = "eFTA"
        End If
        strEncSerial = EncryptNew(strDogSrNo)
        strEncVersion = EncryptNew(ConstStrFYyr)
        strEncProd = EncryptNew(strEncProd)
        Lic1 = ""
        lic2 = ""
        lic3 = ""
        ' Serials of exactly 8 characters encode to 24 digits and are split 9/9/rest; other
        ' lengths are split 5/5/rest of their encoded digits.
        If strDogSrNo.Length <> "8" Then
            Lic1 = Mid(strEncSerial, 11, Len(strEncSerial) - 10) + Mid(strEncVersion, 1, 6) + Mid(strEncProd, 1, 6)
            lic2 = Mid(strEncProd, 1, Len(strEncProd) - 6) + Mid(strEncSerial, 1, 5)
            lic3 = Mid(strEncVersion, 1, Len(strEncVersion) - 6) + Mid(strEncSerial, 6, 5)
        Else
            Lic1 = Mid(strEncSerial, 19, Len(strEncSerial) - 18) + Mid(strEncVersion, 1, 6) + Mid(strEncProd, 1, 6)
            lic2 = Mid(strEncProd, 1, Len(strEncProd) - 6) + Mid(strEncSerial, 1, 9)
            lic3 = Mid(strEncVersion, 1, Len(strEncVersion) - 6) + Mid(strEncSerial, 10, 9)
        End If
        ' The expected layout is lic3, lic2 and Lic1 joined by hyphens; any difference, including
        ' case or spacing inside the text, leaves the product unregistered.
        If strData <> lic3 & "-" & lic2 & "-" & Lic1 Then
            blnIsProductRegistered = False
        Else
            blnIsProductRegistered = True
        End If

    End Sub
    ''' <summary>
    ''' Detects a non day-first date format by comparing the leading digits of Now.ToString with the
    ''' real day: "3/5/..." on day 5 yields 3, a mismatch.
    ''' </summary>
    Public Sub CheckDateFormat()
        Dim shtCurDay As Short
        If IsNumeric(Now.ToString.Substring(0, 2)) = True Then
            shtCurDay = Now.ToString.Substring(0, 2)
        Else
            shtCurDay = Now.ToString.Substring(0, 1)
        End If

        If shtCurDay <> Date.Now.Day Then
            If MessageBox.Show("Please Change Your Date Regional Settings to 'dd/mm/yyyy'" & vbCrLf & "Do You Want to Change it Now?", strMessageboxCaption, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                End
            Else
                ChangeDate()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Writes "dd/MM/yyyy" into the system default locale through SetLocaleInfo, then ends the
    ''' process so the new format applies on the next start; the API result is ignored.
    ''' </summary>
    Public Sub ChangeDate()
        Try
            Dim vResult As Integer
            Dim newLCData As String
            vResult = GetSystemDefaultLCID()
            newLCData = "dd/MM/yyyy"
            If SetLocaleInfo(vResult, 31, newLCData) = Nothing Then
            End If
            MessageBox.Show("Date Format Changed Successfully. Please run eFilingAudit application again.", strMessageboxCaption, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Reads CustomerCode from the first row of the first table in the XML file; a missing file
    ''' gives an empty code, while a read error is shown and leaves the old value.
    ''' </summary>
    Public Sub ReadCustomerCode()
        Try
            If File.Exists(strLICXMLFile) = True Then
                Using ds As New DataSet
                    ds.ReadXml(strLICXMLFile)
                    strCustomerCode = ds.Tables(0).Rows(0).Item("CustomerCode").ToString()
                End Using
            Else
                strCustomerCode = ""
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, strMessageboxCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Returns False at the first character outside the allowed set, or at a second dot when
    ''' blnFloating is set.
    ''' </summary>
    Public Function GetCharVerification(ByVal strData As String, ByVal blnIsNumeric As Boolean, ByVal strExtraChar As String, ByVal blnFloating As Boolean) As Boolean

        Dim bln2BValidated As Boolean = True
        Dim blnDecimal As Boolean
        blnDecimal = False

        Dim intRow As Integer = 0
        ' Letters by default, or digits only when blnIsNumeric. strExtraChar is added to whichever
        ' set applies.
        Dim strCharVerification As String = "ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz"
        If blnIsNumeric = True Then
            strCharVerification = "0123456789"
        End If

        strCharVerification = strCharVerification & strExtraChar
        ''Check if each character is is present in the string passed. Take extra characters into consideration
        For intRow = 1 To strData.Length
            ' vbTextCompare makes the check case-insensitive. An empty strData returns True.
            If (InStr(strCharVerification, Mid(strData, intRow, 1), vbTextCompare) <= 0) Then
                Return False
            End If
            ' At most one "." is accepted, e.g. "12.5" passes and "1.2.3" fails. The dot must also
            ' be in strExtraChar or it is rejected before this check.
            If blnFloating = True Then
                If Mid(strData, intRow, 1) = "." Then
                    If blnDecimal = False Then
                        blnDecimal = True
                    Else
                        Return False

                    End If
                End If
            End If
        Next
        ' Still True here, since every failure returned earlier.
        Return bln2BValidated
    End Function

    ''' <summary>
    ''' Opens ReleaseNote.pdf from the program's folder, for the Release Notes links of frmWelcome and frmMainForm.
    ''' </summary>
    Public Sub ShowReleaseNote()
        Try

            ' The file is looked up next to the executable, not under strAppPath.
            If Not System.IO.File.Exists(Application.StartupPath & "\" & strReleaseNoteFileName) Then

                MessageBox.Show("Could not find Release Note.", strMessageboxCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)

                Exit Sub

            End If

            ' The PDF is opened only after the user confirms a reader is installed; otherwise a
            ' download page is offered.
            If DialogResult.Yes = MessageBox.Show("This Release Note requires Adobe Reader. Do you have the required application on your machine?", strMessageboxCaption, MessageBoxButtons.YesNo, MessageBoxIcon.Question) Then

                Process.Start(Application.StartupPath & "\" & strReleaseNoteFileName)

            Else

                If DialogResult.Yes = MessageBox.Show("Do you want to download Adobe Reader?", strMessageboxCaption, MessageBoxButtons.YesNo, MessageBoxIcon.Question) Then

                    Process.Start("http://www.adobe.com")

                End If

            End If

        Catch ex As Exception

            MessageBox.Show(ex.Message, strMessageboxCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try
    End Sub

    ''' <summary>
    ''' Starts the print tool beside the program, telling it whether this copy is licensed; in the
    ''' demo version it refuses to print.
    ''' </summary>
    Public Sub StartPrintTool()
        If IO.File.Exists(strAppPath & "\xmlCRReport.exe") Then
            ' The argument is the text "True" or "False", the inverse of blnDemoVersion.
            System.Diagnostics.Process.Start(strAppPath & "\xmlCRReport.exe", CStr(Not blnDemoVersion))
        Else
            System.Windows.Forms.MessageBox.Show("Unable to find Printing utility.", strMessageboxCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    ''' <summary>
    ''' Empties the datasets of a Create XML run. Dispose alone leaves the tables filled; Reset
    ''' empties them so the next run loads from scratch.
    ''' </summary>
    Public Sub ResetDataSets()
        ' dsMainToValidate is not part of this reset and keeps its contents.
        dsDll.Reset()
        dsDllCopy.Reset()
        dsExcel.Reset()
        dsMain.Reset()
    End Sub

End Module
