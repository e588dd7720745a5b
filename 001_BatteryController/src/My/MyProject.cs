/*
 * Starts the program through the Visual Basic application model: Main runs the shared
 * MyApplication, whose OnCreateMainForm takes the default Form1 from MyProject.Forms, and that
 * property builds a new Form1 whenever the held one is null or disposed.
 */
using System;
using Microsoft.VisualBasic.ApplicationServices;
using Microsoft.VisualBasic.Devices;

namespace BatteryController.My
{
	internal class MyApplication : WindowsFormsApplicationBase
	{
		[STAThread]
		internal static void Main(string[] args)
		{
			MyProject.Application.Run(args);
		}

		protected override void OnCreateMainForm()
		{
			MainForm = MyProject.Forms.Form1;
		}
	}

	internal static class MyProject
	{
		internal static readonly MyApplication Application = new MyApplication();
		internal static readonly Computer Computer = new Computer();
		internal static readonly User User = new User();

		internal static class Forms
		{
			private static Form1 _Form1;

			/// <summary>The default instance of Form1, made anew once the last one is disposed.</summary>
			internal static Form1 Form1
			{
				get
				{
					// A closed main form is disposed, so the next read gives a fresh form whose
					// Load runs again; the tests reopen the form this way.
					if (_Form1 == null || _Form1.IsDisposed)
						_Form1 = new Form1();
					return _Form1;
				}
			}
		}
	}
}
