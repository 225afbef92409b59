/*
 * Builds an A4-sized ActiveReports document from captioned bitmap panels stacked in the detail
 * section, with a footer showing a logo, version, run date and page numbers. When the report run
 * ends, it asks where to save the result as a PDF. Callers append content through AddBitmapPanel
 * and AddPageBreak, which place controls at the running vertical offset nextTop and grow the
 * detail section to match. The ReportEnd handler shows a save dialog, exports the finished
 * document and raises SaveReportEnded with the chosen path.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using DataDynamics.ActiveReports;
using DataDynamics.ActiveReports.Document;
using TalbeNia.Service;
using TalbeNia.Shared;
using System.IO;
using System.Resources;
using System.Reflection;
using System.Threading;
using Label = DataDynamics.ActiveReports.Label;

namespace TalbeNia.View
{
    public class InstallReport : DataDynamics.ActiveReports.ActiveReport
    {
        private int pictureCount = 0;
        public InstallReport()
        {
  
            //
            // Required for Windows Form Designer support
            //
            InitializeComponent();
            // The footer logo is read from the resources of Shared.dll in the application's
            // startup folder, not from this assembly's own resources.
            Assembly myassembly = Assembly.LoadFrom(Application.StartupPath + @"\Shared.dll");
            ResourceManager rm = new ResourceManager("TalbeNia.Shared.Properties.Resources", myassembly);
            Image _tempImage = (Image)rm.GetObject("QuavilorLogoSimple");

            PageSettings.Margins.Top = 0.001f;
            PageSettings.Margins.Bottom = 0.001f;

            PageSettings.Margins.Left = 0.05f;
            PageSettings.Margins.Right = 0.05f;

            _headerLogo.Image = _tempImage;
            // This appends to whatever text the designer resources already gave the label, so the
            // version follows that prefix.
            _uiVersion.Text += ServiceManager.ConfigService.Version;

            nextTop = 0.001f;
            // This replaces the designer's fixed M/d/yyyy pattern with the current culture's short
            // date and keeps the h:mm time, so a dd/MM/yyyy culture prints the day first.
            reportInfo1.FormatString = "{RunDateTime:" + System.Threading.Thread.CurrentThread.CurrentCulture.DateTimeFormat.ShortDatePattern + " h:mm}";
        }
        /// <summary>
        /// Running vertical position, in inches from the top of the detail section, where the next
        /// added control is placed; only AddBitmapPanel advances it.
        /// </summary>
        float nextTop;

        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
            }
            base.Dispose(disposing);
        }

        #region ActiveReports Designer generated code
        private PageHeader pageHeader;
        private Detail detail;
        private PageFooter pageFooter;
        private DataDynamics.ActiveReports.Export.Pdf.PdfExport pdfExport1;
        private ReportInfo reportInfo1;
        private ReportInfo reportInfo2;
        private Picture _headerLogo;
        private System.Windows.Forms.PictureBox pictureBox1;
        private Label label1;
        private Label _issuedLabel;
        private Label _uiVersion;
        /// <summary>
        /// The detail section starts with only label1, and the header has zero height; every panel
        /// is added later at run time.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(InstallReport));
            this._headerLogo = new DataDynamics.ActiveReports.Picture();
            this.label1 = new DataDynamics.ActiveReports.Label();
            this.reportInfo2 = new DataDynamics.ActiveReports.ReportInfo();
            this.reportInfo1 = new DataDynamics.ActiveReports.ReportInfo();
            this._issuedLabel = new DataDynamics.ActiveReports.Label();
            this.pictureBox1 = new System.Windows.Forms.PictureBox();
            this._uiVersion = new DataDynamics.ActiveReports.Label();
            this.pageHeader = new DataDynamics.ActiveReports.PageHeader();
            this.detail = new DataDynamics.ActiveReports.Detail();
            this.pageFooter = new DataDynamics.ActiveReports.PageFooter();
            this.pdfExport1 = new DataDynamics.ActiveReports.Export.Pdf.PdfExport();
            ((System.ComponentModel.ISupportInitialize)(this._headerLogo)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.label1)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.reportInfo2)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.reportInfo1)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this._issuedLabel)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this._uiVersion)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this)).BeginInit();
            // 
            // _headerLogo
            // 
            resources.ApplyResources(this._headerLogo, "_headerLogo");
            this._headerLogo.ImageData = null;
            this._headerLogo.Name = "_headerLogo";
            this._headerLogo.SizeMode = DataDynamics.ActiveReports.SizeModes.Zoom;
            // 
            // label1
            // 
            resources.ApplyResources(this.label1, "label1");
            this.label1.Name = "label1";
            // 
            // reportInfo2
            // 
            this.reportInfo2.FormatString = "Page {PageNumber} of {PageCount}";
            resources.ApplyResources(this.reportInfo2, "reportInfo2");
            this.reportInfo2.Name = "reportInfo2";
            // 
            // reportInfo1
            // 
            this.reportInfo1.FormatString = "{RunDateTime:M/d/yyyy h:mm}";
            resources.ApplyResources(this.reportInfo1, "reportInfo1");
            this.reportInfo1.Name = "reportInfo1";
            // 
            // _issuedLabel
            // 
            resources.ApplyResources(this._issuedLabel, "_issuedLabel");
            this._issuedLabel.Name = "_issuedLabel";
            // 
            // pictureBox1
            // 
            resources.ApplyResources(this.pictureBox1, "pictureBox1");
            this.pictureBox1.Name = "pictureBox1";
            this.pictureBox1.TabStop = false;
            // 
            // _uiVersion
            // 
            resources.ApplyResources(this._uiVersion, "_uiVersion");
            this._uiVersion.Name = "_uiVersion";
            // 
            // pageHeader
            // 
            this.pageHeader.Height = 0F;
            this.pageHeader.Name = "pageHeader";
            // 
            // detail
            // 
            this.detail.CanShrink = true;
            this.detail.ColumnSpacing = 0F;
            this.detail.Controls.AddRange(new DataDynamics.ActiveReports.ARControl[] {
            this.label1});
            this.detail.Height = 11.35417F;
            this.detail.Name = "detail";
            this.detail.Format += new System.EventHandler(this.detail_Format);
            // 
            // pageFooter
            // 
            this.pageFooter.Controls.AddRange(new DataDynamics.ActiveReports.ARControl[] {
            this.reportInfo2,
            this.reportInfo1,
            this._issuedLabel,
            this._headerLogo,
            this._uiVersion});
            this.pageFooter.Height = 0.344F;
            this.pageFooter.Name = "pageFooter";
            // 
            // InstallReport
            // 
            this.MasterReport = false;
            this.PageSettings.PaperHeight = 11.7F;
            this.PageSettings.PaperWidth = 8.3F;
            this.PrintWidth = 8.3F;
            this.Sections.Add(this.pageHeader);
            this.Sections.Add(this.detail);
            this.Sections.Add(this.pageFooter);
            this.StyleSheet.Add(new DDCssLib.StyleSheetRule("font-family: Arial; font-style: normal; text-decoration: none; font-weight: normal; font" +
                "-size: 10pt; color: Black", "Normal"));
            this.StyleSheet.Add(new DDCssLib.StyleSheetRule("font-size: 16pt; font-weight: bold", "Heading1", "Normal"));
            this.StyleSheet.Add(new DDCssLib.StyleSheetRule("font-family: Times New Roman; font-size: 14pt; font-weight: bold; font-style: itali" +
                "c", "Heading2", "Normal"));
            this.StyleSheet.Add(new DDCssLib.StyleSheetRule("font-size: 13pt; font-weight: bold", "Heading3", "Normal"));
            this.ReportEnd += new System.EventHandler(this.InstallReport_ReportEnd);
            ((System.ComponentModel.ISupportInitialize)(this._headerLogo)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.label1)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.reportInfo2)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.reportInfo1)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this._issuedLabel)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this._uiVersion)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this)).EndInit();

        }
        #endregion

        #region Property
        private EventHandler<StringEventArgs> saveReportEnded;
        /// <summary>
        /// Both accessors use a lock-free retry loop. Each reads the current delegate, builds the
        /// combined or reduced one, and swaps it in only if the field is still unchanged, so
        /// concurrent subscriptions are not lost.
        /// </summary>
        public event EventHandler<StringEventArgs> SaveReportEnded
        {
            add
            {
                EventHandler<StringEventArgs> handler = saveReportEnded;
                EventHandler<StringEventArgs> newHandler;

                do
                {
                    newHandler = handler;
                    EventHandler<StringEventArgs> newEventHandler
                        = (EventHandler<StringEventArgs>)Delegate.Combine(newHandler,
                        value);
                    // CompareExchange returns the value it found, and the loop ends when that
                    // equals the value the new delegate was built from, which means the swap took
                    // effect.
                    EventHandler<StringEventArgs> oldHandler = Interlocked.CompareExchange(ref saveReportEnded,
                    newEventHandler, newHandler);
                    handler = oldHandler;
                }
                while (handler != newHandler);
            }
            remove
            {
                EventHandler<StringEventArgs> handler = saveReportEnded;
                EventHandler<StringEventArgs> newHandler;

                do
                {
                    newHandler = handler;
                    EventHandler<StringEventArgs> newEventHandler
                        = (EventHandler<StringEventArgs>)Delegate.Remove(newHandler,
                        value);
                    EventHandler<StringEventArgs> oldHandler = Interlocked.CompareExchange(ref saveReportEnded,
                    newEventHandler, newHandler);
                    handler = oldHandler;
                }
                while (handler != newHandler);
            }
        }
        #endregion Property
        /// <summary>
        /// Runs after the report has finished generating. A PDF is written and subscribers notified
        /// only when the user confirms the dialog; cancelling writes nothing and raises nothing.
        /// </summary>
        private void InstallReport_ReportEnd(object sender, EventArgs e)
        {

            this.pdfExport1.ImageQuality = DataDynamics.ActiveReports.Export.Pdf.ImageQuality.High;
            SaveFileDialog saveFileDialog = new SaveFileDialog();
            // The working directory is captured here and restored at the end, because browsing in
            // the file dialog can change it.
            string currentDirectory = Directory.GetCurrentDirectory();

            saveFileDialog.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Personal) + @"\S-NET pro2\Report";
            saveFileDialog.Title = "Save File";
            saveFileDialog.Filter = "PDF Files|*.pdf";
            saveFileDialog.FileName = GenerateFileName();

            // The default folder is created before the dialog opens so that the dialog can start
            // in it.
            if (!Directory.Exists(saveFileDialog.InitialDirectory))
            {
                Directory.CreateDirectory(saveFileDialog.InitialDirectory);
            }
            if (DialogResult.OK == saveFileDialog.ShowDialog())
            {
                this.pdfExport1.Export(this.Document, saveFileDialog.FileName);
                if (saveReportEnded != null)
                {
                    saveReportEnded(this, new StringEventArgs(saveFileDialog.FileName));
                }
            }
            Directory.SetCurrentDirectory(currentDirectory);
        }

        /// <summary>
        /// When pageFull is true, a page break goes first and the picture is scaled to a fixed
        /// height of 10.351 in. Otherwise a 0.079 in gap precedes the caption and the picture is
        /// scaled to a fixed width of 8.229 in. In both cases the bitmap's aspect ratio is kept.
        /// </summary>
        internal void AddBitmapPanel(Bitmap panelBitmap, bool pageFull, string label)
        {
            if (pageFull)
            {
                var pageEnd = new PageBreak();
                pageEnd.Location = new PointF(0, nextTop);
                this.detail.Controls.Add(pageEnd);
                nextTop += 0.008f; //A4 is 11.7f
            }
            else
            {
                float labelHeight = 0.079f;
                nextTop += labelHeight;
            }

            Label textLabel = new Label();
            textLabel.Height = 0.2150002f;
            textLabel.HyperLink = null;
            textLabel.Left = 0.137f;
            textLabel.Style = "font-family: Arial Unicode MS; font-size: 12pt; font-weight: bold; text-decoration: underline";
            textLabel.Text = "■ " + label;
            textLabel.Top = nextTop;
            textLabel.Width = 5.427f;
            this.detail.Controls.Add(textLabel);

            nextTop += textLabel.Height;

            float ImageMerginTop = 0.001f;
            nextTop += ImageMerginTop;

            Picture panelPicture = new Picture();

            if (pageFull)
            {
                panelPicture.Height = 10.351f;
                // For an 800×1200 bitmap, the width is 800 × 10.351 / 1200 ≈ 6.90 in.
                panelPicture.Width = panelBitmap.Width * panelPicture.Height / panelBitmap.Height;
            }
            else
            {
                panelPicture.Width = 8.229f;
                // For a 1600×900 bitmap, the height is 900 × 8.229 / 1600 ≈ 4.63 in. The
                // int-by-float product is computed in float, so the result is not truncated.
                panelPicture.Height = panelBitmap.Height * panelPicture.Width / panelBitmap.Width;
            }
            panelPicture.Image = panelBitmap;
            panelPicture.Left = 0.001f;
            panelPicture.Top = nextTop;
            panelPicture.SizeMode = SizeModes.Zoom;

            nextTop += panelPicture.Height;
            this.detail.Controls.Add(panelPicture);

            // The section is stretched to the accumulated offset so that every added control fits
            // inside it.
            this.detail.Height = nextTop;
        }

        /// <summary>
        /// nextTop is not advanced here, so the next panel's caption is placed at the same offset
        /// as this break.
        /// </summary>
        internal void AddPageBreak()
        {
            var pageEnd = new PageBreak();
            pageEnd.Location = new PointF(0, nextTop);
            this.detail.Controls.Add(pageEnd);
        }

        /// <summary>
        /// Builds a name from local time as year.month.day-hour.minute.second, padding each field
        /// after the year to two digits, so a month of 3 becomes "03".
        /// </summary>
        public string GenerateFileName()
        {
            string currentYear = DateTime.Now.Year.ToString();
            string currentMonth = string.Format("{0,2:D2}", DateTime.Now.Month);
            string currentDay = string.Format("{0,2:D2}", DateTime.Now.Day);
            string currentDate = currentYear + "." + currentMonth + "." + currentDay;



            string currentHour = string.Format("{0,2:D2}.{1,2:D2}.{2,2:D2}", DateTime.Now.Hour, DateTime.Now.Minute, DateTime.Now.Second);

            return string.Format("Installation Report({0}-{1}).pdf", currentDate, currentHour);
        }

        private void detail_Format(object sender, EventArgs e)
        {

        }
    }
}
