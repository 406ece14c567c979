/*
 * Entry point: sends unhandled UI and domain exceptions to the crash logger, then runs MainForm's
 * message loop.
 */
using System;
using System.Windows.Forms;

namespace VelveVik
{
	static class Program
	{
		[STAThread]
		static void Main()
		{
			Application.ThreadException += (sender, e) => FTErrorLogger.Crash(e.Exception);
			AppDomain.CurrentDomain.UnhandledException += (sender, e) => FTErrorLogger.Crash(e.ExceptionObject as Exception);
			Application.EnableVisualStyles();
			Application.Run(new MainForm());
		}
	}
}
