Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Friend Class MiroViaInStrings

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        Friend Sub New()
            MyBase.New()
        End Sub

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("MiroVia.MiroViaInStrings", GetType(MiroViaInStrings).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        '''<summary>
        '''  Looks up a localized string similar to There was an issue while trying to write the registration information to the registry. Cannot proceed.
        '''</summary>
        Friend Shared ReadOnly Property LicenseInfo_CannotWriteToRegistry() As String
            Get
                Return ResourceManager.GetString("LicenseInfo_CannotWriteToRegistry", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to RalvoNex ZoomIn
        '''</summary>
        Friend Shared ReadOnly Property LicenseInfo_DialogTitle() As String
            Get
                Return ResourceManager.GetString("LicenseInfo_DialogTitle", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Registration information for RalvoNex ZoomIn
        '''</summary>
        Friend Shared ReadOnly Property LicenseInfo_Header() As String
            Get
                Return ResourceManager.GetString("LicenseInfo_Header", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to There was an issue while trying to register the license information. Please check the license key and try again.
        '''</summary>
        Friend Shared ReadOnly Property LicenseInfo_InvalidRegistration() As String
            Get
                Return ResourceManager.GetString("LicenseInfo_InvalidRegistration", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Email address is a required field
        '''</summary>
        Friend Shared ReadOnly Property LicenseInfo_MissingEmailAddress() As String
            Get
                Return ResourceManager.GetString("LicenseInfo_MissingEmailAddress", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Name is a required field
        '''</summary>
        Friend Shared ReadOnly Property LicenseInfo_MissingName() As String
            Get
                Return ResourceManager.GetString("LicenseInfo_MissingName", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Registration key is a required field
        '''</summary>
        Friend Shared ReadOnly Property LicenseInfo_MissingRegistrationKey() As String
            Get
                Return ResourceManager.GetString("LicenseInfo_MissingRegistrationKey", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to License information successfully accepted.
        '''</summary>
        Friend Shared ReadOnly Property LicenseInfo_SuccessfulRegistration() As String
            Get
                Return ResourceManager.GetString("LicenseInfo_SuccessfulRegistration", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Information about you:
        '''</summary>
        Friend Shared ReadOnly Property LicenseInfo_TrialLabel() As String
            Get
                Return ResourceManager.GetString("LicenseInfo_TrialLabel", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Trial has expired. Please enter your license information to proceed:
        '''</summary>
        Friend Shared ReadOnly Property LicenseInfo_TrialLabel_Expired() As String
            Get
                Return ResourceManager.GetString("LicenseInfo_TrialLabel_Expired", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to This is a 30 day trial version of the software. To continue using RalvoNex ZoomIn, please enter your name, email address and license key to continue:
        '''</summary>
        Friend Shared ReadOnly Property LicenseInfo_TrialText() As String
            Get
                Return ResourceManager.GetString("LicenseInfo_TrialText", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Thank you for using this software. It has expired and you will no longer be able to use it. Please purchase a registration key to re-enable the software.
        '''</summary>
        Friend Shared ReadOnly Property LicenseInfo_TrialText_Expired() As String
            Get
                Return ResourceManager.GetString("LicenseInfo_TrialText_Expired", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Quickly change the zoom setting and save it permanently for all the Outlook windows.
        '''
        ''RalvoNex ZoomIn Enterprise version is also available.
        ''RalvoNex ZoomIn Enterprise allows admistrators to set the zoom setting for all users in an organization centrally.
        '''</summary>
        Friend Shared ReadOnly Property LicenseInfo_ZoomInDescription() As String
            Get
                Return ResourceManager.GetString("LicenseInfo_ZoomInDescription", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to The ZoomIn trial period has expired. Please pick up a license.
        '''  </summary>
        Friend Shared ReadOnly Property ReadEmailRibbon_ExpiredTrial() As String
            Get
                Return ResourceManager.GetString("ReadEmailRibbon_ExpiredTrial", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Purchase a license now.
        '''  </summary>
        Friend Shared ReadOnly Property ReadEmailRibbon_PurchaseLicense() As String
            Get
                Return ResourceManager.GetString("ReadEmailRibbon_PurchaseLicense", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to RalvoNex ZoomIn is trialware and will expire in {0} days..
        '''  </summary>
        Friend Shared ReadOnly Property ReadEmailRibbon_TrialMessage() As String
            Get
                Return ResourceManager.GetString("ReadEmailRibbon_TrialMessage", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to RalvoNex ZoomIn
        '''  </summary>
        Friend Shared ReadOnly Property RalvoNexZooom_MessageBoxTitle() As String
            Get
                Return ResourceManager.GetString("RalvoNexZooom_MessageBoxTitle", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
