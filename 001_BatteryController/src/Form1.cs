/*
 * Lets an administrator pick one of six radio options and run it with the button, which carries
 * out whichever option is checked. Three options send custom control codes to the battery service
 * through MonitorWrapper and map the result to a message. The other three start the service, open
 * the help file, or open the debug log in Notepad and search it for today's date. Form1_Load finds
 * the service, sets isInstalled and svc, and chooses which options start enabled or checked. The
 * button handler then relies on that state and on the application directory in myLocation.
 */
using System;
using Microsoft.VisualBasic;
using System.Windows.Forms;
using System.ServiceProcess;
using System.IO;

namespace BatteryController
{
	public partial class Form1
	{
		/// <summary>
		/// Set true only in Form1_Load; MonitorThis reads it through the default Form1 instance, so
		/// commands report RC_NOSERVICE until the form has loaded.
		/// </summary>
		public bool isInstalled;
		private ServiceController svc;
		/// <summary>
		/// Application directory where the help file and debug log are looked up.
		/// </summary>
		private string myLocation;

		/// <summary>
		/// All the radio buttons sit in the form's own Controls, so only one can be checked and
		/// only one branch runs per click.
		/// </summary>
		private void ButtonC_Click(System.Object sender, System.EventArgs e)
		{
            if (RadioButton1.Checked)
                SendMonitorCommand(MonitorWrapper.MonitorCode.MON_SETTINGS);
			if (RadioButton2.Checked)
                SendMonitorCommand(MonitorWrapper.MonitorCode.MON_DEFAULTS);
            if (RadioButton3.Checked)
                SendMonitorCommand(MonitorWrapper.MonitorCode.MON_STATUS);
			if (RadioButton4.Checked)
			{
				// Other states, such as StartPending or Paused, fall to the else message instead
				// of attempting a start.
				if (svc.Status == ServiceControllerStatus.Stopped)
				{
					try
					{
						svc.Start();
                        // WaitForStatus throws if the service is not running within 10 seconds, so
                        // a slow start is reported by the catch below as a failure.
                        svc.WaitForStatus(ServiceControllerStatus.Running, new TimeSpan(0, 0, 10));
						resultLabel.Text = "Battery Service started: Status = " + svc.Status.ToString().Trim();
						// Disabling and unchecking the option stops a second start attempt on a
						// service that is already running.
						if (svc.Status.ToString().ToLower().Equals("running"))
						{
							RadioButton4.Enabled = false;
							RadioButton4.Checked = false;
						}
					}
					catch (Exception)
					{
                        resultLabel.Text = "Unable to start Battery Service";
					}
				}
				else
				{
					resultLabel.Text = "Battery Service not stopped - Unable to start.";
				}
			}
			if (RadioButton5.Checked)
			{
                My.MyProject.Application.DoEvents();
                // The full path is stored once so File.Exists and ShowHelp use the same file.
                HelpProvider1.HelpNamespace = myLocation + "\\Battery.chm";
				if (File.Exists(HelpProvider1.HelpNamespace))
				{
					resultLabel.Text = "Command executed successfully.";
					Help.ShowHelp(this, HelpProvider1.HelpNamespace);
				}
				else
				{
					resultLabel.Text = "Help file does not exist.";
				}
			}
			if (RadioButton6.Checked)
			{
                My.MyProject.Application.DoEvents();
                if (File.Exists(myLocation + "\\BatteryDebug.txt"))
				{
					try
					{
						// The result is day, month and four-digit year, in the form the log is
						// searched by.
						string stDate = Strings.Format(DateAndTime.Now, "dd/MM/yyyy").Trim();
						// The trailing space separates Notepad's path from the log path appended
						// in the Shell call.
						string strEditor = Environment.ExpandEnvironmentVariables("%windir%\\System32\\notepad.exe ");
                        // With Wait false, Shell returns at once with Notepad's process ID, which
                        // is needed for waiting and activation below.
                        int nProcessId = Interaction.Shell(strEditor + myLocation + "\\BatteryDebug.Txt", AppWinStyle.NormalFocus, false, -1);
                        stDate = stDate.Replace(" ", "/");
                        // Keystrokes go to whatever window has focus, so Notepad's window must exist
                        // and be activated before the Find shortcut and date are sent.
                        System.Diagnostics.Process.GetProcessById(nProcessId).WaitForInputIdle();
                        Interaction.AppActivate(nProcessId);
                        // Ctrl+F opens Find, the date is typed and Enter searches it, so Notepad
                        // lands on the first match of today's date.
                        My.MyProject.Computer.Keyboard.SendKeys("^f", true);
                        My.MyProject.Computer.Keyboard.SendKeys(stDate, true);
                        My.MyProject.Computer.Keyboard.SendKeys("{ENTER}", true);
                        My.MyProject.Computer.Keyboard.SendKeys("{TAB 4}", true);
                        resultLabel.Text = "Command executed successfully.";
					}
					catch (Exception ex)
					{
                        resultLabel.Text = "System Error 050: " + ex.Message;
					}
				}
				else
				resultLabel.Text = "Battery Log file has not been created.";
			}
		}

