/*
 * Shows a modal Windows Forms dialog for composing four five-character code strings from drop-down
 * choices. Each ComboBox offers localized entries whose ListItem value is one character. When a
 * selection changes, one of four handlers copies that character into a fixed position of its code
 * string and refreshes the matching "[n]" label at the top of the form. The constructor must run
 * InitializeComponent before Initialize, because Initialize fills controls the designer code
 * creates. Finish leaves the chosen codes in the public properties for the caller to read, while
 * Cancel clears them to empty strings.
 */
using System;
using System.Text;
using System.Windows.Forms;
using TalbeNia.Shared;
using System.Web.UI.WebControls;

namespace TalbeNia.View
{
    /// <summary>
    /// Dialog form whose public installCode0–installCode3 properties hold the result; the caller
    /// reads them after the dialog closes and checks DialogResult to tell Finish from Cancel.
    /// </summary>
    public class InstallationCodeSelector : System.Windows.Forms.Form
    {
        /// <summary>
        /// Creates the controls first, then fills them; swapping these two calls would make
        /// Initialize dereference null labels and combo boxes.
        /// </summary>
        public InstallationCodeSelector()
        {
            InitializeComponent();
            Initialize();
        }
        /// <summary>
        /// Seeds the four codes, replaces the designer placeholder texts ("SEG4" and so on) with
        /// localized headers, loads every combo box, and only then attaches the change handlers.
        /// </summary>
        private void Initialize()
        {
            // Starting values match the designer texts of seglabel0–seglabel3 ("[0] 20000", "[1]
            // 00000", …), so the top labels are correct before any change. Every handler indexes
            // up to position 4, so each code must stay at least five characters long.
            installCode0 = "20000";
            installCode1 = "00000";
            installCode2 = "00000";
            installCode3 = "00000";

            // Each header text is looked up by key through the LocalText singleton; the key suffix
            // is the same number that appears in the control name.
            this.seg4label.Text = LocalText.GetInstance().GetDomainText("InstallationCodeSelector_Header_4");
            this.seg5label.Text = LocalText.GetInstance().GetDomainText("InstallationCodeSelector_Header_5");
            this.seg6label.Text = LocalText.GetInstance().GetDomainText("InstallationCodeSelector_Header_6");

            this.seg8label.Text = LocalText.GetInstance().GetDomainText("InstallationCodeSelector_Header_8");
            this.seg9label.Text = LocalText.GetInstance().GetDomainText("InstallationCodeSelector_Header_9");
            this.seg11label.Text = LocalText.GetInstance().GetDomainText("InstallationCodeSelector_Header_11");

            this.seg14label.Text = LocalText.GetInstance().GetDomainText("InstallationCodeSelector_Header_14");
            this.seg15label.Text = LocalText.GetInstance().GetDomainText("InstallationCodeSelector_Header_15");
            this.seg16label.Text = LocalText.GetInstance().GetDomainText("InstallationCodeSelector_Header_16");
            this.seg17label.Text = LocalText.GetInstance().GetDomainText("InstallationCodeSelector_Header_17");
            this.seg18label.Text = LocalText.GetInstance().GetDomainText("InstallationCodeSelector_Header_18");

            this.seg20label.Text = LocalText.GetInstance().GetDomainText("InstallationCodeSelector_Header_20");
            this.seg21label.Text = LocalText.GetInstance().GetDomainText("InstallationCodeSelector_Header_21");
            this.seg22label.Text = LocalText.GetInstance().GetDomainText("InstallationCodeSelector_Header_22");
            this.seg23label.Text = LocalText.GetInstance().GetDomainText("InstallationCodeSelector_Header_23");

            // Each entry is a ListItem whose Text is the localized caption and whose Value is the
            // one character the handlers write into the code. A ComboBox draws an item through
            // ToString, which for ListItem returns Text, so users see the caption and never the
            // code character.
            this.seg4combobox.Items.Add(new ListItem(LocalText.GetInstance().GetDomainText("InstallationCodeSelector_Option_4_0"), 0.ToString()));
            this.seg4combobox.Items.Add(new ListItem(LocalText.GetInstance().GetDomainText("InstallationCodeSelector_Option_4_1"), 1.ToString()));
            this.seg4combobox.Items.Add(new ListItem(LocalText.GetInstance().GetDomainText("InstallationCodeSelector_Option_4_2"), 2.ToString()));
            this.seg4combobox.Items.Add(new ListItem(LocalText.GetInstance().GetDomainText("InstallationCodeSelector_Option_4_3"), 3.ToString()));
            // Selecting index 0 here happens before the handler is attached, so it does not raise
            // a change that rewrites installCode0.
            this.seg4combobox.SelectedIndex = 0;

            this.seg5combobox.Items.Add(new ListItem(LocalText.GetInstance().GetDomainText("InstallationCodeSelector_Option_5_0"), 0.ToString()));
            this.seg5combobox.Items.Add(new ListItem(LocalText.GetInstance().GetDomainText("InstallationCodeSelector_Option_5_1"), 1.ToString()));
            this.seg5combobox.SelectedIndex = 0;

            this.seg6combobox.Items.Add(new ListItem(LocalText.GetInstance().GetDomainText("InstallationCodeSelector_Option_6_0"), 0.ToString()));
            this.seg6combobox.Items.Add(new ListItem(LocalText.GetInstance().GetDomainText("InstallationCodeSelector_Option_6_1"), 1.ToString()));
            this.seg6combobox.Items.Add(new ListItem(LocalText.GetInstance().GetDomainText("InstallationCodeSelector_Option_6_2"), 2.ToString()));
            this.seg6combobox.SelectedIndex = 0;

            this.seg8combobox.Items.Add(new ListItem(LocalText.GetInstance().GetDomainText("InstallationCodeSelector_Option_8_0"), 0.ToString()));
            this.seg8combobox.Items.Add(new ListItem(LocalText.GetInstance().GetDomainText("InstallationCodeSelector_Option_8_1"), 1.ToString()));
            this.seg8combobox.Items.Add(new ListItem(LocalText.GetInstance().GetDomainText("InstallationCodeSelector_Option_8_2"), 2.ToString()));
            this.seg8combobox.SelectedIndex = 0;

            this.seg9combobox.Items.Add(new ListItem(LocalText.GetInstance().GetDomainText("InstallationCodeSelector_Option_9_0"), 0.ToString()));
            this.seg9combobox.Items.Add(new ListItem(LocalText.GetInstance().GetDomainText("InstallationCodeSelector_Option_9_1"), 1.ToString()));
            // Values here are 0, 1 and 3, so the character written comes from Value rather than
            // from the index: picking the third entry writes '3', not '2'.
            this.seg9combobox.Items.Add(new ListItem(LocalText.GetInstance().GetDomainText("InstallationCodeSelector_Option_9_3"), 3.ToString()));
            this.seg9combobox.SelectedIndex = 0;

            this.seg11combobox.Items.Add(new ListItem(LocalText.GetInstance().GetDomainText("InstallationCodeSelector_Option_11_0"), 0.ToString()));
            this.seg11combobox.Items.Add(new ListItem(LocalText.GetInstance().GetDomainText("InstallationCodeSelector_Option_11_1"), 1.ToString()));
            this.seg11combobox.Items.Add(new ListItem(LocalText.GetInstance().GetDomainText("InstallationCodeSelector_Option_11_2"), 2.ToString()));
            this.seg11combobox.Items.Add(new ListItem(LocalText.GetInstance().GetDomainText("InstallationCodeSelector_Option_11_3"), 3.ToString()));
            this.seg11combobox.Items.Add(new ListItem(LocalText.GetInstance().GetDomainText("InstallationCodeSelector_Option_11_4"), 4.ToString()));
            this.seg11combobox.Items.Add(new ListItem(LocalText.GetInstance().GetDomainText("InstallationCodeSelector_Option_11_5"), 5.ToString()));
            this.seg11combobox.Items.Add(new ListItem(LocalText.GetInstance().GetDomainText("InstallationCodeSelector_Option_11_6"), 6.ToString()));
            this.seg11combobox.Items.Add(new ListItem(LocalText.GetInstance().GetDomainText("InstallationCodeSelector_Option_11_7"), 7.ToString()));
            this.seg11combobox.Items.Add(new ListItem(LocalText.GetInstance().GetDomainText("InstallationCodeSelector_Option_11_8"), 8.ToString()));
            this.seg11combobox.Items.Add(new ListItem(LocalText.GetInstance().GetDomainText("InstallationCodeSelector_Option_11_9"), 9.ToString()));
            // Values are not limited to digits; the A and B entries write letter characters into
            // the code.
            this.seg11combobox.Items.Add(new ListItem(LocalText.GetInstance().GetDomainText("InstallationCodeSelector_Option_11_A"), "A"));
            this.seg11combobox.Items.Add(new ListItem(LocalText.GetInstance().GetDomainText("InstallationCodeSelector_Option_11_B"), "B"));
            this.seg11combobox.SelectedIndex = 0;

            
            this.seg14combobox.Items.Add(new ListItem(LocalText.GetInstance().GetDomainText("InstallationCodeSelector_Option_14_0"), 0.ToString()));
            this.seg14combobox.Items.Add(new ListItem(LocalText.GetInstance().GetDomainText("InstallationCodeSelector_Option_14_1"), 1.ToString()));
            this.seg14combobox.Items.Add(new ListItem(LocalText.GetInstance().GetDomainText("InstallationCodeSelector_Option_14_2"), 2.ToString()));
            this.seg14combobox.Items.Add(new ListItem(LocalText.GetInstance().GetDomainText("InstallationCodeSelector_Option_14_3"), 3.ToString()));
            this.seg14combobox.SelectedIndex = 0;

            this.seg15combobox.Items.Add(new ListItem(LocalText.GetInstance().GetDomainText("InstallationCodeSelector_Option_15_0"), 0.ToString()));
            this.seg15combobox.Items.Add(new ListItem(LocalText.GetInstance().GetDomainText("InstallationCodeSelector_Option_15_1"), 1.ToString()));
            this.seg15combobox.Items.Add(new ListItem(LocalText.GetInstance().GetDomainText("InstallationCodeSelector_Option_15_2"), 2.ToString()));
            this.seg15combobox.Items.Add(new ListItem(LocalText.GetInstance().GetDomainText("InstallationCodeSelector_Option_15_3"), 3.ToString()));
            this.seg15combobox.SelectedIndex = 0;

            this.seg16combobox.Items.Add(new ListItem(LocalText.GetInstance().GetDomainText("InstallationCodeSelector_Option_16_0"), 0.ToString()));
            this.seg16combobox.Items.Add(new ListItem(LocalText.GetInstance().GetDomainText("InstallationCodeSelector_Option_16_1"), 1.ToString()));
            // As with seg9, the third entry carries Value "3", so SelectedIndex 2 maps to the
            // character '3'.
            this.seg16combobox.Items.Add(new ListItem(LocalText.GetInstance().GetDomainText("InstallationCodeSelector_Option_16_3"), 3.ToString()));
            this.seg16combobox.SelectedIndex = 0;

            this.seg17combobox.Items.Add(new ListItem(LocalText.GetInstance().GetDomainText("InstallationCodeSelector_Option_17_0"), 0.ToString()));
            this.seg17combobox.Items.Add(new ListItem(LocalText.GetInstance().GetDomainText("InstallationCodeSelector_Option_17_1"), 1.ToString()));
            this.seg17combobox.SelectedIndex = 0;

            this.seg18combobox.Items.Add(new ListItem(LocalText.GetInstance().GetDomainText("InstallationCodeSelector_Option_18_0"), 0.ToString()));
            this.seg18combobox.Items.Add(new ListItem(LocalText.GetInstance().GetDomainText("InstallationCodeSelector_Option_18_2"), 2.ToString()));
            // Values 0, 2 and 6: selecting the last entry (index 2) writes '6' into installCode2.
            this.seg18combobox.Items.Add(new ListItem(LocalText.GetInstance().GetDomainText("InstallationCodeSelector_Option_18_6"), 6.ToString()));
            this.seg18combobox.SelectedIndex = 0;

            this.seg20combobox.Items.Add(new ListItem(LocalText.GetInstance().GetDomainText("InstallationCodeSelector_Option_20_0"), 0.ToString()));
            this.seg20combobox.Items.Add(new ListItem(LocalText.GetInstance().GetDomainText("InstallationCodeSelector_Option_20_1"), 1.ToString()));
            this.seg20combobox.Items.Add(new ListItem(LocalText.GetInstance().GetDomainText("InstallationCodeSelector_Option_20_2"), 2.ToString()));
            this.seg20combobox.Items.Add(new ListItem(LocalText.GetInstance().GetDomainText("InstallationCodeSelector_Option_20_3"), 3.ToString()));
            this.seg20combobox.Items.Add(new ListItem(LocalText.GetInstance().GetDomainText("InstallationCodeSelector_Option_20_4"), 4.ToString()));
            this.seg20combobox.SelectedIndex = 0;

            this.seg21combobox.Items.Add(new ListItem(LocalText.GetInstance().GetDomainText("InstallationCodeSelector_Option_21_0"), 0.ToString()));
            this.seg21combobox.Items.Add(new ListItem(LocalText.GetInstance().GetDomainText("InstallationCodeSelector_Option_21_1"), 1.ToString()));
            this.seg21combobox.Items.Add(new ListItem(LocalText.GetInstance().GetDomainText("InstallationCodeSelector_Option_21_2"), 2.ToString()));
            this.seg21combobox.Items.Add(new ListItem(LocalText.GetInstance().GetDomainText("InstallationCodeSelector_Option_21_3"), 3.ToString()));
            this.seg21combobox.Items.Add(new ListItem(LocalText.GetInstance().GetDomainText("InstallationCodeSelector_Option_21_4"), 4.ToString()));
            this.seg21combobox.Items.Add(new ListItem(LocalText.GetInstance().GetDomainText("InstallationCodeSelector_Option_21_5"), 5.ToString()));
            this.seg21combobox.SelectedIndex = 0;

            this.seg22combobox.Items.Add(new ListItem(LocalText.GetInstance().GetDomainText("InstallationCodeSelector_Option_22_0"), 0.ToString()));
            this.seg22combobox.Items.Add(new ListItem(LocalText.GetInstance().GetDomainText("InstallationCodeSelector_Option_22_1"), 1.ToString()));
            this.seg22combobox.Items.Add(new ListItem(LocalText.GetInstance().GetDomainText("InstallationCodeSelector_Option_22_2"), 2.ToString()));
            this.seg22combobox.Items.Add(new ListItem(LocalText.GetInstance().GetDomainText("InstallationCodeSelector_Option_22_3"), 3.ToString()));
            this.seg22combobox.SelectedIndex = 0;

            this.seg23combobox.Items.Add(new ListItem(LocalText.GetInstance().GetDomainText("InstallationCodeSelector_Option_23_0"), 0.ToString()));
            this.seg23combobox.Items.Add(new ListItem(LocalText.GetInstance().GetDomainText("InstallationCodeSelector_Option_23_1"), 1.ToString()));
            this.seg23combobox.Items.Add(new ListItem(LocalText.GetInstance().GetDomainText("InstallationCodeSelector_Option_23_2"), 2.ToString()));
            this.seg23combobox.Items.Add(new ListItem(LocalText.GetInstance().GetDomainText("InstallationCodeSelector_Option_23_3"), 3.ToString()));
            this.seg23combobox.Items.Add(new ListItem(LocalText.GetInstance().GetDomainText("InstallationCodeSelector_Option_23_4"), 4.ToString()));
            this.seg23combobox.Items.Add(new ListItem(LocalText.GetInstance().GetDomainText("InstallationCodeSelector_Option_23_5"), 5.ToString()));
            this.seg23combobox.Items.Add(new ListItem(LocalText.GetInstance().GetDomainText("InstallationCodeSelector_Option_23_6"), 6.ToString()));
            this.seg23combobox.Items.Add(new ListItem(LocalText.GetInstance().GetDomainText("InstallationCodeSelector_Option_23_7"), 7.ToString()));
            this.seg23combobox.Items.Add(new ListItem(LocalText.GetInstance().GetDomainText("InstallationCodeSelector_Option_23_8"), 8.ToString()));
            this.seg23combobox.Items.Add(new ListItem(LocalText.GetInstance().GetDomainText("InstallationCodeSelector_Option_23_9"), 9.ToString()));
            // This combo box offers thirteen entries, 0–9 then A, B and C, each writing its own
            // character.
            this.seg23combobox.Items.Add(new ListItem(LocalText.GetInstance().GetDomainText("InstallationCodeSelector_Option_23_A"), "A"));
            this.seg23combobox.Items.Add(new ListItem(LocalText.GetInstance().GetDomainText("InstallationCodeSelector_Option_23_B"), "B"));
            this.seg23combobox.Items.Add(new ListItem(LocalText.GetInstance().GetDomainText("InstallationCodeSelector_Option_23_C"), "C"));
            this.seg23combobox.SelectedIndex = 0;

            // The handlers are wired after every default selection is set, so loading the lists
            // above never runs them. Each handler serves one code string: seg4–seg6 edit
            // installCode0, seg8/seg9/seg11 edit installCode1, seg14–seg18 edit installCode2, and
            // seg20–seg23 edit installCode3.
            this.seg4combobox.SelectedIndexChanged += new EventHandler(this.Segment1_SelectedIndexChanged);
            this.seg5combobox.SelectedIndexChanged += new EventHandler(this.Segment1_SelectedIndexChanged);
            this.seg6combobox.SelectedIndexChanged += new EventHandler(this.Segment1_SelectedIndexChanged);

            this.seg8combobox.SelectedIndexChanged += new EventHandler(this.Segment2_SelectedIndexChanged);
            this.seg9combobox.SelectedIndexChanged += new EventHandler(this.Segment2_SelectedIndexChanged);
            this.seg11combobox.SelectedIndexChanged += new EventHandler(this.Segment2_SelectedIndexChanged);

            this.seg14combobox.SelectedIndexChanged += new EventHandler(this.Segment3_SelectedIndexChanged);
            this.seg15combobox.SelectedIndexChanged += new EventHandler(this.Segment3_SelectedIndexChanged);
            this.seg16combobox.SelectedIndexChanged += new EventHandler(this.Segment3_SelectedIndexChanged);
            this.seg17combobox.SelectedIndexChanged += new EventHandler(this.Segment3_SelectedIndexChanged);
            this.seg18combobox.SelectedIndexChanged += new EventHandler(this.Segment3_SelectedIndexChanged);

            this.seg20combobox.SelectedIndexChanged += new EventHandler(this.Segment4_SelectedIndexChanged);
            this.seg21combobox.SelectedIndexChanged += new EventHandler(this.Segment4_SelectedIndexChanged);
            this.seg22combobox.SelectedIndexChanged += new EventHandler(this.Segment4_SelectedIndexChanged);
            this.seg23combobox.SelectedIndexChanged += new EventHandler(this.Segment4_SelectedIndexChanged);
        }
        /// <summary>
        /// Writes the chosen character into installCode0 at the position tied to the sending combo
        /// box: seg4 sets index 2, seg5 sets index 3, and seg6 sets index 4. Indexes 0 and 1 keep
        /// the "20" set in Initialize because no branch writes them. Example: starting from
        /// "20000", choosing the seg5 entry with Value "1" gives "20010", and the label then reads
        /// "[0] 20010".
        /// </summary>
        private void Segment1_SelectedIndexChanged(object sender, EventArgs e)
        {
            // One handler serves several combo boxes, so the sender tells which position to
            // change.
            ComboBox cb = sender as ComboBox;
            // The cast holds because Initialize adds only ListItem objects, and DropDownList style
            // keeps SelectedItem one of them.
            ListItem item = (ListItem)cb.SelectedItem;
            string str = item.Value;
            // The builder starts from the stored code, not from a blank value, so characters set
            // earlier through the other combo boxes in this group are kept.
            StringBuilder val = new StringBuilder(installCode0);

            // Branches match on the control's Name string set in InitializeComponent, so renaming
            // a combo box in the designer means its selections change nothing here.
            if (cb.Name.ToString().Equals("seg4combobox"))
            {
                // Only the first character of Value is used; every Value added in Initialize is a
                // single character.
                val[2] = str.ToCharArray()[0];
            }
            else if (cb.Name.ToString().Equals("seg5combobox"))
            {
                val[3] = str.ToCharArray()[0];
            }
            else if (cb.Name.ToString().Equals("seg6combobox"))
            {
                val[4] = str.ToCharArray()[0];
            }

            // Writing the result back is what makes the next change in this group build on this
            // one.
            installCode0 = val.ToString();

            this.seglabel0.Text = "[0] " + val.ToString();
        }
        /// <summary>
        /// Same pattern for installCode1: seg8 sets index 0, seg9 sets index 1, and seg11 sets
        /// index 3. Example: from "00000", choosing seg11's entry "A" and then seg8's entry "2"
        /// gives "00A00" and then "20A00".
        /// </summary>
        private void Segment2_SelectedIndexChanged(object sender, EventArgs e)
        {
            ComboBox cb = sender as ComboBox;
            ListItem item = (ListItem)cb.SelectedItem;
            string str = item.Value;
            StringBuilder val = new StringBuilder(installCode1);

            if (cb.Name.ToString().Equals("seg8combobox"))
            {
                // Assigning through the StringBuilder indexer needs the stored code to be longer
                // than the index, which the five-character start value meets.
                val[0] = str.ToCharArray()[0];
            }
            else if (cb.Name.ToString().Equals("seg9combobox"))
            {
                val[1] = str.ToCharArray()[0];
            }
            else if (cb.Name.ToString().Equals("seg11combobox"))
            {
                val[3] = str.ToCharArray()[0];
            }
            else if (cb.Name.ToString().Equals("seg12combobox"))
            {
                val[4] = str.ToCharArray()[0];
            }

            // Stored back so the other combo boxes in this group and the caller both see the
            // combined value.
            installCode1 = val.ToString();

            this.seglabel1.Text = "[1] " + val.ToString();
        }
        /// <summary>
        /// Same pattern for installCode2, where the five combo boxes seg14 to seg18 map one-to-one
        /// onto indexes 0 to 4. Example: from "00000", choosing seg16's entry "3" and seg18's entry
        /// "6" gives "00306".
        /// </summary>
        private void Segment3_SelectedIndexChanged(object sender, EventArgs e)
        {
            ComboBox cb = sender as ComboBox;
            ListItem item = (ListItem)cb.SelectedItem;
            string str = item.Value;
            // Starts from the current installCode2 so that each earlier choice in this group stays
            // in place.
            StringBuilder val = new StringBuilder(installCode2);

            if (cb.Name.ToString().Equals("seg14combobox"))
            {
                val[0] = str.ToCharArray()[0];
            }
            else if (cb.Name.ToString().Equals("seg15combobox"))
            {
                val[1] = str.ToCharArray()[0];
            }
            else if (cb.Name.ToString().Equals("seg16combobox"))
            {
                val[2] = str.ToCharArray()[0];
            }
            else if (cb.Name.ToString().Equals("seg17combobox"))
            {
                val[3] = str.ToCharArray()[0];
            }
            else if (cb.Name.ToString().Equals("seg18combobox"))
            {
                val[4] = str.ToCharArray()[0];
            }

            // The updated code is kept in the property and shown on seglabel2 with the "[2] "
            // prefix.
            installCode2 = val.ToString();

            this.seglabel2.Text = "[2] " + val.ToString();
        }
        /// <summary>
        /// Same pattern for installCode3: seg20 to seg23 set indexes 0 to 3. Example: from "00000",
        /// choosing seg23's entry "C" gives "000C0".
        /// </summary>
        private void Segment4_SelectedIndexChanged(object sender, EventArgs e)
        {
            ComboBox cb = sender as ComboBox;
            ListItem item = (ListItem)cb.SelectedItem;
            string str = item.Value;
            // Like the other handlers, this edits a copy and writes the copy back below, so a
            // changed character persists only through the assignment to installCode3.
            StringBuilder val = new StringBuilder(installCode3);

            if (cb.Name.ToString().Equals("seg20combobox"))
            {
                val[0] = str.ToCharArray()[0];
            }
            else if (cb.Name.ToString().Equals("seg21combobox"))
            {
                val[1] = str.ToCharArray()[0];
            }
            else if (cb.Name.ToString().Equals("seg22combobox"))
            {
                val[2] = str.ToCharArray()[0];
            }
            else if (cb.Name.ToString().Equals("seg23combobox"))
            {
                // seg23 can supply a letter (A, B or C) here as well as a digit.
                val[3] = str.ToCharArray()[0];
            }
            else if (cb.Name.ToString().Equals("seg24combobox"))
            {
                val[4] = str.ToCharArray()[0];
            }

            installCode3 = val.ToString();

            this.seglabel3.Text = "[3] " + val.ToString();
        }
        /// <summary>
        /// Setting DialogResult on a form shown with ShowDialog closes it, and the code properties
        /// keep the values built by the handlers.
        /// </summary>
        private void finish_Click(object sender, EventArgs e) { this.DialogResult = System.Windows.Forms.DialogResult.OK; }
        /// <summary>
        /// Clears all four codes before closing so that a caller reading them after Cancel gets
        /// empty strings, not partial selections.
        /// </summary>
        private void cancel_Click(object sender, EventArgs e)
        { 
            installCode0 = "";
            installCode1 = "";
            installCode2 = "";
            installCode3 = "";
            // DialogResult is set before Close so the caller sees Cancel, not the default result
            // of a closed dialog.
            this.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.Close(); 
        }

