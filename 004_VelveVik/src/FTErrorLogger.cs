using System;
using System.Windows.Forms;
using System.IO;

namespace VelveVik
{
	class FTErrorLogger
	{
		public static void Log(Exception ex)
		{
			try
			{
				string fileName = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) +
					@"\braveBex\" + MainForm.Title + @"\" + MainForm.Title + "App.err";
				// FileMode.Append creates the file if absent but not its folder; if the
				// braveBex\<Title> directory does not exist, this throws and the catch below shows
				// a message box instead.
				using (FileStream fs = new FileStream(fileName, FileMode.Append, FileAccess.Write))
				using (StreamWriter sw = new StreamWriter(fs))
					sw.WriteLine(DateTime.Now.ToString() + " " + ex.Message + " " + ex.StackTrace);
			}
			catch (Exception e)
			{
				// Any failure to write the log, including a null ex, surfaces here, so logging
				// never throws to the caller.
				MessageBox.Show(e.Message + System.Environment.NewLine + e.StackTrace);
			}
		}

		public static void Crash(Exception ex)
		{
			try
			{
				string fileName = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) +
					@"\braveBex\" + MainForm.Title + @"\" + MainForm.Title + "App.err";
				using (FileStream fs = new FileStream(fileName, FileMode.Append, FileAccess.Write))
				using (StreamWriter sw = new StreamWriter(fs))
					sw.WriteLine(DateTime.Now.ToString() + " CRASH: " + ex.Message + " " + ex.StackTrace);
			}
			catch (Exception e)
			{
				MessageBox.Show(e.Message + System.Environment.NewLine + e.StackTrace);
			}
		}
	}
}