        /// <summary>
        /// Each of the four return codes has a case, so every call leaves a message on the label.
        /// </summary>
        private void SendMonitorCommand(MonitorWrapper.MonitorCode cmd)
        {
            switch(MonitorWrapper.MonitorThis(cmd))
            {
                case  MonitorWrapper.MonitorRC.RC_NOSERVICE: resultLabel.Text = "Battery Service not found.";
                break;

                case MonitorWrapper.MonitorRC.RC_SERVICESTOPPED: resultLabel.Text = "Unable to send command - Service stopped." ;
                break;

                case MonitorWrapper.MonitorRC.RC_SUCCESS : resultLabel.Text = "Command executed successfully.";
                break;

                case MonitorWrapper.MonitorRC.RC_SERVICECOMMANDFAIL: resultLabel.Text = "Unable to send command - Command failed.";
                break;
            }
        }

        private void Form1_Load(System.Object sender, System.EventArgs e)
		{
            // The role test is made against the current Windows user.
            if (!My.MyProject.User.IsInRole("administrators"))
            {
                MessageBox.Show("Only Administrator accounts can use this application.", "Battery Controller", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                this.Close();
            }
            this.Icon = global::BatteryController.My.Resources.Resources.Battery_40_e;
            resultLabel.Text = "";
            // svc takes each listed service in turn; after the loop it holds the matching service, or
            // the last one listed if none matched.
            ServiceController[] services = ServiceController.GetServices();
			foreach (ServiceController service in services)
			{
                svc = service;
                if (svc.ServiceName == "UserService")
				{
					isInstalled = true;
					resultLabel.Text = "Battery Service is " + svc.Status.ToString();
					// A running service gets the settings option preselected; a stopped one gets
					// the start option enabled and preselected, so one click starts it.
					if (svc.Status == ServiceControllerStatus.Running)
					{
						RadioButton4.Enabled = false;
						RadioButton1.Checked = true;
                        break;
					}
					else
					{
						RadioButton4.Enabled = true;
						RadioButton4.Checked = true;
                        break;
					}
				}
			}
			// The help option is withdrawn up front when Battery.chm is missing from the
			// application directory.
			if (! File.Exists(myLocation + "\\Battery.chm"))
			{
				RadioButton5.Enabled = false;
				RadioButton5.Checked = false;
			}
            // Tested against svc rather than isInstalled, because svc ends on some other service
            // when the search found no match.
            if (svc.ServiceName != "UserService")
            {
                // Disabling the button here means none of the options can run, including the ones
                // still enabled.
                resultLabel.Text = "Battery Service not installed or Disabled.";
                RadioButton1.Enabled = false;
                RadioButton2.Enabled = false;
                RadioButton4.Enabled = false;
                ButtonC.Enabled = false;
                return;
            }
        }

		/// <summary>
		/// Clears the previous result whenever the pointer enters the button.
		/// </summary>
		private void ButtonC_MouseEnter(System.Object sender, System.EventArgs e)
		{
			resultLabel.Text = "";
		}

		private void PictureBox1_MouseHover(System.Object sender, System.EventArgs e)
		{
			// BatteryLifePercent is a fraction from 0 to 1, so 0.85 becomes "85%".
			String strLifeleft = (System.Windows.Forms.SystemInformation.PowerStatus.BatteryLifePercent * 100f).ToString() + "%";
            ToolTip1.SetToolTip(PictureBox1, "Battery Charge: " + strLifeleft);
		}
	}
}
