' Gives Outlook its ribbon XML from an embedded resource and handles the ribbon's callbacks. These
' callbacks hide the save-zoom button in the enterprise build, save the clicked window's zoom
' through the shared ThisAddIn.zoomSettings instance, and open the LicenseInfo dialog.
Imports System.Runtime.InteropServices
Imports Microsoft.Office.Core
Imports System.Reflection

''' <summary>
''' ComVisible is needed because Office calls IRibbonExtensibility and the named callbacks through
''' COM.
''' </summary>
<ComVisible(True)> _
Public Class ReadEmailRibbon
    Implements IRibbonExtensibility

    Private ribbon As IRibbonUI

    ' To support logging
    Private logger As NLog.Logger = NLog.LogManager.GetCurrentClassLogger()

    Public Function GetCustomUI(ByVal ribbonID As String) As String Implements IRibbonExtensibility.GetCustomUI
        ' GetResourceText returns Nothing when no embedded resource matches this name.
        Return GetResourceText("MiroVia.ReadEmailRibbon.xml")
    End Function

    Public Sub Ribbon_Load(ByVal ribbonUI As IRibbonUI)
        Me.ribbon = ribbonUI
    End Sub

    Public Function btnSaveZoomVisibility(ByVal control As IRibbonControl) As String
        ' Returns the strings "true" or "false" rather than a Boolean, and hides the button
        ' whenever the global gbEnterprise flag is set.
        If ThisAddIn.gbEnterprise Then
            ' Enterprise version does not have the ability to set the zoom. Hide that button
            Return "false"
        Else
            Return "true"
        End If

    End Function

    ''' <summary>
    ''' Named by onAction in the ribbon XML: saves the zoom of the window the button was clicked in
    ''' for every later window.
    ''' </summary>
    Public Sub btnSaveZoomAction(ByVal control As IRibbonControl)
        ' When the trial has expired, the click only shows a localized message and writes no zoom.
        If ThisAddIn.iLicenseStatus = QuariRex.LicenseFunctions.enumLicenseStatuses.TRIAL_EXPIRED Then
            MsgBox(ThisAddIn.rmStringMsgs.GetString("ReadEmailRibbon_ExpiredTrial"), vbOKOnly, ThisAddIn.rmStringMsgs.GetString("RalvoNexZooom_MessageBoxTitle"))
        Else
            ' Reads the zoom of the first window of the Word editor behind the clicked item, and
            ' WriteZoomSettings throws if that percentage is not positive.
            ThisAddIn.zoomSettings.WriteZoomSettings(control.Context.WordEditor.Windows(1).View.Zoom.Percentage)
        End If
    End Sub

    Public Sub btnHelpAction(ByVal control As IRibbonControl)
        Dim frm As New LicenseInfo
        frm.ShowDialog()
    End Sub

#Region "Helpers"

    Private Shared Function GetResourceText(ByVal resourceName As String) As String
        Dim asm As Assembly = Assembly.GetExecutingAssembly()
        Dim resourceNames() As String = asm.GetManifestResourceNames()
        For i As Integer = 0 To resourceNames.Length - 1
            ' Matching is ordinal and case-insensitive, and the first match wins.
            If String.Compare(resourceName, resourceNames(i), StringComparison.OrdinalIgnoreCase) = 0 Then
                Using resourceReader As IO.StreamReader = New IO.StreamReader(asm.GetManifestResourceStream(resourceNames(i)))
                    If resourceReader IsNot Nothing Then
                        Return resourceReader.ReadToEnd()
                    End If
                End Using
            End If
        Next i
        Return Nothing
    End Function

#End Region

End Class
