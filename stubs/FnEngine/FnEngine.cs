// Stand-in for the OCR engine's server (what FnEngineLib.FnEngineClass creates), outside code that
// can't be had here. It is registered under the ProgId "FnEngineLib.FnEngine", which FnEngineLib's
// EngineServerAttribute hands FnEngineClass's calls to, and holds only the members that Container
// (frmWizard CreateOCR) and BelmeTec call. Recognition is real, by Debian's tesseract-ocr program:
// AnalyzeRecognize reads ImageFileName (appending to the pages read before when AppendToEnd is
// set), Export writes the text as RTF, text or CSV in the requested encoding, or as HTML (hOCR),
// ExportToPDF writes a searchable PDF, ClearImage forgets the pages. The spreadsheet (BIFF) and
// dBase formats are not written.
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;
using System.Text;
using FnEngineLib;

namespace FnEngine
{
    [ProgId("FnEngineLib.FnEngine")]
    public class OcrEngine
    {
        /// <summary>
        /// tesseract's language for each RECOGNITION_LANGUAGE value, by value; "-" has none.
        /// </summary>
        private static readonly string[] Languages = ("sqi afr eus bre bul bel cat - hrv ces dan eng nld nld eng est - fin fra deu deu ell - hun " +
            "isl ind gle ita - lat lav lit mkd mri ron nor nor nor - pol por por - ron rus rus+eng - srp slk slv spa swa swe tgl tat tat " +
            "tur ukr eng eng eng jpn kor chi_sim chi_tra srp_latn fas tha ben hye hin epo fao msa fry - glg cym").Split(' ');

        private readonly List<string> pages = new List<string>();
        private readonly List<string> texts = new List<string>();

        public OcrEngine()
        {
            this.ImageFileName = "";
            this.RecognitionLanguage = RECOGNITION_LANGUAGE.RN_English;
            this.EmptyLineBetweenParagraphs = true;
        }

        public string ImageFileName { get; set; }
        public bool ShowErrorMessages { get; set; }
        public TEXT_TYPE TextType { get; set; }
        public RECOGNITION_LANGUAGE RecognitionLanguage { get; set; }
        public PAGE_LAYOUT_TYPE LayoutType { get; set; }
        public bool EmptyLineBetweenParagraphs { get; set; }
        public bool ScanMultipage { get; set; }
        public bool DetectPageOrientation { get; set; }
        public bool KeepPictures { get; set; }
        public bool AppendToEnd { get; set; }

        public void AnalyzeRecognize()
        {
            if (!File.Exists(this.ImageFileName))
                throw new FileNotFoundException("No image to recognise.", this.ImageFileName);
            string text = Tesseract(this.ImageFileName, "stdout", "");
            if (!this.EmptyLineBetweenParagraphs)
                text = string.Join("\n", text.Split('\n').Where(line => line.Trim().Length > 0)) + "\n";
            if (!this.AppendToEnd)
                this.ClearImage();
            this.pages.Add(this.ImageFileName);
            this.texts.Add(text.TrimEnd('\f'));
        }

        public void ClearImage()
        {
            this.pages.Clear();
            this.texts.Clear();
        }

        public void Export(string fileName, EXPORT_FILE_FORMAT format)
        {
            string[] lines = string.Concat(this.texts).Replace("\f", "").TrimEnd('\n').Split('\n');
            switch (format) {
                case EXPORT_FILE_FORMAT.EFF_RTF:
                    File.WriteAllText(fileName, Rtf(lines), Encoding.ASCII);
                    break;
                case EXPORT_FILE_FORMAT.EFF_TEXT_WIN: case EXPORT_FILE_FORMAT.EFF_TEXT_DOS: case EXPORT_FILE_FORMAT.EFF_TEXT_UNICODE:
                    File.WriteAllText(fileName, string.Join("\r\n", lines) + "\r\n", TextEncoding((int)format));
                    break;
                case EXPORT_FILE_FORMAT.EFF_CSV: case EXPORT_FILE_FORMAT.EFF_CSV_DOS: case EXPORT_FILE_FORMAT.EFF_CSV_UNICODE:
                    File.WriteAllText(fileName, string.Join("\r\n", lines.Select(line => "\"" + line.Replace("\"", "\"\"") + "\"")) + "\r\n", TextEncoding((int)format - 4));
                    break;
                case EXPORT_FILE_FORMAT.EFF_HTML:
                    this.ExportPages(fileName, "hocr");
                    break;
                default:
                    throw new NotSupportedException("The OCR engine stand-in does not write " + format + ".");
            }
        }

