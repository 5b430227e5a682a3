/*
 * Unit tests for the licensing code. The first class checks key validation, status codes and trial
 * days left against the install date. The second writes retail details to the current user's
 * registry and reads them back. It also checks that enterprise calls report success while leaving
 * the key null and adding no machine-wide key.
 */
using System;
using System.IO;
using Microsoft.Win32;
using Xunit;

namespace QuariRex.Tests
{
	public class LicenseFunctionsTests
	{
		/// <summary>
		/// xUnit builds a new class instance for each test, so this object carries no state from
		/// one test to the next.
		/// </summary>
		private readonly LicenseFunctions functions = new LicenseFunctions();

		// Keys that the rules refuse: no valid key is made here.
		[Theory]
		[InlineData("123456789", LicenseFunctions.enumValidationStatus.INVALID_FORMAT)]
		[InlineData("12a-456789", LicenseFunctions.enumValidationStatus.INVALID_FORMAT)]
		[InlineData("123-456781", LicenseFunctions.enumValidationStatus.INVALID_NUMBER)]
		public void ValidateLicenseRefusesWrongFormatAndWrongCheckSum(string key, LicenseFunctions.enumValidationStatus expected)
		{
			// The expected enum value is cast so it can be compared with the int that
			// ValidateLicense returns.
			Assert.Equal((int)expected, functions.ValidateLicense("user@mail.example", key));
		}

		[Fact]
		public void GetLicenseStatusFollowsTheKeyAndTheDaysPassed()
		{
			// The install date is the creation time of the library's folder.
			string folder = Path.GetDirectoryName(typeof(LicenseFunctions).Assembly.Location);
			// Days truncates the span to whole days, so a folder created 13.9 days ago gives 13.
			int daysPassed = (DateTime.Now - File.GetCreationTime(folder)).Days;
			var refused = new LicenseDetails.License { sEmailAddress = "user@mail.example", sRegistrationKey = "123-456781" };

			Assert.Equal(0, functions.GetLicenseStatus(LicenseFunctions.enumLicenseStatuses.TRIAL_EXPIRED));
			// With an empty license, the real day count gives 2 and one day fewer gives 3, so the
			// result changes with the day count passed in.
			Assert.Equal(2, functions.GetLicenseStatus(LicenseFunctions.enumLicenseStatuses.VALID_LICENSE, default(LicenseDetails.License), daysPassed));
			Assert.Equal(3, functions.GetLicenseStatus(LicenseFunctions.enumLicenseStatuses.VALID_LICENSE, default(LicenseDetails.License), daysPassed - 1));
			// A key whose check sum fails gives 2 for the real day count, the same result as an
			// empty license.
			Assert.Equal(2, functions.GetLicenseStatus(LicenseFunctions.enumLicenseStatuses.VALID_LICENSE, refused, daysPassed));
			// With 14 trial days and a folder created 3 days ago, the expected days left are 11.
			Assert.Equal(14 - daysPassed, functions.GetTrialDaysLeft(14));
		}
	}

	public class LicenseDetailsTests
	{
		private const string APP = "QuariRexTests";

		[Fact]
		public void RetailDetailsRoundTripThroughTheUsersRegistry()
		{
			var details = new LicenseDetails();
			var written = new LicenseDetails.License { sEmailAddress = "user@mail.example", sRegistrationKey = "123-456781" };
			var read = new LicenseDetails.License();
			try
			{
				// The details must be absent before the write, so a key already in the user's
				// registry makes this assertion fail.
				Assert.False(details.GetLicenseDetails(APP, LicenseDetails.enumLicenseVersion.RETAIL_VERSION, ref read));
				Assert.True(details.WriteLicenseDetails(APP, LicenseDetails.enumLicenseVersion.RETAIL_VERSION, written));
				Assert.True(details.GetLicenseDetails(APP, LicenseDetails.enumLicenseVersion.RETAIL_VERSION, ref read));
				Assert.Equal(written, read);
			}
			finally
			{
				// Passing false skips the delete quietly when the key is missing, so the cleanup
				// does not throw.
				Registry.CurrentUser.DeleteSubKeyTree(@"Software\RalvoNex\" + APP, false);
			}
		}

		[Fact]
		public void EnterpriseDetailsAreSetByAnAdministratorAndNeverRead()
		{
			var details = new LicenseDetails();
			var read = new LicenseDetails.License();
			// Both enterprise calls report success, yet the key read stays null and no key for the
			// test name appears under the local machine hive.
			Assert.True(details.GetLicenseDetails(APP, LicenseDetails.enumLicenseVersion.ENTERPRISE_VERSION, ref read));
			Assert.True(details.WriteLicenseDetails(APP, LicenseDetails.enumLicenseVersion.ENTERPRISE_VERSION, read));
			Assert.Null(read.sRegistrationKey);
			Assert.Null(Registry.LocalMachine.OpenSubKey(@"Software\RalvoNex\" + APP));
		}
	}
}