        /// <summary>
        /// Each code is a five-character string while the dialog is open, edited only by its own
        /// handler. After Cancel it is the empty string. Setting a shorter value from outside would
        /// make the handlers' index writes throw.
        /// </summary>
        public string installCode0 { get; set; }
        public string installCode1 { get; set; }
        public string installCode2 { get; set; }
        public string installCode3 { get; set; }

        /// <summary>
        /// Container for designer components; Dispose releases it only when it is not null.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Scrolling panel that holds every header label and combo box; the four code labels and
        /// the two buttons sit outside it on the form.
        /// </summary>
        private System.Windows.Forms.Panel panel1;
        private System.Windows.Forms.Label label1;
        /// <summary>
        /// These four large labels show the current value of installCode0–installCode3 and are
        /// rewritten by the matching handler after every change.
        /// </summary>
        private System.Windows.Forms.Label seglabel0;
        private System.Windows.Forms.Label seglabel1;
        private System.Windows.Forms.Label seglabel2;
        private System.Windows.Forms.Label seglabel3;
        private System.Windows.Forms.ComboBox seg22combobox;
        private System.Windows.Forms.Label seg22label;
        private System.Windows.Forms.ComboBox seg21combobox;
        private System.Windows.Forms.Label seg21label;
        private System.Windows.Forms.ComboBox seg20combobox;
        private System.Windows.Forms.Label seg20label;
        private System.Windows.Forms.ComboBox seg18combobox;
        private System.Windows.Forms.Label seg18label;
        private System.Windows.Forms.ComboBox seg17combobox;
        private System.Windows.Forms.Label seg17label;
        private System.Windows.Forms.ComboBox seg16combobox;
        private System.Windows.Forms.Label seg16label;
        private System.Windows.Forms.ComboBox seg15combobox;
        private System.Windows.Forms.Label seg15label;
        private System.Windows.Forms.ComboBox seg14combobox;
        private System.Windows.Forms.Label seg14label;
        private System.Windows.Forms.ComboBox seg8combobox;
        private System.Windows.Forms.Label seg8label;
        private System.Windows.Forms.ComboBox seg9combobox;
        private System.Windows.Forms.Label seg9label;
        private System.Windows.Forms.ComboBox seg11combobox;
        private System.Windows.Forms.Label seg11label;
        private System.Windows.Forms.ComboBox seg5combobox;
        private System.Windows.Forms.Label seg5label;
        private System.Windows.Forms.ComboBox seg6combobox;
        private System.Windows.Forms.Label seg6label;
        private System.Windows.Forms.ComboBox seg4combobox;
        private System.Windows.Forms.Label seg4label;
        /// <summary>
        /// Cancel and Finish are wired to their click handlers inside InitializeComponent, unlike
        /// the combo boxes, which are wired in Initialize.
        /// </summary>
        private System.Windows.Forms.Button cancel;
        private System.Windows.Forms.Button finish;
        private System.Windows.Forms.ComboBox seg23combobox;
        private System.Windows.Forms.Label seg23label;

