/*
 * Loads a sectioned key=value language file into a table once, in the constructor, and then serves
 * lookups from it. Keys are stored as lowercased "section\key", so GetString matches section and
 * key without regard to case.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Text.RegularExpressions;

namespace JaldaRel.Utils.Localization
{
    /*
     * Reads a language file of sections and keys, such as:
     *     [UI]
     *     VN_ADMIN_NAME_CLASS_COMBOBOX_TITLE="Lop"
     */
    public class FTLocalizationReader
    {
        /// <summary>
        /// Maps "section\key" (both trimmed and lowercased) to the trimmed value text, with any
        /// quotes kept.
        /// </summary>
        readonly Dictionary<string, string> _localTexts = new Dictionary<string, string>();

        /// <param name="languageFilePath">File name of language reference</param>
        public FTLocalizationReader(string languageFilePath)
        {
            if (!File.Exists(languageFilePath))
            {
                throw new FileNotFoundException();
            }

            using (StreamReader streamReader = new StreamReader(languageFilePath, true))
            {
                // Lines before the first header fall under this empty section, giving keys such as
                // "\title".
                string sectionName = "";
                while (!streamReader.EndOfStream)
                {
                    string line = streamReader.ReadLine();

                    Regex reSection = new Regex(@"^\[(.*)\]", RegexOptions.Singleline);
                    if (line != null)
                    {
                        if (reSection.IsMatch(line))
                        {
                            // The greedy group captures up to the last ']' on the line; its spaces
                            // are trimmed later, when the key is built.
                            sectionName = reSection.Match(line).Groups[1].ToString();
                        }
                        else
                        {
                            // The greedy first group splits at the last '=', so "a=b=c" gives key
                            // "a=b" and value "c".
                            Regex reKeyValue = new Regex(@"^(.*)=(.*)$");
                            if (reKeyValue.IsMatch(line))
                            {
                                var keyName = reKeyValue.Match(line).Groups[1].ToString().Trim();
                                var keyValue = reKeyValue.Match(line).Groups[2].ToString().Trim();

                                try
                                {
                                    // Add throws on a repeated key, so the first value read is
                                    // kept and later ones are dropped.
                                    _localTexts.Add(sectionName.ToLower().Trim() + "\\" + keyName.ToLower().Trim(), keyValue);
                                }
                                catch
                                {
                                    // ignored
                                }
                            }
                        }
                    }
                }
            }
        }

        public string GetString(string sectionName, string keyName)
        {
            if (_localTexts.Count == 0)
            {
                return "<------>";
            }
            else
            {
                string lsText = "";

                // Arguments are lowercased but not trimmed, so padded names miss and get the
                // placeholder.
                if (_localTexts.TryGetValue(sectionName.ToLower() + "\\" + keyName.ToLower(), out lsText))
                {
                    // The two-character sequences \t and \n in the file become a space and a line
                    // break.
                    lsText = lsText.Replace(@"\t", " ");
                    lsText = lsText.Replace(@"\n", Environment.NewLine);
                 
                    return lsText;
                }
                else
                {
                    return "<------>";
                }
            }
        }
    }
}
