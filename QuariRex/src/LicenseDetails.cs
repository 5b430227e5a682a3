using System;
using Microsoft.VisualBasic.CompilerServices;
using Microsoft.Win32;
using Microsoft.VisualBasic;

namespace QuariRex
{
	public class LicenseDetails
	{
		private const string COMPANY_NAME_NODE = @"Software\RalvoNex\";
		private const string REGISTRATION_NODE = @"\Registration";
		private const string EMAIL_KEY = "RegisteredEmail";
		private const string REGISTRATION_KEY = "RegisteredKey";

		#region License Details Structure

		//Used to pass account details back and forth to multiple procs
		public struct License
		{
			public string sRegistrationKey;
			public string sEmailAddress;
		}

		#endregion

		#region License Version Storage

		public enum enumLicenseVersion
		{
			RETAIL_VERSION = 1,
			TERMINAL_SERVER_VERSION = 2,
			ENTERPRISE_VERSION = 3
		}
		#endregion

		#region Licence Detail Accessors

		//Get the License details for the passed application
		public bool GetLicenseDetails(string psAppName, enumLicenseVersion piLicenseType, ref License pLD)
		{

			bool boolResult = false;

			//Get a pointer to the registry key
			RegistryKey oRegistryKey = GetKey(psAppName, piLicenseType);

			//If we are checking for an enterprise system, there are no registry values to read, return true
			boolResult = false;
			if (piLicenseType == enumLicenseVersion.ENTERPRISE_VERSION)
			{
				boolResult = true;
				return boolResult;
			}
			if (Information.IsNothing(oRegistryKey))
			{
				return boolResult;
			}

			//Store the email address and registration key
			string sEmail = Conversions.ToString(oRegistryKey.GetValue(EMAIL_KEY));
			string sRegistration = Conversions.ToString(oRegistryKey.GetValue(REGISTRATION_KEY));

			//Make sure there are values
			if (!Information.IsNothing(sRegistration) & !Information.IsNothing(sEmail) & !Information.IsNothing(sRegistration))
			{
				//Copy the values over to the structure
				pLD.sEmailAddress = sEmail;
				pLD.sRegistrationKey = sRegistration;
				boolResult = true;
			}

			return boolResult;

		}
		#endregion

		#region Set Licence Details
		//Set the Licence Details
		public bool WriteLicenseDetails(string psAppName, enumLicenseVersion piLicenseVersion, License pLicense)
		{
			bool boolResult = false;
			//Get a pointer to the registry key
			RegistryKey oRegistryKey = GetKey(psAppName, piLicenseVersion, true);

			boolResult = false;
			if (piLicenseVersion == enumLicenseVersion.ENTERPRISE_VERSION)
			{
				//Enterprise systems have to be set manually, return true
				boolResult = true;
				return boolResult;
			}
			if (Information.IsNothing(oRegistryKey))
			{
				return boolResult;
			}

			//Set the values
			oRegistryKey.SetValue(EMAIL_KEY, pLicense.sEmailAddress);
			oRegistryKey.SetValue(REGISTRATION_KEY, pLicense.sRegistrationKey);
			boolResult = true;

			return boolResult;
		}
		#endregion

		#region Private Functions

		//Get a pointer to the registry key
		private RegistryKey GetKey(string psAppName, enumLicenseVersion piLicenseVersion, bool pbWrite = false)
		{
			//Get the license node
			string sRegistryKey = (COMPANY_NAME_NODE + psAppName + REGISTRATION_NODE);
			if (piLicenseVersion == enumLicenseVersion.RETAIL_VERSION)
			{
				//Get a pointer to the registry key
				return Registry.CurrentUser.CreateSubKey(sRegistryKey);
				//Non-terminal server version
			}
			else
			{
				//Enterprise Version or Terminal Server Version
				//Get a pointer to the registry key
				return Registry.LocalMachine.OpenSubKey(sRegistryKey, pbWrite);
			}
		}
		#endregion

	}
}
