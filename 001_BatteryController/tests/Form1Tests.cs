/*
 * Tests the main form end to end against the file-backed service controller. Each test points
 * SERVICES_DIR at its own temporary folder and installs services there as subfolders holding a
 * status file. It then reopens the default Form1 so that Load reads that state, and clicks ButtonC
 * with a radio option checked. Finally it checks resultLabel and the files the controller writes,
 * and Dispose deletes the folder.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Threading;
using BatteryController.My;
using Xunit;

namespace BatteryController.Tests
{
	/// <summary>Runs each job through the default Form1 as the program does, against the service stand-in.</summary>
	public class Form1Tests : IDisposable
	{
		/// <summary>
		/// xUnit makes one instance per test, so the GUID gives each test a separate folder.
		/// </summary>
		private readonly string services = Path.Combine(Path.GetTempPath(), "battery-tests-" + Guid.NewGuid().ToString("N"));

		public Form1Tests()
		{
			Environment.SetEnvironmentVariable("SERVICES_DIR", services);
		}

		public void Dispose()
		{
			// The recursive delete also removes the notepad script and the handed file written
			// under this folder.
			Directory.Delete(services, true);
		}

		private void Install(string name, string status)
		{
			// Calling this again for the same name overwrites the status, which is how a test
			// changes a service's state between opens.
			Directory.CreateDirectory(Path.Combine(services, name));
			File.WriteAllText(Path.Combine(services, name, "status"), status);
		}

		private string UserServiceFile(string name)
		{
			// Trim drops the trailing newline the controller writes after each status or command.
			return File.ReadAllText(Path.Combine(services, "UserService", name)).Trim();
		}

		/// <summary>Opens a fresh default Form1, so its Load runs against the services installed now.</summary>
		private static Form1 Open()
		{
			MyProject.Forms.Form1.Close();
			Form1 form = MyProject.Forms.Form1;
			// Showing the form raises Load, so the new form reads the services installed before
			// this call.
			form.Show();
			return form;
		}

		[Fact]
		public void LoadShowsTheServiceState()
		{
			Install("Spooler", "Running");
			Form1 form = Open();
			// Only Spooler is installed, so no UserService is found and ButtonC is left disabled.
			Assert.Equal("Battery Service not installed or Disabled.", form.resultLabel.Text);
			Assert.False(form.ButtonC.Enabled);

			Install("UserService", "Stopped");
			form = Open();
			Assert.Equal("Battery Service is Stopped", form.resultLabel.Text);
			// A stopped service leaves RadioButton4 checked, while a running one checks
			// RadioButton1 and disables RadioButton4.
			Assert.True(form.RadioButton4.Checked);

			Install("UserService", "Running");
			form = Open();
			Assert.Equal("Battery Service is Running", form.resultLabel.Text);
			Assert.True(form.RadioButton1.Checked);
			Assert.False(form.RadioButton4.Enabled);
		}

		[Fact]
		public void CustomCommandsReachTheRunningServiceOnly()
		{
			Install("UserService", "Running");
			Form1 form = Open();
			foreach (var option in new[] { form.RadioButton1, form.RadioButton2, form.RadioButton3 })
			{
				option.Checked = true;
				form.ButtonC.PerformClick();
				Assert.Equal("Command executed successfully.", form.resultLabel.Text);
			}
			// Checking the three options in turn sends 128, 129 and 130, each appended as one line
			// to the commands file.
			Assert.Equal("128" + Environment.NewLine + "129" + Environment.NewLine + "130", UserServiceFile("commands"));

			Install("UserService", "Stopped");
			// The form is not reopened, so the test expects the status to be read again at click
			// time.
			form.RadioButton1.Checked = true;
			form.ButtonC.PerformClick();
			Assert.Equal("Unable to send command - Service stopped.", form.resultLabel.Text);
		}

		[Fact]
		public void StartServiceStartsTheStoppedService()
		{
			Install("UserService", "Stopped");
			Form1 form = Open();
			// With the service stopped, ButtonC starts it, and the controller writes Running to
			// the status file.
			form.ButtonC.PerformClick();
			Assert.Equal("Battery Service started: Status = Running", form.resultLabel.Text);
			Assert.Equal("Running", UserServiceFile("status"));
			Assert.False(form.RadioButton4.Enabled);
		}

		[Fact]
		public void HelpOpensBatteryChmAndIsDisabledWithoutIt()
		{
			Install("UserService", "Running");
			Environment.SetEnvironmentVariable("MONO_HELP_VIEWER", "true");
			Form1 form = Open();
			form.RadioButton5.Checked = true;
			form.ButtonC.PerformClick();
			Assert.Equal("Command executed successfully.", form.resultLabel.Text);

			// Battery.chm must sit in the application folder. Moving it away before reopening
			// shows that Load disables RadioButton5, and finally puts the file back for later
			// tests.
			string chm = Path.Combine(MyProject.Application.Info.DirectoryPath, "Battery.chm");
			File.Move(chm, chm + ".away");
			try
			{
				Assert.False(Open().RadioButton5.Enabled);
			}
			finally
			{
				File.Move(chm + ".away", chm);
			}
		}

		[Fact]
		public void ShowLogFileHandsTheLogToNotepad()
		{
			Install("UserService", "Running");
			string log = Path.Combine(MyProject.Application.Info.DirectoryPath, "BatteryDebug.txt");
			File.Delete(log);
			Form1 form = Open();
			form.RadioButton6.Checked = true;
			form.ButtonC.PerformClick();
			// With no log file present, the click only reports that and starts nothing.
			Assert.Equal("Battery Log file has not been created.", form.resultLabel.Text);

			// Notepad stand-in for the test: records the path it is given.
			string windir = Path.Combine(services, "windows");
			string handed = Path.Combine(services, "handed");
			Directory.CreateDirectory(Path.Combine(windir, "System32"));
			// A shell script named notepad.exe under windir/System32 writes its arguments to
			// handed, and the form is expected to find it through the windir variable.
			File.WriteAllText(Path.Combine(windir, "System32", "notepad.exe"), "#!/bin/sh\necho \"$*\" > " + handed + "\n");
			Process.Start("chmod", "+x " + Path.Combine(windir, "System32", "notepad.exe")).WaitForExit();
			Environment.SetEnvironmentVariable("windir", windir);
			File.WriteAllText(log, DateTime.Now.ToString("dd/MM/yyyy") + " started" + Environment.NewLine);
			try
			{
				form.ButtonC.PerformClick();
				Assert.Equal("Command executed successfully.", form.resultLabel.Text);
				// Polls at most 50 times 100 ms, about five seconds, because the script runs as a
				// separate process.
				for (int i = 0; i < 50 && !File.Exists(handed); i++) Thread.Sleep(100);
				// The path arrives with the extension .Txt and possibly backslashes, so both are
				// normalised before comparing.
				Assert.Equal(log.Replace(".txt", ".Txt"), File.ReadAllText(handed).Trim().Replace('\\', '/'));
			}
			finally
			{
				File.Delete(log);
			}
		}
	}
}
