using System;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System.IO;
using System.Reflection;

namespace QuariRex
{
	public class LicenseFunctions
	{
		private const int iTrialDays = 30;

		#region Validation Status Storage

		public enum enumValidationStatus
		{
			VALID_LICENSE = 0,
			INVALID_FORMAT = 1,
			INVALID_NUMBER = 2
		}
		#endregion

		#region License Status Storage

		public enum enumLicenseStatuses
		{
			VALID_LICENSE = 1,
			VALID_TRIAL = 2,
			TRIAL_EXPIRED = 3
		}

		#endregion

		#region Get Current Status

		public int GetLicenseStatus(enumLicenseStatuses piLicenseVersion, LicenseDetails.License pLD = default(LicenseDetails.License), int piTrialDays = iTrialDays)
		{
			int vGetLicenseStatus = 3;

			//If the License expired, exit with a status of zero
			if (piLicenseVersion == enumLicenseStatuses.TRIAL_EXPIRED)
			{
				return 0;
			}

			//If there is no registration information, return trial or expired based on the number of days installed
			if (Information.IsNothing(pLD) | Operators.CompareString(pLD.sRegistrationKey, "", false) == 0)
			{
				vGetLicenseStatus = CheckTrialStatus(piTrialDays);
				//Otherwise validate the license
			}
			else
			{
				if (ValidateLicense(pLD.sEmailAddress, pLD.sRegistrationKey) != (int)enumValidationStatus.VALID_LICENSE)
				{
					vGetLicenseStatus = CheckTrialStatus(piTrialDays);
				}
				else
				{
					vGetLicenseStatus = 1;
				}
			}

			return vGetLicenseStatus;

		}

		public int GetTrialDaysLeft(int piTrialDays = iTrialDays)
		{
			int vDaysInstalled = GetInstalledDays();
			return checked(piTrialDays - vDaysInstalled);
		}

		private int CheckTrialStatus(int piTrialDays = iTrialDays)
		{
			int vDaysInstalled = GetInstalledDays();
			if (vDaysInstalled > piTrialDays)
			{
				return (int)enumLicenseStatuses.TRIAL_EXPIRED;
			}
			else
			{
				return (int)enumLicenseStatuses.VALID_TRIAL;
			}

		}
		#endregion

		#region Private Functions

		private int GetInstalledDays()
		{
			//Get the path for the current executable
			var vThisAssembly = Assembly.GetExecutingAssembly();
			string vFilePath;
			DateTime vInstallDate;
			TimeSpan vTimeSpan;

			Uri vUri = new Uri(vThisAssembly.CodeBase);
			//get the file path from the URI
			vFilePath = Path.GetDirectoryName(vUri.LocalPath.ToString());

			//Get the creation time for the local path, this is the installation date
			vInstallDate = File.GetCreationTime(vFilePath);

			//Now calculate the number of days installed
			vTimeSpan = DateAndTime.Now - vInstallDate;
			return vTimeSpan.Days;

		}



		//Validate the passed license. This isn't tamperproof but it will stop most people
		public int ValidateLicense(string psEmail, string psRegKey)
		{
			int vValidateLicense = (int)enumValidationStatus.INVALID_FORMAT;

			if (Strings.Len(psRegKey) == 10 & Operators.CompareString(Strings.Mid(psRegKey, 4, 1), "-", false) == 0)
			{
				var NumKey = Strings.Mid(psRegKey, 1, 3) + Strings.Mid(psRegKey, 5);

				if (Versioned.IsNumeric(NumKey))
				{
					int vTotal = 0;

					for (int i = 1; i <= 9; i++)
					{
						vTotal = checked((int)Math.Round((vTotal + Conversions.ToDouble(Strings.Mid(NumKey, i, 1)))));
					}

					if (vTotal % 9 == 0)
					{
						vValidateLicense = (int)enumValidationStatus.VALID_LICENSE;
					}
					else
					{
						vValidateLicense = (int)enumValidationStatus.INVALID_NUMBER;
					}
				}
			}
			return vValidateLicense;
		}
		#endregion

		#region Byte Conversion

		private string ConvertByteToHexString(byte b)
		{
			return b.ToString("X2");
		}
		#endregion

	}
}
