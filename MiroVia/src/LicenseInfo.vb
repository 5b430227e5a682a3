''' <summary>
''' A dialog that shows the add-in's license state and lets the user register. Load reads
''' ThisAddIn.iLicenseStatus and picks a layout: active trial (2) with the days left, expired trial
''' (3), or licensed (1) with the stored email and key. The register button validates the entries
''' with QuariRex.LicenseFunctions and, on success, writes them through QuariRex.LicenseDetails. It
''' then switches the same form to the licensed layout. Both link labels open the purchase page, and
''' all state shared with the rest of the add-in lives in ThisAddIn's shared fields.
''' </summary>
Public Class LicenseInfo

    Const PURCHASE_URL As String = "www.shop.example/Pages/ZoomIn.aspx"

    Dim logger As NLog.Logger = NLog.LogManager.GetCurrentClassLogger()

    ''' <summary>
    ''' These positions are captured in Load and reused by btnRegister_Click, so Load must run
    ''' before registration can rearrange the form.
    ''' </summary>
    Private ptGBTrial As Point
    Private ptGBLicenseTrialPosition As Point
    Private ptGBLicenseNoTrialPosition As Point

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click

        ' Closing through this button sets the dialog result to Cancel for a caller that shows the
        ' form modally.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()

    End Sub

    Private Sub LicenseInfo_Load(sender As Object, e As EventArgs) Handles Me.Load


        'Get handle to license functions.
        Dim lfLicensing As New QuariRex.LicenseFunctions

        Me.Text = ThisAddIn.rmStringMsgs.GetString("LicenseInfo_DialogTitle")

        ' The designer puts the licence group below the trial group; with the trial group hidden
        ' it takes the trial group's place.
        ptGBTrial = gbTrial.Location
        ptGBLicenseTrialPosition = gbLicenseDetails.Location
        ' Both positions must be read before any Location is assigned, because the no-trial
        ' position is the trial group's original spot.
        ptGBLicenseNoTrialPosition = gbTrial.Location

        ' A status value other than 1, 2 or 3 matches no branch and leaves every control as the
        ' designer placed it.
        Select Case ThisAddIn.iLicenseStatus
            Case 2
                gbTrial.Visible = True
                gbTrial.Text = ThisAddIn.rmStringMsgs.GetString("LicenseInfo_TrialLabel")

                ' The days left, computed from the trial length in ThisAddIn.iTrialDaysDuration,
                ' fill the resource string's format placeholder; for example, 5 days left puts "5"
                ' in place of {0}.
                llPurchaseNow.Text = String.Format(ThisAddIn.rmStringMsgs.GetString("LicenseInfo_TrialText"), lfLicensing.GetTrialDaysLeft(ThisAddIn.iTrialDaysDuration).ToString)

                'Set up positions of on-screen components.
                gbTrial.Location = ptGBTrial
                gbLicenseDetails.Location = ptGBLicenseTrialPosition
                btnRegister.Visible = True

            Case 3
                gbTrial.Visible = True
                gbTrial.Text = ThisAddIn.rmStringMsgs.GetString("LicenseInfo_TrialLabel_Expired")
                llPurchaseNow.Text = ThisAddIn.rmStringMsgs.GetString("LicenseInfo_TrialText_Expired")

                'Set up positions of on-screen components.
                gbTrial.Location = ptGBTrial
                gbLicenseDetails.Location = ptGBLicenseTrialPosition
                btnRegister.Visible = True

            Case 1
                gbTrial.Visible = False

                ' With the trial group hidden, the license group takes its slot so no gap is left
                ' at the top.
                gbLicenseDetails.Location = ptGBLicenseNoTrialPosition

                txtEmailAddress.Text = ThisAddIn.stLicenseDetails.sEmailAddress
                txtRegistrationKey.Text = ThisAddIn.stLicenseDetails.sRegistrationKey

                btnRegister.Visible = False

        End Select

    End Sub

    Private Sub llPurchaseNow_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles llPurchaseNow.LinkClicked

        System.Diagnostics.Process.Start(PURCHASE_URL)

    End Sub

    Private Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked

        System.Diagnostics.Process.Start(PURCHASE_URL)

    End Sub

    Private Sub btnRegister_Click(sender As Object, e As EventArgs) Handles btnRegister.Click

        logger.Trace("Starting btnRegister_Click")

        ' The checks run in order, so an empty email is reported before an empty key; only text
        ' equal to "" counts as missing.
        If txtEmailAddress.Text = "" Then
            MsgBox(ThisAddIn.rmStringMsgs.GetString("LicenseInfo_MissingEmailAddress"), vbOKOnly, ThisAddIn.rmStringMsgs.GetString("RalvoNexZooom_MessageBoxTitle"))
        ElseIf txtRegistrationKey.Text = "" Then
            MsgBox(ThisAddIn.rmStringMsgs.GetString("LicenseInfo_MissingRegistrationKey"), vbOKOnly, ThisAddIn.rmStringMsgs.GetString("RalvoNexZooom_MessageBoxTitle"))
        Else

            'Confirm the address and registration key entered.
            Dim iLicenseValid As Integer
            Dim lfLicensing As New QuariRex.LicenseFunctions

            ' A result of 0 means valid; Case Else treats every other value as invalid.
            iLicenseValid = lfLicensing.ValidateLicense(txtEmailAddress.Text, txtRegistrationKey.Text)

            Select Case iLicenseValid
                Case 0
                    'License entered is valid. Write it to the registry and set the license status
                    'to full.
                    Dim ldLicenseDetails As New QuariRex.LicenseDetails

                    'Set up the new license info.
                    ThisAddIn.stLicenseDetails.sEmailAddress = txtEmailAddress.Text
                    ' The shared details are updated before the write, so they hold the new
                    ' entries even if the write fails, while iLicenseStatus stays unchanged in
                    ' that case.
                    ThisAddIn.stLicenseDetails.sRegistrationKey = txtRegistrationKey.Text

                    'Write the new details to the registry.
                    If ldLicenseDetails.WriteLicenseDetails("MiroViaIn", QuariRex.LicenseDetails.enumLicenseVersion.RETAIL_VERSION, _
                                                        ThisAddIn.stLicenseDetails) = True Then

                        ' The status and layout change only after the write succeeds.
                        MsgBox(ThisAddIn.rmStringMsgs.GetString("LicenseInfo_SuccessfulRegistration"), vbOKOnly, ThisAddIn.rmStringMsgs.GetString("RalvoNexZooom_MessageBoxTitle"))
                        ' Status 1 is the value Load's Case 1 handles, so reopening the dialog
                        ' shows the licensed layout.
                        ThisAddIn.iLicenseStatus = 1

                        'Set the license status to full.
                        gbTrial.Visible = False

                        gbLicenseDetails.Location = ptGBLicenseNoTrialPosition

                        txtEmailAddress.Text = ThisAddIn.stLicenseDetails.sEmailAddress
                        txtRegistrationKey.Text = ThisAddIn.stLicenseDetails.sRegistrationKey

                        btnRegister.Visible = False

                    Else
                        ' On failure the form keeps its trial layout, so the user can try again.
                        logger.Error("Unable to write registration details to registry.")
                        MsgBox(ThisAddIn.rmStringMsgs.GetString("LicenseInfo_CannotWriteToRegistry"), vbOKOnly, ThisAddIn.rmStringMsgs.GetString("RalvoNexZooom_MessageBoxTitle"))
                    End If

                Case Else
                    'Entries made are invalid.
                    MsgBox(ThisAddIn.rmStringMsgs.GetString("LicenseInfo_InvalidRegistration"), vbOKOnly, ThisAddIn.rmStringMsgs.GetString("RalvoNexZooom_MessageBoxTitle"))
                    ' Only the email is logged; the registration key is not.
                    logger.Error("Invalid registration entered - Email address: " & txtEmailAddress.Text)
            End Select

        End If
        ' Every branch reaches this trace, including the ones that stop at a missing-field or
        ' invalid-entry message.
        logger.Trace("DONE with btnRegister_Click")

    End Sub
End Class
