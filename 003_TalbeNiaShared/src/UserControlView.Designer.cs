namespace TalbeNia.Shared
{
    partial class UserControlView
    {
        /// <summary>
        /// 필수 디자이너 변수입니다.
        /// </summary>
        private System.ComponentModel.IContainer components = null;
        private System.Windows.Forms.Label _uiCommandNameLabel;
        private System.Windows.Forms.TextBox _uiInputTextBox;
        private System.Windows.Forms.Label _uiRangeDescLabel;
        private System.Windows.Forms.Button _uiOKButton;
        private System.Windows.Forms.Button _uiCancelButton;
        private System.Windows.Forms.Label _uiErrorMessage;

        /// <summary>
        /// 사용 중인 모든 리소스를 정리합니다.
        /// </summary>
        /// <param name="disposing">관리되는 리소스를 삭제해야 하면 true이고, 그렇지 않으면 false입니다.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form 디자이너에서 생성한 코드

        /// <summary>
        /// 디자이너 지원에 필요한 메서드입니다. 
        /// 이 메서드의 내용을 코드 편집기로 수정하지 마십시오.
        /// </summary>
        private void InitializeComponent()
        {
            this._uiCommandNameLabel = new System.Windows.Forms.Label();
            this._uiInputTextBox = new System.Windows.Forms.TextBox();
            this._uiRangeDescLabel = new System.Windows.Forms.Label();
            this._uiOKButton = new System.Windows.Forms.Button();
            this._uiCancelButton = new System.Windows.Forms.Button();
            this._uiErrorMessage = new System.Windows.Forms.Label();
            this.SuspendLayout();
            // 
            // _uiCommandNameLabel
            // 
            this._uiCommandNameLabel.AutoSize = true;
            this._uiCommandNameLabel.Location = new System.Drawing.Point(12, 9);
            this._uiCommandNameLabel.Name = "_uiCommandNameLabel";
            this._uiCommandNameLabel.Size = new System.Drawing.Size(91, 13);
            this._uiCommandNameLabel.TabIndex = 0;
            this._uiCommandNameLabel.Text = "Command Name :";
            // 
            // _uiInputTextBox
            // 
            this._uiInputTextBox.Location = new System.Drawing.Point(12, 25);
            this._uiInputTextBox.Name = "_uiInputTextBox";
            this._uiInputTextBox.Size = new System.Drawing.Size(218, 20);
            this._uiInputTextBox.TabIndex = 1;
            this._uiInputTextBox.TextChanged += new System.EventHandler(this._uiInputTextBox_TextChanged);
            // 
            // _uiRangeDescLabel
            // 
            this._uiRangeDescLabel.AutoSize = true;
            this._uiRangeDescLabel.Location = new System.Drawing.Point(12, 48);
            this._uiRangeDescLabel.Name = "_uiRangeDescLabel";
            this._uiRangeDescLabel.Size = new System.Drawing.Size(118, 13);
            this._uiRangeDescLabel.TabIndex = 2;
            this._uiRangeDescLabel.Text = "Valid Range Desciption";
            // 
            // _uiOKButton
            // 
            this._uiOKButton.Location = new System.Drawing.Point(55, 101);
            this._uiOKButton.Name = "_uiOKButton";
            this._uiOKButton.Size = new System.Drawing.Size(75, 23);
            this._uiOKButton.TabIndex = 3;
            this._uiOKButton.Text = "OK";
            this._uiOKButton.UseVisualStyleBackColor = true;
            this._uiOKButton.Click += new System.EventHandler(this._uiOKButton_Click);
            // 
            // _uiCancelButton
            // 
            this._uiCancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this._uiCancelButton.Location = new System.Drawing.Point(146, 101);
            this._uiCancelButton.Name = "_uiCancelButton";
            this._uiCancelButton.Size = new System.Drawing.Size(75, 23);
            this._uiCancelButton.TabIndex = 4;
            this._uiCancelButton.Text = "Cancel";
            this._uiCancelButton.UseVisualStyleBackColor = true;
            // 
            // _uiErrorMessage
            // 
            this._uiErrorMessage.AutoSize = true;
            this._uiErrorMessage.ForeColor = System.Drawing.Color.Red;
            this._uiErrorMessage.Location = new System.Drawing.Point(12, 75);
            this._uiErrorMessage.Name = "_uiErrorMessage";
            this._uiErrorMessage.Size = new System.Drawing.Size(71, 13);
            this._uiErrorMessage.TabIndex = 5;
            this._uiErrorMessage.Text = "errorMessage";
            this._uiErrorMessage.Visible = false;
            // 
            // UserControlView
            // 
            this.AcceptButton = this._uiOKButton;
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CancelButton = this._uiCancelButton;
            this.ClientSize = new System.Drawing.Size(245, 149);
            this.Controls.Add(this._uiErrorMessage);
            this.Controls.Add(this._uiCancelButton);
            this.Controls.Add(this._uiOKButton);
            this.Controls.Add(this._uiRangeDescLabel);
            this.Controls.Add(this._uiInputTextBox);
            this.Controls.Add(this._uiCommandNameLabel);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "UserCommandView";
            this.ShowIcon = false;
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "User Command";
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion
    }
}
