namespace TalbeNia.Shared
{
    partial class UserCommandDialog
    {
        private System.Windows.Forms.Button _uiOKButton;
        private System.Windows.Forms.Button _uiCancelButton;
        private System.Windows.Forms.Button _uiUpButton;
        private System.Windows.Forms.Button _uiDownButton;
        private System.Windows.Forms.Label _uiValueText;
        private System.Windows.Forms.Label _uiDescrptionLabel;
        private System.Windows.Forms.Label _uiErrorMessage;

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
            this._uiCancelButton = new System.Windows.Forms.Button();
            this._uiUpButton = new System.Windows.Forms.Button();
            this._uiDownButton = new System.Windows.Forms.Button();
            this._uiValueText = new System.Windows.Forms.Label();
            this._uiDescrptionLabel = new System.Windows.Forms.Label();
            this._uiErrorMessage = new System.Windows.Forms.Label();
            this.SuspendLayout();
            // 
            // _uiOKButton
            // 
            this._uiOKButton.Location = new System.Drawing.Point(159, 155);
            this._uiOKButton.Name = "_uiOKButton";
            this._uiOKButton.Size = new System.Drawing.Size(75, 23);
            this._uiOKButton.TabIndex = 0;
            this._uiOKButton.Text = "OK";
            this._uiOKButton.UseVisualStyleBackColor = true;
            this._uiOKButton.Click += new System.EventHandler(this._uiOKButton_Click);
            // 
            // _uiCancelButton
            // 
            this._uiCancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this._uiCancelButton.Location = new System.Drawing.Point(249, 155);
            this._uiCancelButton.Name = "_uiCancelButton";
            this._uiCancelButton.Size = new System.Drawing.Size(75, 23);
            this._uiCancelButton.TabIndex = 1;
            this._uiCancelButton.Text = "Cancel";
            this._uiCancelButton.UseVisualStyleBackColor = true;
            // 
            // _uiUpButton
            // 
            this._uiUpButton.Location = new System.Drawing.Point(249, 80);
            this._uiUpButton.Name = "_uiUpButton";
            this._uiUpButton.Size = new System.Drawing.Size(75, 25);
            this._uiUpButton.TabIndex = 2;
            this._uiUpButton.Text = "△";
            this._uiUpButton.UseVisualStyleBackColor = true;
            this._uiUpButton.Click += new System.EventHandler(this._uiUpButton_Click);
            // 
            // _uiDownButton
            // 
            this._uiDownButton.Location = new System.Drawing.Point(249, 109);
            this._uiDownButton.Name = "_uiDownButton";
            this._uiDownButton.Size = new System.Drawing.Size(75, 25);
            this._uiDownButton.TabIndex = 3;
            this._uiDownButton.Text = "▽";
            this._uiDownButton.UseVisualStyleBackColor = true;
            this._uiDownButton.Click += new System.EventHandler(this._uiDownButton_Click);
            // 
            // _uiValueText
            // 
            this._uiValueText.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this._uiValueText.Font = new System.Drawing.Font("Microsoft Sans Serif", 14.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this._uiValueText.Location = new System.Drawing.Point(12, 88);
            this._uiValueText.Name = "_uiValueText";
            this._uiValueText.Size = new System.Drawing.Size(148, 38);
            this._uiValueText.TabIndex = 4;
            this._uiValueText.Text = "23°C";
            this._uiValueText.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // _uiDescrptionLabel
            // 
            this._uiDescrptionLabel.Font = new System.Drawing.Font("Microsoft Sans Serif", 10F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(129)));
            this._uiDescrptionLabel.Location = new System.Drawing.Point(12, 13);
            this._uiDescrptionLabel.Name = "_uiDescrptionLabel";
            this._uiDescrptionLabel.Size = new System.Drawing.Size(317, 50);
            this._uiDescrptionLabel.TabIndex = 5;
            // 
            // _uiErrorMessage
            // 
            this._uiErrorMessage.Font = new System.Drawing.Font("Microsoft Sans Serif", 10F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(129)));
            this._uiErrorMessage.Location = new System.Drawing.Point(12, 198);
            this._uiErrorMessage.Name = "_uiErrorMessage";
            this._uiErrorMessage.Size = new System.Drawing.Size(312, 23);
            this._uiErrorMessage.TabIndex = 6;
            // 
            // UserCommandDialog
            // 
            this.AcceptButton = this._uiOKButton;
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CancelButton = this._uiCancelButton;
            this.ClientSize = new System.Drawing.Size(341, 237);
            this.Controls.Add(this._uiErrorMessage);
            this.Controls.Add(this._uiDescrptionLabel);
            this.Controls.Add(this._uiValueText);
            this.Controls.Add(this._uiDownButton);
            this.Controls.Add(this._uiUpButton);
            this.Controls.Add(this._uiCancelButton);
            this.Controls.Add(this._uiOKButton);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "UserCommandDialog";
            this.ShowIcon = false;
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "User Command";
            this.ResumeLayout(false);

        }

        #endregion
    }
}
