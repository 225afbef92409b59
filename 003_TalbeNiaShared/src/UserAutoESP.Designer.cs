using System;

namespace TalbeNia.Shared
{
    public partial class UserAutoESP : System.Windows.Forms.Form
    {
        private System.Windows.Forms.Button btn_Cancel;
        private System.Windows.Forms.Button btn_OK;
        private System.Windows.Forms.RadioButton _uiRadioUnused;
        private System.Windows.Forms.RadioButton _uiRadioUsed;

        /// <summary>
        /// 필수 디자이너 변수입니다.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Auto Esp Form Event
        /// </summary>
        public event EventHandler OKClicked;

        /// <summary>
        /// curent checking status
        /// </summary>
        public bool Eable
        {
            get { return _uiRadioUsed.Checked; }
        }

        public UserAutoESP()
        {
            this.InitializeComponent();
            this.Text = "Auto ESP";
        }

        private void btn_OK_Click(object sender, System.EventArgs e)
        {
            if (OKClicked != null)
            {
                this.OKClicked(this, new EventArgs());
            }
        }

        private void btn_Cancel_Click(object sender, System.EventArgs e)
        {
            this.Close();
        }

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
            this.btn_Cancel = new System.Windows.Forms.Button();
            this.btn_OK = new System.Windows.Forms.Button();
            this._uiRadioUnused = new System.Windows.Forms.RadioButton();
            this._uiRadioUsed = new System.Windows.Forms.RadioButton();
            this.SuspendLayout();
            // 
            // btn_Cancel
            // 
            this.btn_Cancel.Location = new System.Drawing.Point(160, 96);
            this.btn_Cancel.Name = "btn_Cancel";
            this.btn_Cancel.Size = new System.Drawing.Size(75, 23);
            this.btn_Cancel.TabIndex = 7;
            this.btn_Cancel.Text = "Cancel";
            this.btn_Cancel.UseVisualStyleBackColor = true;
            this.btn_Cancel.Click += new System.EventHandler(this.btn_Cancel_Click);
            // 
            // btn_OK
            // 
            this.btn_OK.Location = new System.Drawing.Point(47, 96);
            this.btn_OK.Name = "btn_OK";
            this.btn_OK.Size = new System.Drawing.Size(75, 23);
            this.btn_OK.TabIndex = 6;
            this.btn_OK.Text = "OK";
            this.btn_OK.UseVisualStyleBackColor = true;
            this.btn_OK.Click += new System.EventHandler(this.btn_OK_Click);
            // 
            // _uiRadioUnused
            // 
            this._uiRadioUnused.AutoSize = true;
            this._uiRadioUnused.Location = new System.Drawing.Point(164, 46);
            this._uiRadioUnused.Name = "_uiRadioUnused";
            this._uiRadioUnused.Size = new System.Drawing.Size(65, 16);
            this._uiRadioUnused.TabIndex = 44;
            this._uiRadioUnused.Tag = "0";
            this._uiRadioUnused.Text = "Disable";
            this._uiRadioUnused.UseVisualStyleBackColor = true;
            // 
            // _uiRadioUsed
            // 
            this._uiRadioUsed.AutoSize = true;
            this._uiRadioUsed.Checked = true;
            this._uiRadioUsed.Location = new System.Drawing.Point(55, 46);
            this._uiRadioUsed.Name = "_uiRadioUsed";
            this._uiRadioUsed.Size = new System.Drawing.Size(62, 16);
            this._uiRadioUsed.TabIndex = 43;
            this._uiRadioUsed.TabStop = true;
            this._uiRadioUsed.Tag = "1";
            this._uiRadioUsed.Text = "Enable";
            this._uiRadioUsed.UseVisualStyleBackColor = true;
            // 
            // UserAutoESP
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(7F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.SystemColors.Control;
            this.ClientSize = new System.Drawing.Size(284, 145);
            this.Controls.Add(this._uiRadioUnused);
            this.Controls.Add(this._uiRadioUsed);
            this.Controls.Add(this.btn_Cancel);
            this.Controls.Add(this.btn_OK);
            this.Name = "UserAutoESP";
            this.Text = "Auto ESP Setting";
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion
    }
}