        public void ExportToPDF(string fileName)
        {
            this.ExportPages(fileName, "pdf");
        }

        /// <summary>
        /// 1 is Windows text, 2 DOS text, 3 Unicode.
        /// </summary>
        private static Encoding TextEncoding(int kind)
        {
            return kind == 1 ? Encoding.GetEncoding(1252) : kind == 2 ? Encoding.GetEncoding(437) : Encoding.Unicode;
        }

        private static string Rtf(string[] lines)
        {
            StringBuilder rtf = new StringBuilder(@"{\rtf1\ansi\deff0{\fonttbl{\f0 Times New Roman;}}\f0\fs24" + "\n");
            foreach (string line in lines) {
                foreach (char c in line) {
                    if (c == '\\' || c == '{' || c == '}') rtf.Append('\\').Append(c);
                    else if (c > 127) rtf.Append(@"\u").Append((int)(short)c).Append('?');
                    else rtf.Append(c);
                }
                rtf.Append("\\par\n");
            }
            return rtf.Append('}').ToString();
        }

        /// <summary>
        /// Recognises every page again with tesseract's renderer for config (hocr or pdf) and
        /// moves its output to fileName.
        /// </summary>
        private void ExportPages(string fileName, string config)
        {
            if (this.pages.Count == 0)
                throw new InvalidOperationException("No image has been recognised.");
            string outBase = Path.Combine(Path.GetTempPath(), "ocr" + Guid.NewGuid().ToString("N"));
            string list = outBase + ".list";
            File.WriteAllLines(list, this.pages);
            try {
                Tesseract(list, outBase, config);
                if (File.Exists(fileName)) File.Delete(fileName);
                File.Move(outBase + "." + config, fileName);
            }
            finally {
                File.Delete(list);
            }
        }

        private string Tesseract(string input, string output, string config)
        {
            string language = Languages.ElementAtOrDefault((int)this.RecognitionLanguage) ?? "-";
            if (language == "-")
                throw new NotSupportedException("tesseract has no language for " + this.RecognitionLanguage + ".");
            int psm = this.DetectPageOrientation ? 1 : this.LayoutType == PAGE_LAYOUT_TYPE.PLT_SINGLE_COLUMN ? 4 : 3;
            ProcessStartInfo info = new ProcessStartInfo("tesseract", string.Format("\"{0}\" \"{1}\" -l {2} --psm {3} {4}", input, output, language, psm, config));
            info.UseShellExecute = false;
            info.RedirectStandardOutput = true;
            info.RedirectStandardError = true;
            info.StandardOutputEncoding = Encoding.UTF8;
            // tesseract's OpenMP threads spin for a long time on a busy machine; one is enough here.
            info.EnvironmentVariables["OMP_THREAD_LIMIT"] = "1";
            using (Process tesseract = Process.Start(info)) {
                StringBuilder errors = new StringBuilder();
                tesseract.ErrorDataReceived += (sender, e) => errors.AppendLine(e.Data);
                tesseract.BeginErrorReadLine();
                string text = tesseract.StandardOutput.ReadToEnd();
                tesseract.WaitForExit();
                if (tesseract.ExitCode != 0)
                    throw new IOException("tesseract failed on " + input + ": " + errors);
                return text;
            }
        }
    }
}
