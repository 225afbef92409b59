/*
 * Collects an address in a borderless dialog and hands it back through SetAddress with
 * DialogResult OK. The parameterless constructor sets the mode that parses the text as hex and
 * checks it against 0 to 596. The constructor taking a ListView sets the mode that rejects any
 * address already shown in that list's second column and accepts only decimal 0 to 63. Only the OK
 * click sets a result; Cancel closes through the DialogResult that the layout code gives its
 * button.
 */
using System;
using System.Windows.Forms;

namespace TalbeNia.View
{
    public partial class IndoorAddressInputDialog : Form
    {
        /// <summary>
        /// Holds the accepted text in upper case with leading zeros removed ("0" when the input was
        /// all zeros); it stays null if the dialog is cancelled.
        /// </summary>
        public string SetAddress;
        private bool _isRMCAddressChange = false;

        public IndoorAddressInputDialog()
        {
            InitializeComponent();
            _uiGuideMessage.Text = "0~FE";
            _isRMCAddressChange = true;
        }
        public IndoorAddressInputDialog(ListView _uiView)
        {
            // Stored before InitializeComponent, which leaves _uiAddressList untouched, so the
            // duplicate check in the OK click can see it.
            _uiAddressList = _uiView;
            InitializeComponent();
            _uiGuideMessage.Text = "0~63";
        }

        private void _uiOKButton_Click(object sender, EventArgs e)
        {
            int Number;
            bool IsChanged = false;

            // The duplicate check runs on the raw text before it is normalised and ignores leading
            // zeros and case on both sides, so "05" matches a row showing "5"; a match clears the
            // box and sets IsChanged so nothing is accepted.
            if (_uiAddressList != null)
            {
                foreach (ListViewItem item in _uiAddressList.Items)
                {
                    if (string.Equals(item.SubItems[1].Text.ToString().TrimStart('0'), textBox1.Text.ToString().TrimStart('0'), StringComparison.OrdinalIgnoreCase))
                    {
                        textBox1.Text = String.Empty;
                        MessageBox.Show("Please Set Another Address For Indoor.", "Duplicate Address Error", MessageBoxButtons.OK);
                        IsChanged = true;
                        break;
                    }
                }
            }

            // Normalises the text: all zeros such as "000" become "0", more than four significant
            // characters clear the box and end the click, and anything else loses its leading
            // zeros. Empty input stays empty and fails the parse below.
            string tempStr=textBox1.Text.ToString().TrimStart('0');
            if(tempStr.Length==0 && textBox1.Text.ToString().Length!=0)
            {
                textBox1.Text = "0";
            }
            else if (tempStr.Length > 4)
            {
                textBox1.Text = String.Empty;
                return;
            }
            else
            {
                textBox1.Text = textBox1.Text.ToString().TrimStart('0');
            }

            // IsChanged means a duplicate was found. This parse is hex; the indoor branch reads
            // the text again as decimal.
            if (!IsChanged && int.TryParse(textBox1.Text, System.Globalization.NumberStyles.HexNumber, null, out Number))
            {
                if (_isRMCAddressChange)
                {
                    int num = Int32.Parse(Number.ToString(), System.Globalization.NumberStyles.HexNumber);
                    if (num >= 0 && num <= 596)
                    {
                        SetAddress = textBox1.Text.ToString().ToUpper();
                        this.DialogResult = DialogResult.OK;
                        this.Close();
                    }
                }
                else
                {
                    // The indoor address is decimal, 0 to 63, as the guide and the address list
                    // show it: "64" and letters such as "1A" are rejected.
                    int num;
                    if (Int32.TryParse(textBox1.Text, out num) && num >= 0 && num <= 63)
                    {
                        SetAddress = textBox1.Text.ToString().ToUpper();
                        this.DialogResult = DialogResult.OK;
                        this.Close();
                    }
                }
            }

            // Reached on every path except the length rejection, so a rejected value leaves the
            // dialog open with an empty box; after an accepted value the box is cleared too, but
            // SetAddress already holds the copy.
            textBox1.Text = String.Empty;
        }
    }
}
