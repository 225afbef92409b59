namespace TalbeNia.Shared
{
    partial class LanguageUpdateDialog
    {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this._uiOKButton = new System.Windows.Forms.Button();
            this._uiPassword = new System.Windows.Forms.TextBox();
            this._backgroundWorker = new System.ComponentModel.BackgroundWorker();
            this.label1 = new System.Windows.Forms.Label();
            this._uiActivityIndicator = new Infragistics.Win.UltraActivityIndicator.UltraActivityIndicator();
            this._uiDescriptionLabel = new System.Windows.Forms.Label();
            this.SuspendLayout();
            // 
            // _uiOKButton
            // 
            this._uiOKButton.Location = new System.Drawing.Point(199, 12);
            this._uiOKButton.Name = "_uiOKButton";
            this._uiOKButton.Size = new System.Drawing.Size(75, 23);
            this._uiOKButton.TabIndex = 0;
            this._uiOKButton.Text = "OK";
            this._uiOKButton.UseVisualStyleBackColor = true;
            this._uiOKButton.Click += new System.EventHandler(this._uiOKButton_Click);
            // 
            // _uiPassword
            // 
            this._uiPassword.Location = new System.Drawing.Point(73, 14);
            this._uiPassword.Name = "_uiPassword";
            this._uiPassword.PasswordChar = '*';
            this._uiPassword.Size = new System.Drawing.Size(119, 20);
            this._uiPassword.TabIndex = 1;
            this._uiPassword.MouseDown += new System.Windows.Forms.MouseEventHandler(this._uiPassword_MouseDown);
            // 
            // _backgroundWorker
            // 
            this._backgroundWorker.WorkerReportsProgress = true;
            this._backgroundWorker.WorkerSupportsCancellation = true;
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Location = new System.Drawing.Point(12, 17);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(54, 13);
            this.label1.TabIndex = 4;
            this.label1.Text = "PassKey :";
            // 
            // _uiActivityIndicator
            // 
            this._uiActivityIndicator.AnimationSpeed = ((short)(50));
            this._uiActivityIndicator.CausesValidation = true;
            this._uiActivityIndicator.Location = new System.Drawing.Point(72, 12);
            this._uiActivityIndicator.MarqueeAnimationStyle = Infragistics.Win.UltraActivityIndicator.MarqueeAnimationStyle.BounceBack;
            this._uiActivityIndicator.Name = "_uiActivityIndicator";
            this._uiActivityIndicator.Size = new System.Drawing.Size(119, 23);
            this._uiActivityIndicator.TabIndex = 5;
            this._uiActivityIndicator.TabStop = true;
            this._uiActivityIndicator.Visible = false;
            // 
            // _uiDescriptionLabel
            // 
            this._uiDescriptionLabel.Font = new System.Drawing.Font("Microsoft Sans Serif", 10F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(129)));
            this._uiDescriptionLabel.Location = new System.Drawing.Point(-2, 38);
            this._uiDescriptionLabel.Name = "_uiDescriptionLabel";
            this._uiDescriptionLabel.Size = new System.Drawing.Size(293, 73);
            this._uiDescriptionLabel.TabIndex = 6;
            this._uiDescriptionLabel.Text = "Language data is updated. \r\nPlease restart S-NET pro.";
            this._uiDescriptionLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            this._uiDescriptionLabel.Visible = false;
            // 
            // LanguageUpdateDialog
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(289, 110);
            this.Controls.Add(this._uiDescriptionLabel);
            this.Controls.Add(this._uiActivityIndicator);
            this.Controls.Add(this.label1);
            this.Controls.Add(this._uiPassword);
            this.Controls.Add(this._uiOKButton);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow;
            this.Name = "LanguageUpdateDialog";
            this.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide;
            this.Text = "Language Update";
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private System.Windows.Forms.Button _uiOKButton;
        private System.Windows.Forms.TextBox _uiPassword;
        private System.ComponentModel.BackgroundWorker _backgroundWorker;
        private System.Windows.Forms.Label label1;
        private Infragistics.Win.UltraActivityIndicator.UltraActivityIndicator _uiActivityIndicator;
        private System.Windows.Forms.Label _uiDescriptionLabel;

    }
}
