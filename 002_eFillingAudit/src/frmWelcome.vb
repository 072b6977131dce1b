''' <summary>
''' Acts as the entry screen that decides whether the user goes on to the main form, runs in demo
''' mode or must upgrade first. Load fixes the application path, checks any command-line launch and
''' sets the first caption of cmdAgree. Shown then checks the network and the version, may switch
''' the form into upgrade mode, moves straight on when launched from the wizard, and loads an online
''' or local sample page. cmdAgree's caption serves as the shared state: cmdAgree_Click,
''' cmdDownload_Click and cmdSubmit_Click read or rewrite it, so the exact texts, including the
''' ampersand mnemonics, must stay in step.
''' </summary>
Public Class frmWelcome
    ''' <summary>
    ''' End stops the whole process as soon as this form closes, which is why cmdAgree_Click only
    ''' hides the form when it opens the main form.
    ''' </summary>
    Private Sub frmWelcome_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        End

    End Sub
    ''' <summary>
    ''' Load runs before Shown, so Shown can overwrite the caption and visibility set here.
    ''' </summary>
    Private Sub frmWelcome_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim arrCmd() As String
        Dim bFlag As Boolean

        Try

            'use without bin
            strAppPath = IIf(Strings.Right(Application.StartupPath, 1) = "\", Mid(Application.StartupPath, 1, Len(Application.StartupPath) - 1), Application.StartupPath)
            strActivationFileName = strAppPath & "\" & "Interop.eTds.Config"

            ' A non-empty command line must split into exactly two comma-separated tokens matching
            ' the fixed pair, and anything else (one token, three tokens or other text) ends the
            ' process without a message; with no arguments, blnCalledFromITR keeps its prior
            ' value.
            If Command().ToString <> "" Then
                arrCmd = Command().Split(",")
                If arrCmd.Length = 2 Then
                    bFlag = arrCmd(0).ToString() = "ITRWizard1617" And arrCmd(1).ToString() = "eFTA1617"
                    If bFlag Then
                        blnCalledFromITR = True
                    Else
                        End
                    End If
                Else
                    End
                End If

            End If

            ' These two captions are the only ones that let cmdAgree_Click open the main form.
            If blnDemoVersion = True Then
                If strDemoMessage <> "" Then

                ElseIf strExistingProduct <> "" Then

                End If

                cmdAgree.Text = "Demo"

                lblLicence.Visible = True

            Else

                cmdAgree.Text = "I &Agree"
                lblLicence.Visible = False
            End If

            CheckDateFormat()

        Catch ex As Exception

            ' Any failure while loading is reported and then ends the application.
            MessageBox.Show(ex.Message, strMessageboxCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)

            End
        End Try

    End Sub
    ''' <summary>
    ''' Branches on the button's caption, not on a separate flag; the "&amp;Register" caption set by
    ''' cmdSubmit_Click matches neither branch.
    ''' </summary>
    Private Sub cmdAgree_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAgree.Click

        Try

            If cmdAgree.Text = "I &Agree" Or cmdAgree.Text = "Demo" Then

                frmMainForm.Show()

                Me.Hide()

            ElseIf cmdAgree.Text = "&Upgrade" Then

                Try

                    ' This path must equal the target that cmdDownload_Click passes to GetFile;
                    ' when the file is found, the installer starts and this process ends at once.
                    If System.IO.File.Exists("C:\eFilingTaxAudit1617\Upgrade\eFilingAuditUpgrade1617.exe") Then

                        System.Diagnostics.Process.Start("C:\eFilingTaxAudit1617\Upgrade\eFilingAuditUpgrade1617.exe")

                        End

                    Else

                        ' The caption stays "&Upgrade" and the download button is enabled again,
                        ' so the user can retry the download and then the upgrade.
                        MessageBox.Show("Upgrade not found.Please Download again.", "eFilingAudit", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        cmdDownload.Enabled = True
                    End If

                Catch ex As Exception
                    MessageBox.Show(ex.Message, strMessageboxCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)

                End Try

            End If

        Catch ex As Exception

            MessageBox.Show(ex.Message, strMessageboxCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)

            End

        End Try


    End Sub
    ''' <summary>
    ''' Unlike the End calls elsewhere, Application.Exit closes the forms through the normal message
    ''' loop.
    ''' </summary>
    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click

        Application.Exit()

    End Sub
    Private Sub frmWelcome_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown

        Try

            blnIsOlderVersion = False

            cmdDownload.Visible = False

            ' IsAvailable only reports a network connection, not whether the internet can be
            ' reached; the flag chooses between the online and the local sample page.
            If My.Computer.Network.IsAvailable Then 'Tests whether the computer is connected to a network.

                blnIsInternetConnected = True

            Else

                blnIsInternetConnected = False

            End If

            If blnDemoVersion = False Then

                If ValidVersion("1617", My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & My.Application.Info.Version.Revision) = False Then

                    lblLatestVersion.Text = strWebAppVersion

                    blnIsOlderVersion = True

                    ' In upgrade mode the terms are locked and cmdAgree stays disabled until
                    ' cmdDownload_Click finishes without an exception.
                    grpTermsNCondition.Enabled = False

                    grpUpgrade.Visible = True

                    cmdDownload.Visible = True

                    cmdAgree.Text = "&Upgrade"

                    lblHeader.Text = "Upgrade"

                    cmdAgree.Enabled = False

                End If
            End If

            ' Moves on automatically only while the caption is still Agree or Demo, so an outdated
            ' copy launched from the wizard stays on the upgrade screen.
            If blnCalledFromITR Then
                If cmdAgree.Text = "I &Agree" Or cmdAgree.Text = "Demo" Then

                    cmdAgree_Click(sender, e)

                End If

            End If

            If blnIsInternetConnected Then

                lblInternetConnMessage.Text = "Internet connection found"

                lblInternetConnMessage.ForeColor = Color.DarkGreen

                WebBrowser1.Navigate("http://www.tellania.example/Downloads/ITR/eFTASample1617.html")
                WebBrowser1.Refresh()
            Else

                lblInternetConnMessage.Text = "Internet connection not found"

                lblInternetConnMessage.ForeColor = Color.Red

                WebBrowser1.Navigate(Application.StartupPath & "\eFTASample1617.html")

            End If

        Catch ex As Exception

            MessageBox.Show(ex.Message, strMessageboxCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)

            End

        End Try

    End Sub
    Private Sub lblSupport_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblSupport.LinkClicked
        frmSupport.Show()
    End Sub
    ''' <summary>
    ''' When GetFile returns without throwing, cmdAgree is enabled with the "&amp;Upgrade" caption,
    ''' so the next click runs the downloaded installer; on an exception the progress bar is hidden
    ''' and cmdAgree stays disabled.
    ''' </summary>
    Private Sub cmdDownload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDownload.Click

        Try

            cmdDownload.Enabled = False

            ProgressBar1.Visible = True

            ProgressBar1.Visible = True

            GetFile("https://www.tellania.example/downloads/eFilingAuditUpgrade1617.exe", "000000", "1617", "C:\eFilingTaxAudit1617\Upgrade\eFilingAuditUpgrade1617.exe")

            cmdDownload.Enabled = True

            cmdAgree.Enabled = True

            cmdAgree.Text = "&Upgrade"

        Catch ex As Exception

            cmdDownload.Enabled = True

            ProgressBar1.Visible = False

            MessageBox.Show(ex.Message, strMessageboxCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

    End Sub

    Private Sub lblLicence_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblLicence.LinkClicked
        Try
            System.Diagnostics.Process.Start("http://www.selrelia.example/Resources/SelreLiaLicensingPolicy.pdf")
        Catch ex As Exception

            MessageBox.Show(ex.Message, strMessageboxCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try
    End Sub

    Private Sub lblPrivacy_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblPrivacy.LinkClicked
        Try
            System.Diagnostics.Process.Start("http://www.selrelia.example/privacy_policy.html")
        Catch ex As Exception

            MessageBox.Show(ex.Message, strMessageboxCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try
    End Sub

    Private Sub cmdSubmit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSubmit.Click
        Try
            Dim prod As String
            prod = ""
            ' The product code sent in the query string depends on blnIsOnlyeFTALive, and the
            ' serial comes from strDogSrNo.
            If Not blnIsOnlyeFTALive Then
                prod = "ITRWizard-eFTA"
            Else
                prod = "eFTA"
            End If

            System.Diagnostics.Process.Start("http://www.tellania.example/cusregtion/customerregistration.aspx?donProduct=" & prod & "&pn=" & prod & "&FY=1617&SRNo=" & strDogSrNo)
            ' Sleep blocks the UI thread for two seconds before the key entry field appears.
            System.Threading.Thread.Sleep(2000)
            lblRegkey.Visible = True
            txtRegistrationKey.Visible = True
            cmdAgree.Visible = True
            cmdAgree.Text = "&Register"
        Catch ex As Exception
            MessageBox.Show(ex.Message, strMessageboxCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End

        End Try
    End Sub

    Private Sub lblReleaseNotes_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblReleaseNotes.LinkClicked
        ShowReleaseNote()
    End Sub

End Class
