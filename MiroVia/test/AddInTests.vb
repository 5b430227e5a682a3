Imports System.Threading.Tasks
Imports QuariRex.LicenseFunctions

''' <summary>
''' All tests in this collection share one OutlookHost fixture, so the add-in is started once and
''' its shared fields, open windows and saved zoom carry over from test to test; any test that
''' changes ThisAddIn's shared fields puts them back in Finally.
''' </summary>
<Collection("Outlook")>
Public Class AddInTests
    Private ReadOnly outlook As OutlookHost

    Public Sub New(ByVal outlook As OutlookHost)
        Me.outlook = outlook
    End Sub

    <Fact>
    Public Sub AFreshInstallStartsAsATrial()
        ' This reads the status the add-in set while starting inside the fixture's constructor,
        ' where no licence was entered.
        Assert.Equal(enumLicenseStatuses.VALID_TRIAL, ThisAddIn.iLicenseStatus)
    End Sub

    <Fact>
    Public Sub ANewWindowTakesTheSavedZoom()
        ' OpenWindow opens at 100% and returns the zoom as soon as it leaves 100, so this passes
        ' when the add-in applied the registry value, which is 150 unless another test saved a
        ' different one.
        Assert.Equal(OutlookHost.SavedZoom(), outlook.OpenWindow())
        ' The * in the Like pattern matches any number of remaining days; the text was recorded by
        ' the fixture's thread that answers message boxes.
        Assert.Contains(outlook.Messages, Function(m) m Like "RalvoNex ZoomIn: RalvoNex ZoomIn is trialware and will expire in * days.")
    End Sub

    <Fact>
    Public Sub SaveZoomIsShownUnlessEnterpriseAndCalledByTheRibbonXml()
        ' Printed still holds the button lines the host wrote at start-up, when getVisible ran
        ' with gbEnterprise False.
        Assert.Contains("button btnSaveZoom 'Save Zoom' visible", outlook.Printed)
        Assert.Contains("button btnHelp 'License' visible", outlook.Printed)
        ' The host asks getVisible again on each click, so setting the flag after start-up is
        ' enough to hide the button.
        ThisAddIn.gbEnterprise = True
        Try
            Assert.Equal("button btnSaveZoom is hidden", outlook.Command("click btnSaveZoom").Trim())
        Finally
            ThisAddIn.gbEnterprise = False
        End Try
    End Sub

    <Fact>
    Public Sub SaveZoomSavesTheWindowsZoomForTheNextWindow()
        outlook.OpenWindow()
        outlook.Command("zoom 130")
        ' An empty result means the click printed neither an error nor a usage line.
        Assert.Equal("", outlook.Command("click btnSaveZoom"))
        Assert.Equal(130, OutlookHost.SavedZoom())
        Assert.Equal(130, outlook.OpenWindow())
    End Sub

    <Fact>
    Public Sub AZoomOfZeroIsRefusedAndNotSaved()
        outlook.OpenWindow()
        Dim saved = OutlookHost.SavedZoom()
        outlook.Command("zoom 0")
        ' The host catches the exception thrown by the add-in's callback and prints its type, and
        ' the registry value must stay unchanged.
        Assert.StartsWith("add-in error: ArgumentOutOfRangeException", outlook.Command("click btnSaveZoom"))
        Assert.Equal(saved, OutlookHost.SavedZoom())
    End Sub

    <Fact>
    Public Sub AnExpiredTrialNeitherAppliesNorSavesTheZoom()
        Dim saved = OutlookHost.SavedZoom()
        ThisAddIn.iLicenseStatus = enumLicenseStatuses.TRIAL_EXPIRED
        Try
            ' A raw open is used because OpenWindow would poll for five seconds waiting for a zoom
            ' change that must not happen; the one-second sleep is well past the 300 ms the editor
            ' stays unavailable.
            outlook.Command("open 100")
            Threading.Thread.Sleep(1000)
            Assert.Equal("zoom 100%", outlook.Command("zoom").Trim())
            Assert.Equal("RalvoNex ZoomIn: The ZoomIn trial period has expired. Please pick up a license.", outlook.LastMessage())
            Dim shown = outlook.Messages.Count
            outlook.Command("zoom 120")
            outlook.Command("click btnSaveZoom")
            ' Exactly one new message means the click showed only the expiry notice and saved
            ' nothing.
            Assert.Equal(shown + 1, outlook.Messages.Count)
            Assert.Equal("RalvoNex ZoomIn: The ZoomIn trial period has expired. Please pick up a license.", outlook.LastMessage())
            Assert.Equal(saved, OutlookHost.SavedZoom())
        Finally
            ThisAddIn.iLicenseStatus = enumLicenseStatuses.VALID_TRIAL
        End Try
    End Sub

    ''' <summary>Clicks the licence button and hands the dialog, on its own thread, to use; then closes it.</summary>
    Private Sub WithDialog(ByVal use As Action(Of LicenseInfo))
        ' The host ignores clicks while no window is open, so one is opened first.
        If outlook.Command("zoom").StartsWith("no window") Then outlook.OpenWindow()
        ' Command blocks until the click's callback returns, so it runs on a task while this
        ' thread searches for the dialog.
        Dim click = Task.Run(Function() outlook.Command("click btnHelp"))
        Dim dialog As LicenseInfo = Nothing
        ' Polls up to 100 times 50 ms, five seconds in all.
        For i = 1 To 100
            Threading.Thread.Sleep(50)
            dialog = Application.OpenForms.OfType(Of LicenseInfo)().FirstOrDefault(Function(f) f.Visible)
            If dialog IsNot Nothing Then Exit For
        Next
        Assert.NotNull(dialog)
        ' The form's controls are used on its own thread; Finally closes the dialog even when an
        ' assertion fails, so the click task can end.
        dialog.Invoke(Sub()
                          Try
                              use(dialog)
                          Finally
                              dialog.btnClose.PerformClick()
                          End Try
                      End Sub)
        Assert.Equal("", click.Result)
    End Sub

    <Fact>
    Public Sub TheTrialGroupStandsAboveTheLicenceGroup()
        WithDialog(Sub(dialog)
                       Assert.Equal("RalvoNex ZoomIn", dialog.Text)
                       Assert.True(dialog.gbTrial.Visible)
                       Assert.True(dialog.gbTrial.Top >= dialog.lblDescription.Bottom AndAlso dialog.gbTrial.Left > 0)
                       Assert.True(dialog.gbLicenseDetails.Top >= dialog.gbTrial.Bottom)
                       Assert.StartsWith("This is a 30 day trial version", dialog.llPurchaseNow.Text)
                       Assert.True(dialog.btnRegister.Visible)
                   End Sub)
    End Sub

    <Fact>
    Public Sub RegisterRefusesMissingFieldsAndRefusedKeys()
        WithDialog(Sub(dialog)
                       dialog.btnRegister.PerformClick()
                       ' The message box blocks PerformClick until it is answered, and the
                       ' answering thread records the text before pressing OK, so LastMessage
                       ' already holds it here.
                       Assert.Equal("RalvoNex ZoomIn: Email address is a required field", outlook.LastMessage())
                       dialog.txtEmailAddress.Text = "user@mail.example"
                       dialog.btnRegister.PerformClick()
                       Assert.Equal("RalvoNex ZoomIn: Registration key is a required field", outlook.LastMessage())
                       ' Each refused key must produce exactly one error message.
                       For Each refused In {"123456789", "123-456781"}
                           Dim shown = outlook.Messages.Count
                           dialog.txtRegistrationKey.Text = refused
                           dialog.btnRegister.PerformClick()
                           Assert.Equal(shown + 1, outlook.Messages.Count)
                           Assert.StartsWith("RalvoNex ZoomIn: There was an issue while trying to register", outlook.LastMessage())
                       Next
                       Assert.True(dialog.btnRegister.Visible)
                   End Sub)
        ' A failed registration must leave the trial status untouched.
        Assert.Equal(enumLicenseStatuses.VALID_TRIAL, ThisAddIn.iLicenseStatus)
    End Sub
End Class