        /// <summary>
        /// Disposes the component container when disposing from code, then lets the Form base class
        /// release the controls and window handle.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Builds and places every control: header labels sit 15 pixels above their combo boxes,
        /// each combo box uses DropDownList so only listed items can be chosen, and panel1 starts
        /// 63 pixels down under the code labels. SuspendLayout and ResumeLayout bracket the setup
        /// so layout runs once at the end. The texts set here are placeholders that Initialize
        /// replaces, except the code labels, whose texts already equal the starting codes.
        /// </summary>
        private void InitializeComponent()
        {
            this.panel1 = new System.Windows.Forms.Panel();
            this.seg23combobox = new System.Windows.Forms.ComboBox();
            this.seg23label = new System.Windows.Forms.Label();
            this.seg22combobox = new System.Windows.Forms.ComboBox();
            this.seg22label = new System.Windows.Forms.Label();
            this.seg21combobox = new System.Windows.Forms.ComboBox();
            this.seg21label = new System.Windows.Forms.Label();
            this.seg20combobox = new System.Windows.Forms.ComboBox();
            this.seg20label = new System.Windows.Forms.Label();
            this.seg18combobox = new System.Windows.Forms.ComboBox();
            this.seg18label = new System.Windows.Forms.Label();
            this.seg17combobox = new System.Windows.Forms.ComboBox();
            this.seg17label = new System.Windows.Forms.Label();
            this.seg16combobox = new System.Windows.Forms.ComboBox();
            this.seg16label = new System.Windows.Forms.Label();
            this.seg15combobox = new System.Windows.Forms.ComboBox();
            this.seg15label = new System.Windows.Forms.Label();
            this.seg14combobox = new System.Windows.Forms.ComboBox();
            this.seg14label = new System.Windows.Forms.Label();
            this.seg8combobox = new System.Windows.Forms.ComboBox();
            this.seg8label = new System.Windows.Forms.Label();
            this.seg9combobox = new System.Windows.Forms.ComboBox();
            this.seg9label = new System.Windows.Forms.Label();
            this.seg11combobox = new System.Windows.Forms.ComboBox();
            this.seg11label = new System.Windows.Forms.Label();
            this.seg5combobox = new System.Windows.Forms.ComboBox();
            this.seg5label = new System.Windows.Forms.Label();
            this.seg6combobox = new System.Windows.Forms.ComboBox();
            this.seg6label = new System.Windows.Forms.Label();
            this.seg4combobox = new System.Windows.Forms.ComboBox();
            this.seg4label = new System.Windows.Forms.Label();
            this.label1 = new System.Windows.Forms.Label();
            this.seglabel0 = new System.Windows.Forms.Label();
            this.seglabel1 = new System.Windows.Forms.Label();
            this.seglabel2 = new System.Windows.Forms.Label();
            this.seglabel3 = new System.Windows.Forms.Label();
            this.cancel = new System.Windows.Forms.Button();
            this.finish = new System.Windows.Forms.Button();
            this.panel1.SuspendLayout();
            this.SuspendLayout();
            // 
            // panel1
            // 
            this.panel1.AutoScroll = true;
            this.panel1.BackColor = System.Drawing.Color.White;
            this.panel1.Controls.Add(this.seg23combobox);
            this.panel1.Controls.Add(this.seg23label);
            this.panel1.Controls.Add(this.seg22combobox);
            this.panel1.Controls.Add(this.seg22label);
            this.panel1.Controls.Add(this.seg21combobox);
            this.panel1.Controls.Add(this.seg21label);
            this.panel1.Controls.Add(this.seg20combobox);
            this.panel1.Controls.Add(this.seg20label);
            this.panel1.Controls.Add(this.seg18combobox);
            this.panel1.Controls.Add(this.seg18label);
            this.panel1.Controls.Add(this.seg17combobox);
            this.panel1.Controls.Add(this.seg17label);
            this.panel1.Controls.Add(this.seg16combobox);
            this.panel1.Controls.Add(this.seg16label);
            this.panel1.Controls.Add(this.seg15combobox);
            this.panel1.Controls.Add(this.seg15label);
            this.panel1.Controls.Add(this.seg14combobox);
            this.panel1.Controls.Add(this.seg14label);
            this.panel1.Controls.Add(this.seg8combobox);
            this.panel1.Controls.Add(this.seg8label);
            this.panel1.Controls.Add(this.seg9combobox);
            this.panel1.Controls.Add(this.seg9label);
            this.panel1.Controls.Add(this.seg11combobox);
            this.panel1.Controls.Add(this.seg11label);
            this.panel1.Controls.Add(this.seg5combobox);
            this.panel1.Controls.Add(this.seg5label);
            this.panel1.Controls.Add(this.seg6combobox);
            this.panel1.Controls.Add(this.seg6label);
            this.panel1.Controls.Add(this.seg4combobox);
            this.panel1.Controls.Add(this.seg4label);
            this.panel1.Location = new System.Drawing.Point(0, 63);
            this.panel1.Name = "panel1";
            this.panel1.Size = new System.Drawing.Size(645, 678);
            this.panel1.TabIndex = 0;
            // 
            // seg23combobox
            // 
            this.seg23combobox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.seg23combobox.FormattingEnabled = true;
            this.seg23combobox.Location = new System.Drawing.Point(15, 642);
            this.seg23combobox.Name = "seg23combobox";
            this.seg23combobox.Size = new System.Drawing.Size(608, 20);
            this.seg23combobox.TabIndex = 33;
            // 
            // seg23label
            // 
            this.seg23label.AutoSize = true;
            this.seg23label.Location = new System.Drawing.Point(15, 627);
            this.seg23label.Name = "seg23label";
            this.seg23label.Size = new System.Drawing.Size(42, 12);
            this.seg23label.TabIndex = 32;
            this.seg23label.Text = "SEG23";
            // 
            // seg22combobox
            // 
            this.seg22combobox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.seg22combobox.FormattingEnabled = true;
            this.seg22combobox.Location = new System.Drawing.Point(15, 598);
            this.seg22combobox.Name = "seg22combobox";
            this.seg22combobox.Size = new System.Drawing.Size(608, 20);
            this.seg22combobox.TabIndex = 31;
            // 
            // seg22label
            // 
            this.seg22label.AutoSize = true;
            this.seg22label.Location = new System.Drawing.Point(15, 583);
            this.seg22label.Name = "seg22label";
            this.seg22label.Size = new System.Drawing.Size(42, 12);
            this.seg22label.TabIndex = 30;
            this.seg22label.Text = "SEG22";
            // 
            // seg21combobox
            // 
            this.seg21combobox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.seg21combobox.FormattingEnabled = true;
            this.seg21combobox.Location = new System.Drawing.Point(15, 554);
            this.seg21combobox.Name = "seg21combobox";
            this.seg21combobox.Size = new System.Drawing.Size(608, 20);
            this.seg21combobox.TabIndex = 29;
            // 
            // seg21label
            // 
            this.seg21label.AutoSize = true;
            this.seg21label.Location = new System.Drawing.Point(15, 539);
            this.seg21label.Name = "seg21label";
            this.seg21label.Size = new System.Drawing.Size(42, 12);
            this.seg21label.TabIndex = 28;
            this.seg21label.Text = "SEG21";
            // 
            // seg20combobox
            // 
            this.seg20combobox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.seg20combobox.FormattingEnabled = true;
            this.seg20combobox.Location = new System.Drawing.Point(15, 510);
            this.seg20combobox.Name = "seg20combobox";
            this.seg20combobox.Size = new System.Drawing.Size(608, 20);
            this.seg20combobox.TabIndex = 27;
            // 
            // seg20label
            // 
            this.seg20label.AutoSize = true;
            this.seg20label.Location = new System.Drawing.Point(15, 495);
            this.seg20label.Name = "seg20label";
            this.seg20label.Size = new System.Drawing.Size(42, 12);
            this.seg20label.TabIndex = 26;
            this.seg20label.Text = "SEG20";
            // 
            // seg18combobox
            // 
            this.seg18combobox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.seg18combobox.FormattingEnabled = true;
            this.seg18combobox.Location = new System.Drawing.Point(15, 466);
            this.seg18combobox.Name = "seg18combobox";
            this.seg18combobox.Size = new System.Drawing.Size(608, 20);
            this.seg18combobox.TabIndex = 25;
            // 
            // seg18label
            // 
            this.seg18label.AutoSize = true;
            this.seg18label.Location = new System.Drawing.Point(15, 451);
            this.seg18label.Name = "seg18label";
            this.seg18label.Size = new System.Drawing.Size(42, 12);
            this.seg18label.TabIndex = 24;
            this.seg18label.Text = "SEG18";
            // 
            // seg17combobox
            // 
            this.seg17combobox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.seg17combobox.FormattingEnabled = true;
            this.seg17combobox.Location = new System.Drawing.Point(15, 422);
            this.seg17combobox.Name = "seg17combobox";
            this.seg17combobox.Size = new System.Drawing.Size(608, 20);
            this.seg17combobox.TabIndex = 23;
            // 
            // seg17label
            // 
            this.seg17label.AutoSize = true;
            this.seg17label.Location = new System.Drawing.Point(15, 407);
            this.seg17label.Name = "seg17label";
            this.seg17label.Size = new System.Drawing.Size(42, 12);
            this.seg17label.TabIndex = 22;
            this.seg17label.Text = "SEG17";
            // 
            // seg16combobox
            // 
            this.seg16combobox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.seg16combobox.FormattingEnabled = true;
            this.seg16combobox.Location = new System.Drawing.Point(15, 378);
            this.seg16combobox.Name = "seg16combobox";
            this.seg16combobox.Size = new System.Drawing.Size(608, 20);
            this.seg16combobox.TabIndex = 21;
            // 
            // seg16label
            // 
            this.seg16label.AutoSize = true;
            this.seg16label.Location = new System.Drawing.Point(15, 364);
            this.seg16label.Name = "seg16label";
            this.seg16label.Size = new System.Drawing.Size(42, 12);
            this.seg16label.TabIndex = 20;
            this.seg16label.Text = "SEG16";
            // 
            // seg15combobox
            // 
            this.seg15combobox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.seg15combobox.FormattingEnabled = true;
            this.seg15combobox.Location = new System.Drawing.Point(15, 334);
            this.seg15combobox.Name = "seg15combobox";
            this.seg15combobox.Size = new System.Drawing.Size(608, 20);
            this.seg15combobox.TabIndex = 19;
            // 
            // seg15label
            // 
            this.seg15label.AutoSize = true;
            this.seg15label.Location = new System.Drawing.Point(15, 319);
            this.seg15label.Name = "seg15label";
            this.seg15label.Size = new System.Drawing.Size(42, 12);
            this.seg15label.TabIndex = 18;
            this.seg15label.Text = "SEG15";
            // 
            // seg14combobox
            // 
            this.seg14combobox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.seg14combobox.FormattingEnabled = true;
            this.seg14combobox.Location = new System.Drawing.Point(15, 290);
            this.seg14combobox.Name = "seg14combobox";
            this.seg14combobox.Size = new System.Drawing.Size(608, 20);
            this.seg14combobox.TabIndex = 17;
            // 
            // seg14label
            // 
            this.seg14label.AutoSize = true;
            this.seg14label.Location = new System.Drawing.Point(15, 275);
            this.seg14label.Name = "seg14label";
            this.seg14label.Size = new System.Drawing.Size(42, 12);
            this.seg14label.TabIndex = 16;
            this.seg14label.Text = "SEG14";
            // 
            // seg8combobox
            // 
            this.seg8combobox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.seg8combobox.FormattingEnabled = true;
            this.seg8combobox.Location = new System.Drawing.Point(15, 158);
            this.seg8combobox.Name = "seg8combobox";
            this.seg8combobox.Size = new System.Drawing.Size(608, 20);
            this.seg8combobox.TabIndex = 15;
            // 
            // seg8label
            // 
            this.seg8label.AutoSize = true;
            this.seg8label.Location = new System.Drawing.Point(15, 143);
            this.seg8label.Name = "seg8label";
            this.seg8label.Size = new System.Drawing.Size(36, 12);
            this.seg8label.TabIndex = 14;
            this.seg8label.Text = "SEG8";
            // 
            // seg9combobox
            // 
            this.seg9combobox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.seg9combobox.FormattingEnabled = true;
            this.seg9combobox.Location = new System.Drawing.Point(15, 202);
            this.seg9combobox.Name = "seg9combobox";
            this.seg9combobox.Size = new System.Drawing.Size(608, 20);
            this.seg9combobox.TabIndex = 13;
            // 
            // seg9label
            // 
            this.seg9label.AutoSize = true;
            this.seg9label.Location = new System.Drawing.Point(15, 187);
            this.seg9label.Name = "seg9label";
            this.seg9label.Size = new System.Drawing.Size(36, 12);
            this.seg9label.TabIndex = 12;
            this.seg9label.Text = "SEG9";
            // 
            // seg11combobox
            // 
            this.seg11combobox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.seg11combobox.FormattingEnabled = true;
            this.seg11combobox.Location = new System.Drawing.Point(15, 246);
            this.seg11combobox.Name = "seg11combobox";
            this.seg11combobox.Size = new System.Drawing.Size(608, 20);
            this.seg11combobox.TabIndex = 9;
            // 
            // seg11label
            // 
            this.seg11label.AutoSize = true;
            this.seg11label.Location = new System.Drawing.Point(15, 231);
            this.seg11label.Name = "seg11label";
            this.seg11label.Size = new System.Drawing.Size(42, 12);
            this.seg11label.TabIndex = 8;
            this.seg11label.Text = "SEG11";
            // 
            // seg5combobox
            // 
            this.seg5combobox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.seg5combobox.FormattingEnabled = true;
            this.seg5combobox.Location = new System.Drawing.Point(15, 70);
            this.seg5combobox.Name = "seg5combobox";
            this.seg5combobox.Size = new System.Drawing.Size(608, 20);
            this.seg5combobox.TabIndex = 7;
            // 
            // seg5label
            // 
            this.seg5label.AutoSize = true;
            this.seg5label.Location = new System.Drawing.Point(13, 56);
            this.seg5label.Name = "seg5label";
            this.seg5label.Size = new System.Drawing.Size(36, 12);
            this.seg5label.TabIndex = 6;
            this.seg5label.Text = "SEG5";
            // 
            // seg6combobox
            // 
            this.seg6combobox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.seg6combobox.FormattingEnabled = true;
            this.seg6combobox.Location = new System.Drawing.Point(15, 114);
            this.seg6combobox.Name = "seg6combobox";
            this.seg6combobox.Size = new System.Drawing.Size(608, 20);
            this.seg6combobox.TabIndex = 5;
            // 
            // seg6label
            // 
            this.seg6label.AutoSize = true;
            this.seg6label.Location = new System.Drawing.Point(15, 99);
            this.seg6label.Name = "seg6label";
            this.seg6label.Size = new System.Drawing.Size(36, 12);
            this.seg6label.TabIndex = 4;
            this.seg6label.Text = "SEG6";
            // 
            // seg4combobox
            // 
            this.seg4combobox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.seg4combobox.FormattingEnabled = true;
            this.seg4combobox.Location = new System.Drawing.Point(15, 26);
            this.seg4combobox.Name = "seg4combobox";
            this.seg4combobox.Size = new System.Drawing.Size(608, 20);
            this.seg4combobox.TabIndex = 3;
            // 
            // seg4label
            // 
            this.seg4label.AutoSize = true;
            this.seg4label.Location = new System.Drawing.Point(15, 10);
            this.seg4label.Name = "seg4label";
            this.seg4label.Size = new System.Drawing.Size(36, 12);
            this.seg4label.TabIndex = 2;
            this.seg4label.Text = "SEG4";
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Font = new System.Drawing.Font("Microsoft Sans Serif", 10.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label1.Location = new System.Drawing.Point(31, 23);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(49, 17);
            this.label1.TabIndex = 1;
            this.label1.Text = "Code :";
            // 
            // seglabel0
            // 
            this.seglabel0.AutoSize = true;
            this.seglabel0.Font = new System.Drawing.Font("Microsoft Sans Serif", 18F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.seglabel0.Location = new System.Drawing.Point(85, 17);
            this.seglabel0.Name = "seglabel0";
            this.seglabel0.Size = new System.Drawing.Size(111, 29);
            this.seglabel0.TabIndex = 2;
            this.seglabel0.Text = "[0] 20000";
            // 
            // seglabel1
            // 
            this.seglabel1.AutoSize = true;
            this.seglabel1.Font = new System.Drawing.Font("Microsoft Sans Serif", 18F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.seglabel1.Location = new System.Drawing.Point(222, 17);
            this.seglabel1.Name = "seglabel1";
            this.seglabel1.Size = new System.Drawing.Size(111, 29);
            this.seglabel1.TabIndex = 7;
            this.seglabel1.Text = "[1] 00000";
            // 
            // seglabel2
            // 
            this.seglabel2.AutoSize = true;
            this.seglabel2.Font = new System.Drawing.Font("Microsoft Sans Serif", 18F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.seglabel2.Location = new System.Drawing.Point(359, 17);
            this.seglabel2.Name = "seglabel2";
            this.seglabel2.Size = new System.Drawing.Size(111, 29);
            this.seglabel2.TabIndex = 4;
            this.seglabel2.Text = "[2] 00000";
            // 
            // seglabel3
            // 
            this.seglabel3.AutoSize = true;
            this.seglabel3.Font = new System.Drawing.Font("Microsoft Sans Serif", 18F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.seglabel3.Location = new System.Drawing.Point(496, 17);
            this.seglabel3.Name = "seglabel3";
            this.seglabel3.Size = new System.Drawing.Size(111, 29);
            this.seglabel3.TabIndex = 5;
            this.seglabel3.Text = "[3] 00000";
            // 
            // cancel
            // 
            this.cancel.Location = new System.Drawing.Point(424, 753);
            this.cancel.Name = "cancel";
            this.cancel.Size = new System.Drawing.Size(87, 32);
            this.cancel.TabIndex = 8;
            this.cancel.Text = "Cancel";
            this.cancel.UseVisualStyleBackColor = true;
            this.cancel.Click += new System.EventHandler(this.cancel_Click);
            // 
            // finish
            // 
            this.finish.Location = new System.Drawing.Point(545, 753);
            this.finish.Name = "finish";
            this.finish.Size = new System.Drawing.Size(87, 32);
            this.finish.TabIndex = 9;
            this.finish.Text = "Finish";
            this.finish.UseVisualStyleBackColor = true;
            this.finish.Click += new System.EventHandler(this.finish_Click);
            // 
            // InstallationCodeSelector
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(7F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.AutoScroll = true;
            this.BackColor = System.Drawing.Color.White;
            this.ClientSize = new System.Drawing.Size(646, 791);
            this.Controls.Add(this.finish);
            this.Controls.Add(this.cancel);
            this.Controls.Add(this.seglabel3);
            this.Controls.Add(this.seglabel2);
            this.Controls.Add(this.seglabel1);
            this.Controls.Add(this.seglabel0);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.panel1);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "InstallationCodeSelector";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "InstallationCodeSelector";
            this.panel1.ResumeLayout(false);
            this.panel1.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
}
