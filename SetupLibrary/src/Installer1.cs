using System;
using System.Collections;
using System.Collections.Specialized;
using System.Configuration.Install;
using System.Linq;
using Microsoft.Win32;
using System.IO;
using System.Security.Permissions;

namespace SetupLibrary {
	[System.ComponentModel.RunInstaller(true)]
	public partial class Installer1 : Installer {
		public Installer1() {
			InitializeComponent();
		}
		public override void Install(IDictionary statesaver) {
			Object regValue;
			String s;
			StringCollection destLocns = new StringCollection();

			base.Install(statesaver);
			///////////
			// Decide where to install:
			// Install into the VS 9.0 Wizards folder first, the VC Express 9.0 Wizards folder
			// second, and the Wizards folder under My Documents only if neither was found.
			regValue = Registry.GetValue(
						"HKEY_CURRENT_USER\\Software\\Microsoft\\VisualStudio\\9.0",
						"VisualStudioLocation",
						null);
			if (regValue != null) {
				s = regValue.ToString() + "\\Wizards";
				destLocns.Add(s);
			}
			regValue = Registry.GetValue(
						"HKEY_CURRENT_USER\\Software\\Microsoft\\VCExpress\\9.0",
						"VisualStudioLocation",
						null);
			if (regValue != null) {
				s = regValue.ToString() + "\\Wizards";
				// When both keys give the same folder, it is listed once so the files are not
				// copied twice.
				if (destLocns.IndexOf(s) < 0) {
					destLocns.Add(s);
				}
			}
			// The documents folder is used only when neither registry value exists.
			if (destLocns.Count == 0) {
				s = Environment.GetFolderPath(Environment.SpecialFolder.Personal);
				s += "\\Wizards";
				destLocns.Add(s);
			}
			///////////
			// Fill the install location into the .vsz and default.js templates.
			///////////
			string installDir;
			installDir = Context.Parameters["TARGETDIR"];
			// This must run before the copy loop, because the loop copies the .vsz that this step
			// generates.
			MangleFileText(installDir, "MachPluginWizard", ".vsz_", ".vsz", false);

			MangleFileText(installDir, "\\Scripts\\1033\\default", ".js_", ".js", true);

			///////////
			// Copy the files from install dir to dest locations:
			string destDir, suffix, installFile, destFile;
			foreach (String dir in destLocns) {
				destDir = dir;
				if (!Directory.Exists(destDir)) {
					Directory.CreateDirectory(destDir);
				}
				destDir += "\\";
				foreach (String suf in new String[] {".ico", ".vsdir", ".vsz"}) {
					suffix = "MachPluginWizard" + suf;
					// The plain concatenation relies on the trailing separator in TARGETDIR.
					installFile = installDir + suffix;
					destFile = destDir + suffix;
					// Overwriting lets a reinstall replace earlier copies.
					File.Copy(installFile, destFile, true);
				}
			}
		}
		public override void Uninstall(IDictionary savedState) {
			base.Uninstall(savedState);
		}
		///////////////////
		// .vsz and .js files are text files that contain the absolute path of the install directory.
		// Read the template file in the install directory, replace [TARGETDIR] with the install
		// location (backslashes doubled if requested), and write the text to the file with the new extension.
		///////////////////
		private void MangleFileText(String installDir, String fileSpec, String fromExt, String toExt,
									Boolean dblBack) {
			String line, installLocation;
			String installFile = installDir + fileSpec + fromExt;
			String destFile = installDir + fileSpec + toExt;
			using (StreamReader rd = File.OpenText(installFile))
			using (StreamWriter wr = File.CreateText(destFile)) {
				// TARGETDIR must end in exactly one separator, which is dropped here; e.g.
				// "C:\Tools\Wiz\" becomes "C:\Tools\Wiz". An empty value throws.
				installLocation = installDir.Substring(0, installDir.Length - 1);
				if (dblBack) {
					// For example, "C:\Tools" becomes "C:\\Tools". Only the script copy gets doubled
					// backslashes.
					installLocation = installLocation.Replace("\\", "\\\\");
				}
				while ((line = rd.ReadLine()) != null) {
					line = line.Replace("[TARGETDIR]",
											installLocation);
					wr.WriteLine(line);
				}
			}
		}
	}
}
