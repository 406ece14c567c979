// Stand-in for JaldaRel.Licensing.Wrapper, the licensing component that can't be had here.
// Only the members 005 and 007 call. It is a trial that never becomes an activation: InitNET records
// the first start of a product in <application data>/JaldaRel.Licensing/<strInternalName>.start, GetRest
// counts the trial days left from that date, Activate always refuses. LogMsg appends to
// <application data>/JaldaRel.Licensing/<strInternalName>.log.
using System;
using System.Globalization;
using System.IO;
using System.Runtime.InteropServices;
using System.Windows.Forms;

namespace JaldaRel.Licensing.Wrapper
{
    public enum eLicMode { eEntireTrial }

    public enum ELogType { LT_ERROR }

    public enum eLogLevel { LC_EXCEPTION_MANAGEMENT }

    // In the numbering of FTActivation.ActivationState (0 activated, 1 trial, 2 expired): frmMailFilter
    // locks its filters while the trial runs and unlocks them when the state reads 0 after Activate.
    public enum ActivationStates { atsINVALID = 0, atsACTIVE = 1 }

    public class CLorlaRelInitParams
    {
        public string strProductName, strProductShortName, strInternalName, strFileDescription, strLanguage,
            strCustIDString, strComments, strLegalCopyright, strProductURL;
        public int nTrialPeriod, lMin_Activated, lMax_Trial;
        public bool bQuet, bCheckDomain;
        public IntPtr hMainIcon, hLogo, hLogoAbout, pfuncOnReport;
        public eLicMode eLicMode;
    }

    public class CLorlaRel
    {
        private delegate string OnReport();

        private CLorlaRelInitParams p = new CLorlaRelInitParams();
        private DateTime? firstStart;

        private static string Folder
        {
            get { return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "JaldaRel.Licensing"); }
        }

        public int InitParams(ref CLorlaRelInitParams prm, string strDllPath)
        {
            if (prm == null) prm = new CLorlaRelInitParams();
            prm.strProductName = prm.strProductShortName = prm.strInternalName = Path.GetFileNameWithoutExtension(strDllPath);
            p = prm;
            return 0;
        }

        public int InitNET(ref CLorlaRelInitParams prm)
        {
            p = prm;
            try
            {
                string file = Path.Combine(Folder, p.strInternalName + ".start");
                Directory.CreateDirectory(Folder);
                if (!File.Exists(file)) File.WriteAllText(file, DateTime.Today.ToString("yyyy-MM-dd"));
                firstStart = DateTime.ParseExact(File.ReadAllText(file).Trim(), "yyyy-MM-dd", CultureInfo.InvariantCulture);
                return 0;
            }
            catch
            {
                return -1;
            }
        }

        // Days of trial left; never 0, which callers read as activated. A start date in the future counts as expired.
        public int GetRest()
        {
            if (firstStart == null) return -1;
            int used = (DateTime.Today - firstStart.Value).Days;
            return used >= 0 && used < p.nTrialPeriod ? p.nTrialPeriod - used : -1;
        }

        public int Activate()
        {
            MessageBox.Show("Activation of " + p.strProductName + " is not available.", p.strProductName);
            return -1;
        }

        public int ShowAbout()
        {
            int rest = GetRest();
            MessageBox.Show(p.strProductName + Environment.NewLine + (rest > 0 ? "Trial version, " + rest + " days left." : "Trial period over, not activated."), p.strProductName);
            return 0;
        }

        public int ShowTrialOver()
        {
            MessageBox.Show("The trial period of " + p.strProductName + " is over; it is not activated.", p.strProductName);
            return 0;
        }

        public void ShowContextHelp(string strTopic)
        {
            MessageBox.Show("Help topic: " + strTopic, p.strProductName + " Help");
        }

        public void ReportProblem()
        {
            if (p.pfuncOnReport == IntPtr.Zero) return;
            // Mono hands back the caller's own delegate for its pointer, so it is invoked without a cast.
            object path = Marshal.GetDelegateForFunctionPointer(p.pfuncOnReport, typeof(OnReport)).DynamicInvoke();
            MessageBox.Show(string.IsNullOrEmpty(path as string) ? "No problem report could be made." : "The problem report is in " + path, p.strProductName);
        }

        public void LogMsg(string strMsg, int n, string strWhere, ELogType type, eLogLevel level)
        {
            Directory.CreateDirectory(Folder);
            File.AppendAllText(Path.Combine(Folder, p.strInternalName + ".log"),
                DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") + "\t" + type + "\t" + level + "\t" + n + "\t" + strWhere + "\t" + strMsg + Environment.NewLine);
        }
    }
}
