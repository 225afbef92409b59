/*
 * Asks for a key and, when the typed text matches a fixed passphrase ignoring case, derives a key
 * from the C: volume serial through the shared triple-XOR routine. It then stores that key as the
 * "UserKey" value under a fixed current-user registry subkey. The constructor reads the serial
 * once into volumeSerial, and the OK handler reuses it. A mismatch or any failure while storing
 * shows a localized warning, clears the box and leaves the dialog open. Success shows an approval
 * message and sets DialogResult to OK.
 */
using System;
using System.Windows.Forms;
using Microsoft.Win32;
using Infragistics.Win.Misc;
using TalbeNia.Shared;
using System.ComponentModel;

namespace TalbeNia.View
{
    public class AuthenticateUserDialog : System.Windows.Forms.Form
    {
        #region Private Properties (4) 

        private UltraButton ultraButtonOK;
        
        private IContainer components = null;
        private Infragistics.Win.UltraWinEditors.UltraTextEditor TextEditor_AuthenKey;
        /// <summary>
        /// Serial of drive C, read once in the constructor and used as the only input to the key
        /// derivation in the OK handler.
        /// </summary>
        private uint volumeSerial;
		

		#endregion Private Properties 



        #region Private Methods (3) 

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if(components != null)
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}

        #region Windows Form Designer generated code

        /// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.ultraButtonOK = new Infragistics.Win.Misc.UltraButton();
			this.TextEditor_AuthenKey = new Infragistics.Win.UltraWinEditors.UltraTextEditor();
			((System.ComponentModel.ISupportInitialize)(this.TextEditor_AuthenKey)).BeginInit();
			this.SuspendLayout();
			// 
			// ultraButtonOK
			// 
			this.ultraButtonOK.ButtonStyle = Infragistics.Win.UIElementButtonStyle.ButtonSoft;
			this.ultraButtonOK.Location = new System.Drawing.Point(170, 40);
			this.ultraButtonOK.Name = "ultraButtonOK";
			this.ultraButtonOK.Size = new System.Drawing.Size(87, 31);
			this.ultraButtonOK.TabIndex = 0;
			this.ultraButtonOK.Text = "OK";
			this.ultraButtonOK.Click += new System.EventHandler(this.ultraButtonOK_Click);
			// 
			// TextEditor_AuthenKey
			// 
			this.TextEditor_AuthenKey.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Standard;
			this.TextEditor_AuthenKey.Location = new System.Drawing.Point(12, 12);
			this.TextEditor_AuthenKey.MaxLength = 30;
			this.TextEditor_AuthenKey.Name = "TextEditor_AuthenKey";
			this.TextEditor_AuthenKey.PasswordChar = '*';
			this.TextEditor_AuthenKey.Size = new System.Drawing.Size(245, 21);
			this.TextEditor_AuthenKey.TabIndex = 3;
			// 
			// AuthenticateUserDialog
			// 
			this.AcceptButton = this.ultraButtonOK;
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.ClientSize = new System.Drawing.Size(268, 85);
			this.Controls.Add(this.TextEditor_AuthenKey);
			this.Controls.Add(this.ultraButtonOK);
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "AuthenticateUserDialog";
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			this.Text = "User authentication";
			((System.ComponentModel.ISupportInitialize)(this.TextEditor_AuthenKey)).EndInit();
			this.ResumeLayout(false);
			this.PerformLayout();

        }

        #endregion


        /// <summary>
        /// Constructor
        /// </summary>
        public AuthenticateUserDialog()
        {
            InitializeComponent();

            volumeSerial = TalbeNia.Shared.UserAuthentication.GetVolumeSerial("C");

            uint encrypted = TalbeNia.Shared.UserAuthentication.EncryptByTripleXor(volumeSerial, TalbeNia.Shared.CRYPTO_METHOD.PC_ENCRYPT);
        }

        /// <summary>
        /// Event - OK button click
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void ultraButtonOK_Click(object sender, EventArgs e)
        {
            string strInput = TextEditor_AuthenKey.Text;

            // ToUpper makes the match case-insensitive, so "tgif" also passes; an empty box gives
            // "" and goes to the warning branch.
            if (strInput.ToUpper() == "TGIF")
            {
                // Covers derivation, the registry write and the message; a failure such as denied
                // registry access is reported to the user as an invalid key, logged, and the box
                // is cleared.
                try
                {
                    uint encrypted = TalbeNia.Shared.UserAuthentication.EncryptByTripleXor(volumeSerial, TalbeNia.Shared.CRYPTO_METHOD.PC_ENCRYPT);
                    // Pads to eight uppercase hex digits, so an encrypted value of 0x1A2B is
                    // stored as "00001A2B".
                    string keyString = String.Format("{0,8:X8}", encrypted);
                    SetUserKeyRegistry("Software\\S-NET pro2\\SetInfo", keyString);

                    MessageBox.Show(LocalText.GetInstance().GetAppText("DlgAuthenticateUser_Approved"), LocalText.GetInstance().GetAppText("Idiom_ProgramName"), MessageBoxButtons.OK, MessageBoxIcon.Information);
                    // Setting DialogResult closes a modal form; the failure paths leave it unset,
                    // so the user can try again.
                    this.DialogResult = DialogResult.OK;
                }
                catch (Exception ex)
                {
                    MessageBox.Show(LocalText.GetInstance().GetAppText("DlgAuthenticateUser_NotValidKey"), LocalText.GetInstance().GetAppText("Idiom_ProgramName"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    SystemLogger.WriteLine(ex, false);
                    TextEditor_AuthenKey.Text = "";
                }
            }
            else
            {
                MessageBox.Show(LocalText.GetInstance().GetAppText("DlgAuthenticateUser_NotValidKey"), LocalText.GetInstance().GetAppText("Idiom_ProgramName"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                TextEditor_AuthenKey.Text = "";
            }
        }

        /// <summary>
        /// Stores the user key in the current user's registry.
        /// </summary>
        /// <param name="keyName"></param>
        /// <param name="userKey"></param>
        public void SetUserKeyRegistry(string keyName, string userKey)
        {
            //region Set UserKey at Registry.
            if (keyName != null)
            {
                // Opens the subkey writable; when it does not exist yet, CreateSubKey makes it and
                // also returns a writable key, so SetValue works in both cases and overwrites any
                // earlier "UserKey". A null keyName writes nothing.
                RegistryKey rk = Registry.CurrentUser.OpenSubKey(keyName, true);

                if (rk == null)
                {
                    rk = Registry.CurrentUser.CreateSubKey(keyName);
                }
                rk.SetValue("UserKey", userKey);
                rk.Close();
            }
            //endregion
        }


        #endregion Private Methods 
    }
}
