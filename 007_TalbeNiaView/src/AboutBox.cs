using System;
using System.Windows.Forms;

using TalbeNia.Shared;

namespace TalbeNia.View
{
    /// <summary>
    /// Program version and the user's level, with the ways to a user key (AuthenticateUserDialog)
    /// and to a language update (LanguageUpdateDialog).
    /// </summary>
    public partial class AboutBox : Form
    {
        /// <summary>
        /// Raised after a user key was accepted: the new level applies from the next start.
        /// </summary>
        public event EventHandler RestartRequesting;

        public AboutBox(UserInfo userPermission, string version)
        {
            InitializeComponent();
            Text = T("MenuHelp_About_Program");
            _uiLogo.Image = TalbeNia.Shared.Properties.Resources.QuavilorLogoWithCharacter;
            _uiProductLabel.Text = T("AboutBoxQuavilor");
            _uiVersionLabel.Text = T("Idiom_Version") + " " + version;
            _uiUserLevelLabel.Text = userPermission.ToString();
            _uiCopyrightLabel.Text = T("AboutCopyRightQuavilor");
            _uiUserKeyButton.Enabled = userPermission == UserInfo.General;
            _uiOKButton.Text = T("Idiom_OK");
        }

        private static string T(string key)
        {
            return LocalText.GetInstance().GetAppText(key);
        }

        private void _uiUserKeyButton_Click(object sender, EventArgs e)
        {
            using (AuthenticateUserDialog dialog = new AuthenticateUserDialog())
            {
                if (dialog.ShowDialog(this) == DialogResult.OK)
                {
                    RestartRequesting?.Invoke(this, EventArgs.Empty);
                }
            }
        }

        private void _uiLanguageButton_Click(object sender, EventArgs e)
        {
            using (LanguageUpdateDialog dialog = new LanguageUpdateDialog())
            {
                dialog.ShowDialog(this);
            }
        }
    }
}
