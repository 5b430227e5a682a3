' Loads an Outlook add-in that applies a stored zoom level to each newly opened item window, gated
' by a license check. Startup reads the license details once and keeps the resulting status in
' shared fields. Each NewInspector event records the window, raises bChangeZoom and starts a
' polling timer. The timer waits for the window's Word editor, then calls ChangeZoom if the
' current zoom differs from iPercent. ChangeZoom shows expiry or trial messages, applies the value
' from zoomSettings once per window and clears the flag.
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Tools.Outlook
Imports System.Resources
Imports System.Security.Permissions
Imports System.ComponentModel
Imports System.CodeDom.Compiler
Imports QuariRex.LicenseDetails
Imports NLog

<Microsoft.VisualStudio.Tools.Applications.Runtime.StartupObjectAttribute(0), _
 PermissionSet(SecurityAction.Demand, Name:="FullTrust")> _
Partial Public NotInheritable Class ThisAddIn
    Inherits Microsoft.Office.Tools.Outlook.OutlookAddInBase


#Region "Form level Variable Declaratons"

    'generic variables
    Private Const APPNAME As String = "MiroViaIn"
    ''' <summary>
    ''' Within this class it is read only by the startup trace message.
    ''' </summary>
    Friend Shared gbEnterprise As Boolean = False
    ''' <summary>
    ''' Held in a WithEvents field so NewInspector stays wired while the add-in runs; assigned at
    ''' startup.
    ''' </summary>
    Private WithEvents inspectors As Outlook.Inspectors
    ''' <summary>
    ''' Only NewInspector assigns this, so the timer and ChangeZoom work on the most recently opened
    ''' window.
    ''' </summary>
    Private WithEvents openInspector As Outlook.Inspector
    ''' <summary>
    ''' Raised for every new window; ChangeZoom applies the saved zoom only while it is True and
    ''' then clears it, so each window gets at most one automatic change.
    ''' </summary>
    Private Shared bChangeZoom As Boolean = True
    ''' <summary>
    ''' Shared for the session, so the trial notice appears on the first ChangeZoom call only,
    ''' whichever window triggers it.
    ''' </summary>
    Private Shared bTrialMessageDisplayed As Boolean = False
    ''' <summary>
    ''' Last zoom this add-in applied, kept across windows; the timer compares it with the new
    ''' window's zoom. The starting value of -2 differs from any percentage Word reports, so the
    ''' first window reaches ChangeZoom once its editor appears.
    ''' </summary>
    Private iPercent As Integer = -2 

    'Globalised Variables
    Friend Shared rmStringMsgs As ResourceManager = _
        New ResourceManager("MiroVia.MiroViaInStrings", GetType(LicenseInfo).Assembly)

    ''' <summary>
    ''' Trial length in days, passed both to the startup status check and to the days-left count in
    ''' the trial message.
    ''' </summary>
    Friend Shared iTrialDaysDuration As Integer = 14

    'Licensing details
    Friend Shared stLicenseDetails As LicenseDetails.License
    ''' <summary>
    ''' Set once in ThisAddIn_Startup; ChangeZoom reads it to block expired trials and show the
    ''' trial notice.
    ''' </summary>
    Friend Shared iLicenseStatus As QuariRex.LicenseFunctions.enumLicenseStatuses


    ''' <summary>
    ''' The one zoom store of the add-in; its cache lives as long as the add-in.
    ''' </summary>
    Friend Shared zoomSettings As New OutlookZoom

    Private logger As Logger = LogManager.GetCurrentClassLogger()

#End Region

#Region "Formbuilder Generated Code"

    <EditorBrowsable(EditorBrowsableState.Never), DebuggerNonUserCode()> _
    Public Sub New(ByVal factory As Microsoft.Office.Tools.Outlook.Factory, ByVal serviceProvider As IServiceProvider)
        MyBase.New(factory, serviceProvider, "AddIn", "ThisAddIn")
        ' Set before Initialize runs, because InitializeControls builds the task pane collection
        ' from Globals.Factory.
        Globals.Factory = factory
    End Sub

    <EditorBrowsable(EditorBrowsableState.Never), DebuggerNonUserCode(), GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "10.0.0.0")> _
    Protected Overrides Sub Initialize()
        MyBase.Initialize()
        ' Fetched first so Startup can read Application.Inspectors.
        Me.Application = Me.GetHostItem(Of Outlook.Application)(GetType(Outlook.Application), "Application")
        Globals.ThisAddIn = Me

        System.Windows.Forms.Application.EnableVisualStyles()
        ' Order matters: InitializeControls creates CustomTaskPanes, which BeginInitialization,
        ' EndInitialization and OnShutdown then use.
        Me.InitializeCachedData()
        Me.InitializeControls()
        Me.InitializeComponents()
        Me.InitializeData()
    End Sub

    <EditorBrowsable(EditorBrowsableState.Never), DebuggerNonUserCode(), GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "10.0.0.0")> _
    Protected Overrides Sub FinishInitialization()
        Me.OnStartup()
    End Sub

    <EditorBrowsable(EditorBrowsableState.Never), DebuggerNonUserCode(), GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "10.0.0.0")> _
    Protected Overrides Sub InitializeDataBindings()
        Me.BeginInitialization()
        Me.BindToData()
        Me.EndInitialization()
    End Sub

    <EditorBrowsable(EditorBrowsableState.Never), DebuggerNonUserCode(), GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "10.0.0.0")> _
    Private Sub InitializeCachedData()
        ' With no data host there is no cache to fill, so the add-in runs without it.
        If (Me.DataHost Is Nothing) Then
            Return
        End If
        If Me.DataHost.IsCacheInitialized Then
            Me.DataHost.FillCachedData(Me)
        End If
    End Sub

    <EditorBrowsable(EditorBrowsableState.Never), DebuggerNonUserCode(), GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "10.0.0.0")> _
    Private Sub InitializeData()

    End Sub

    <EditorBrowsable(EditorBrowsableState.Never), DebuggerNonUserCode(), GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "10.0.0.0")> _
    Private Sub BindToData()

    End Sub

    <EditorBrowsable(EditorBrowsableState.Advanced), DebuggerNonUserCode()> _
    Private Sub StartCaching(ByVal MemberName As String)
        Me.DataHost.StartCaching(Me, MemberName)
    End Sub

    <EditorBrowsable(EditorBrowsableState.Advanced), DebuggerNonUserCode()> _
    Private Sub StopCaching(ByVal MemberName As String)
        Me.DataHost.StopCaching(Me, MemberName)
    End Sub

    <EditorBrowsable(EditorBrowsableState.Advanced), DebuggerNonUserCode()> _
    Private Function IsCached(ByVal MemberName As String) As Boolean
        Return Me.DataHost.IsCached(Me, MemberName)
    End Function

    <EditorBrowsable(EditorBrowsableState.Never), DebuggerNonUserCode(), GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "10.0.0.0")> _
    Private Sub BeginInitialization()
        MyBase.BeginInit()
        Me.CustomTaskPanes.BeginInit()
    End Sub

    <EditorBrowsable(EditorBrowsableState.Never), DebuggerNonUserCode(), GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "10.0.0.0")> _
    Private Sub EndInitialization()
        Me.CustomTaskPanes.EndInit()
        MyBase.EndInit()
    End Sub

    <EditorBrowsable(EditorBrowsableState.Never), DebuggerNonUserCode(), GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "10.0.0.0")> _
    Private Sub InitializeControls()
        Me.CustomTaskPanes = Globals.Factory.CreateCustomTaskPaneCollection(Nothing, Nothing, "CustomTaskPanes", "CustomTaskPanes", Me)
    End Sub

    <EditorBrowsable(EditorBrowsableState.Never), DebuggerNonUserCode(), GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "10.0.0.0")> _
    Private Sub InitializeComponents()

    End Sub

    <EditorBrowsable(EditorBrowsableState.Advanced), DebuggerNonUserCode()> _
    Private Function NeedsFill(ByVal MemberName As String) As Boolean
        Return Me.DataHost.NeedsFill(Me, MemberName)
    End Function

    <EditorBrowsable(EditorBrowsableState.Never), DebuggerNonUserCode(), GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "10.0.0.0")> _
    Protected Overrides Sub OnShutdown()
        ' Task panes are disposed before the base shutdown runs.
        CustomTaskPanes.Dispose()
        MyBase.OnShutdown()
    End Sub

    Friend WithEvents CustomTaskPanes As Microsoft.Office.Tools.CustomTaskPaneCollection

    Friend WithEvents Application As Outlook.Application

#End Region

#Region "ThisAddIn"

    Private Sub ThisAddIn_Startup() Handles Me.Startup
        logger.Trace("STARTING ADDIN STARTUP. gbEnterprise value: " + gbEnterprise.ToString _
                                        + "; LICENSE_TYPE: " + LicenseDetails.enumLicenseVersion.ENTERPRISE_VERSION.ToString)
        Dim licenseInfo As New LicenseDetails
        Dim licFunctions As New QuariRex.LicenseFunctions

        Try
            inspectors = Me.Application.Inspectors

            'Get the license details
            If licenseInfo.GetLicenseDetails(APPNAME, LicenseDetails.enumLicenseVersion.ENTERPRISE_VERSION, stLicenseDetails) = False Then 'Must be no actual level details so set the version to nothing.
                ' With no stored details found, the status is computed with Nothing in place of
                ' license details.
                logger.Trace("License details not found. Setting stLicenseDetails to nothing")

                iLicenseStatus = licFunctions.GetLicenseStatus(1, Nothing, iTrialDaysDuration)
            Else
                iLicenseStatus = _
                 licFunctions.GetLicenseStatus(1, stLicenseDetails, iTrialDaysDuration)
            End If

            logger.Trace("iLicenseStatus set to: " & iLicenseStatus)

        Catch ex As Exception
            ' The full exception is logged and then rethrown to the host, so startup does not
            ' carry on silently.
            logger.Error("Error in Startup. Error: " & ex.ToString())
            Throw
        End Try
    End Sub

    Private Sub ThisAddIn_Shutdown() Handles Me.Shutdown
    End Sub

    Protected Overrides Function CreateRibbonExtensibilityObject() As Microsoft.Office.Core.IRibbonExtensibility
        ' Office calls this override to obtain the add-in's ribbon object.
        Return New ReadEmailRibbon()
    End Function

    Private Sub inspectors_NewInspector(ByVal Inspector As Microsoft.Office.Interop.Outlook.Inspector) _
                Handles inspectors.NewInspector
        logger.Trace("STARTING Inspectors_NewInspector handler")
        Try
            openInspector = Inspector
            ' The raised flag lets the next ChangeZoom call apply the saved zoom to this window.
            bChangeZoom = True
            ' Poll every 100 ms because the new window's editor is not ready yet. Assigning the
            ' WithEvents field re-wires CheckZoom_Handler to this timer, and Tick runs on Outlook's
            ' UI thread, one tick at a time. The previous window's timer is disposed first.
            If tmrCheckZoom IsNot Nothing Then tmrCheckZoom.Dispose()
            tmrCheckZoom = New System.Windows.Forms.Timer With {.Interval = 100}
            tmrCheckZoom.Enabled = True
        Catch ex As Exception
            logger.Error("Error while assigning openInspector. Error: " & ex.ToString())
            Throw
        End Try

        logger.Trace("DONE with Inspectors_NewInspector")
    End Sub

    Private Sub openInspector_Activate()
        ' Wraps ChangeZoom in trace logging.
        logger.Trace("STARTING Inspector_Activate")
        ChangeZoom()
        logger.Trace("DONE with Inspector_Activate")
    End Sub

    Private Sub ChangeZoom()
        ' Fetched first because every message box below uses it.
        Dim sTitle As String = rmStringMsgs.GetString("RalvoNexZooom_MessageBoxTitle")

        ' An expired trial leaves the zoom alone.
        If iLicenseStatus = QuariRex.LicenseFunctions.enumLicenseStatuses.TRIAL_EXPIRED Then
            ' Returning before the flag check leaves bChangeZoom True, so this message appears
            ' each time ChangeZoom runs.
            MsgBox(rmStringMsgs.GetString("ReadEmailRibbon_ExpiredTrial"), vbOKOnly, sTitle)
            Return
        End If

        ' The trial message shows once a session.
        If iLicenseStatus = QuariRex.LicenseFunctions.enumLicenseStatuses.VALID_TRIAL AndAlso Not bTrialMessageDisplayed Then
            bTrialMessageDisplayed = True
            Dim licFunctions As New QuariRex.LicenseFunctions
            ' The days left fill the first placeholder of the trial message format string.
            MsgBox(String.Format(rmStringMsgs.GetString("ReadEmailRibbon_TrialMessage"), _
                                 licFunctions.GetTrialDaysLeft(iTrialDaysDuration)), vbOKOnly, sTitle)
        End If

        If bChangeZoom Then
            Dim iSavedZoom As Integer = zoomSettings.GetZoomSettings()
            logger.Trace("Saved zoom: " & iSavedZoom)
            ' A saved value of zero or less is ignored: zoom and iPercent stay as they are, yet
            ' the flag is still cleared below.
            If iSavedZoom > 0 Then
                ' WordEditor is late-bound; windows(1) is the first window of the Word document
                ' behind the item, and its zoom is set directly.
                openInspector.WordEditor.windows(1).view.zoom.percentage = iSavedZoom
                iPercent = iSavedZoom
            End If
            bChangeZoom = False
        End If
    End Sub

    Private Sub CheckZoom_Handler(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrCheckZoom.Tick
        logger.Trace("STARTING CheckZoom_Handler")

        ' Until Outlook creates the editor, ticks do nothing and the timer keeps running; the
        ' first tick that finds it stops the timer, so later ticks cannot call ChangeZoom again.
        If Not IsNothing(openInspector.WordEditor) Then
            tmrCheckZoom.Stop()
            ' Example: iPercent is 120 from an earlier window and the new one opens at 100; 120
            ' differs from 100, so ChangeZoom reapplies the saved 120. A new window already at 120
            ' skips ChangeZoom.
            If iPercent <> openInspector.WordEditor.windows(1).view.zoom.percentage Then
                ChangeZoom()
            End If
        End If

        logger.Trace("Done with CheckZoom_Handler")

    End Sub

    ''' <summary>
    ''' One timer serves the add-in; each new window disposes and replaces it, so only the latest
    ''' window is polled.
    ''' </summary>
    Private WithEvents tmrCheckZoom As System.Windows.Forms.Timer

#End Region


End Class
