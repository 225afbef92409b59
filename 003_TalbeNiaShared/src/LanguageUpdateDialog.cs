/*
 * Lets a user who enters the passkey pull translation data from an online spreadsheet and save it
 * locally. The OK click starts a background worker. DoWork signs in, finds every spreadsheet with
 * the expected title and hands each worksheet's rows to a SheetParser. The completion handler then
 * hides the activity indicator, shows the result text and turns the button into Close. Errors pass
 * from the worker thread to the completion handler through errorMessage.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms;

using Google;
using Google.GData;
using Google.GData.Client;
using Google.GData.Spreadsheets;

namespace TalbeNia.Shared
{
    public partial class LanguageUpdateDialog : Form
    {
        #region Fields

        /// <summary>
        /// One service instance serves the spreadsheet query and every worksheet and list query
        /// made on the worker thread.
        /// </summary>
        private SpreadsheetsService service = new SpreadsheetsService("S-NET pro");
        private string errorMessage = "";

        #endregion

        #region Constructor & Destructor

        public LanguageUpdateDialog()
        {
            InitializeComponent();

            _backgroundWorker.DoWork += new DoWorkEventHandler(_backgroundWorker_DoWork);
            _backgroundWorker.RunWorkerCompleted += new RunWorkerCompletedEventHandler(_backgroundWorker_RunWorkerCompleted);
        }

        #endregion

        #region Event Handlers

        void _backgroundWorker_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            // Runs after DoWork ends whether it succeeded or not, since DoWork catches its own
            // exceptions.
            _uiActivityIndicator.AnimationEnabled = false;
            _uiActivityIndicator.Visible = false;

            _uiOKButton.Enabled = true;
            _uiOKButton.Text = "Close";
            _uiDescriptionLabel.Visible = true;

            // An empty errorMessage means success, and the label keeps its designer text asking
            // for a restart.
            if (errorMessage != "")
            {
                _uiDescriptionLabel.Text = errorMessage;
            }
        }

        void _backgroundWorker_DoWork(object sender, DoWorkEventArgs e)
        {
            try
            {
                service.setUserCredentials("YOUR_USERNAME", "YOUR_PASSWORD");

                SpreadsheetQuery query = new SpreadsheetQuery();
                SpreadsheetFeed feed = service.Query(query);
                AtomEntryCollection entries = feed.Entries;

                bool isExist = false;
                // The loop does not stop at the first match, so every spreadsheet carrying the
                // expected title is processed in turn.
                for (int i = 0; i < entries.Count; i++)
                {
                    if (entries[i].Title.Text != "S-NET pro language translation")
                    {
                        continue;
                    }
                    else
                    {
                        isExist = true;
                        AtomLink link = entries[i].Links.FindService(GDataSpreadsheetsNameTable.WorksheetRel, AtomLink.ATOM_TYPE);
                        WorksheetQuery wsQuery = new WorksheetQuery(link.HRef.Content);
                        SetWorksheetListView(service.Query(wsQuery));    // Gets the worksheet feed
                    }

                }

                if (!isExist)
                {
                    errorMessage = "Error occurred : A datasheet does not exist.";
                }
            }
            catch (Exception ex)
            {
                // The inner exception's text is appended after a comma, so an outer message X
                // wrapping Y reads "Error occurred : X, Y".
                errorMessage = "Error occurred : " + ex.Message;

                if (ex.InnerException != null)
                {
                    errorMessage += ", " + ex.InnerException.Message;
                }
            }
        }

        private void SetWorksheetListView(WorksheetFeed sheetFeed)
        {
            foreach (AtomEntry entry in sheetFeed.Entries)
            {
                // One parser per worksheet, named by the worksheet title; it receives every cell
                // of that sheet before Save is called once.
                SheetParser sheetParser = new SheetParser(entry.Title.Text);

                AtomLink link = entry.Links.FindService(GDataSpreadsheetsNameTable.ListRel, AtomLink.ATOM_TYPE);
                ListQuery query = new ListQuery(link.HRef.Content);
                ListFeed lFeed = service.Query(query);

                AtomEntryCollection lEntries = lFeed.Entries;
                int index = 0;
                foreach (AtomEntry lEntry in lFeed.Entries)
                {
                    ListEntry listEntry = lEntry as ListEntry;
                    if (listEntry != null)
                    {
                        foreach (ListEntry.Custom element in listEntry.Elements)
                        {
                            sheetParser.Parse(element, index);
                        }
                    }
                    // The row index advances for every feed entry, even one that is not a
                    // ListEntry, so indexes follow the feed's row order.
                    index++;
                }

                sheetParser.Save();
            }
        }


        private void _uiOKButton_Click(object sender, EventArgs e)
        {
            // After a run, the same button closes the dialog.
            if (_uiOKButton.Text == "Close")
            {
                Close();
                return;
            }

            // A wrong passkey is replaced by a visible notice: PasswordChar '\0' turns masking off
            // so the notice shows, and clicking into the box again clears it and restores the
            // mask.
            if (_uiPassword.Text != "language")
            {
                _uiPassword.ForeColor = System.Drawing.Color.DimGray;
                _uiPassword.PasswordChar = '\0';
                _uiPassword.Text = "Passkey is invalid";
            }
            else
            {
                // The button stays disabled until the worker completes, which keeps RunWorkerAsync
                // from being called while the worker is still busy.
                _uiOKButton.Enabled = false;

                _uiActivityIndicator.AnimationEnabled = true;
                _uiActivityIndicator.Visible = true;

                _backgroundWorker.RunWorkerAsync();
            }
        }

        private void _uiPassword_MouseDown(object sender, MouseEventArgs e)
        {
            _uiPassword.ForeColor = System.Drawing.SystemColors.WindowText;
            _uiPassword.PasswordChar = '*';
            _uiPassword.Text = "";
        }
        #endregion
    }
}
