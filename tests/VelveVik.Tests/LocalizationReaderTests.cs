/*
 * Writes a small sectioned text file, reads it through FTLocalizationReader, and pins down the
 * lookup rules the reader must keep, then checks the empty-file and absent-file cases.
 */
using System.IO;
using JaldaRel.Utils.Localization;
using Xunit;

namespace VelveVik.Tests
{
    public class LocalizationReaderTests
    {
        [Fact]
        public void ReaderRules()
        {
            string file = Path.GetTempFileName();
            // Expected rules: section and key names match ignoring case, keys and values are
            // trimmed, and a key may hold '=' because the value follows the last one; \n becomes a
            // line break and \t a space, the first duplicate key wins, quotes are kept and
            // anything absent gives <------>.
            File.WriteAllText(file, "[frmOptions]\n Caption = Options \nA=b=c\nTwo=line1\\nline2\\tend\nCaption=second\n[Other]\nCaption=\"Quoted\"\n");
            var reader = new FTLocalizationReader(file);
            Assert.Equal("Options", reader.GetString("FRMOPTIONS", "caption"));
            Assert.Equal("c", reader.GetString("frmOptions", "A=b"));
            Assert.Equal("line1" + System.Environment.NewLine + "line2 end", reader.GetString("frmOptions", "Two"));
            Assert.Equal("\"Quoted\"", reader.GetString("Other", "Caption"));
            Assert.Equal("<------>", reader.GetString("frmOptions", "Missing"));

            File.WriteAllText(file, "");
            Assert.Equal("<------>", new FTLocalizationReader(file).GetString("frmOptions", "Caption"));
            File.Delete(file);
            Assert.Throws<FileNotFoundException>(() => new FTLocalizationReader(file));
        }
    }
}
