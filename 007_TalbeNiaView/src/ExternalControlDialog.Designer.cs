namespace TalbeNia.View
{
    partial class ExternalControlDialog
    {
        /// <summary>
        /// 필수 디자이너 변수입니다.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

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

        #region Windows Form Designer generated code

        /// <summary>
        /// 디자이너 지원에 필요한 메서드입니다. 
        /// 이 메서드의 내용을 코드 편집기로 수정하지 마십시오.
        /// </summary>
        private void InitializeComponent()
        {
            this.tabControl1 = new System.Windows.Forms.TabControl();
            this._uiTestRunTabPage = new System.Windows.Forms.TabPage();
            this.btn_TestRunSend = new System.Windows.Forms.Button();
            this.lbl_OutdoorUnitAddress = new System.Windows.Forms.Label();
            this.cmbbx_OutdoorUnitAddress = new System.Windows.Forms.ComboBox();
            this._uiRefrigerantCheckTabPage = new System.Windows.Forms.TabPage();
            this.btn_RefrigerantSend = new System.Windows.Forms.Button();
            this.lbl_OutdoorUnitAddress2 = new System.Windows.Forms.Label();
            this.cmbbx_OutdoorUnitAddress2 = new System.Windows.Forms.ComboBox();
            this.tabControl1.SuspendLayout();
            this._uiTestRunTabPage.SuspendLayout();
            this._uiRefrigerantCheckTabPage.SuspendLayout();
            this.SuspendLayout();
            // 
            // tabControl1
            // 
            this.tabControl1.Controls.Add(this._uiTestRunTabPage);
            this.tabControl1.Controls.Add(this._uiRefrigerantCheckTabPage);
            this.tabControl1.Location = new System.Drawing.Point(1, 1);
            this.tabControl1.Name = "tabControl1";
            this.tabControl1.SelectedIndex = 0;
            this.tabControl1.Size = new System.Drawing.Size(390, 200);
            this.tabControl1.TabIndex = 3;
            // 
            // _uiTestRunTabPage
            // 
            this._uiTestRunTabPage.Controls.Add(this.btn_TestRunSend);
            this._uiTestRunTabPage.Controls.Add(this.lbl_OutdoorUnitAddress);
            this._uiTestRunTabPage.Controls.Add(this.cmbbx_OutdoorUnitAddress);
            this._uiTestRunTabPage.Location = new System.Drawing.Point(4, 22);
            this._uiTestRunTabPage.Name = "_uiTestRunTabPage";
            this._uiTestRunTabPage.Padding = new System.Windows.Forms.Padding(3);
            this._uiTestRunTabPage.Size = new System.Drawing.Size(382, 174);
            this._uiTestRunTabPage.TabIndex = 0;
            this._uiTestRunTabPage.Text = "자동점검운전";
            this._uiTestRunTabPage.UseVisualStyleBackColor = true;
            // 
            // btn_TestRunSend
            // 
            this.btn_TestRunSend.Location = new System.Drawing.Point(102, 104);
            this.btn_TestRunSend.Name = "btn_TestRunSend";
            this.btn_TestRunSend.Size = new System.Drawing.Size(160, 27);
            this.btn_TestRunSend.TabIndex = 4;
            this.btn_TestRunSend.Text = "Send";
            this.btn_TestRunSend.UseVisualStyleBackColor = true;
            this.btn_TestRunSend.Click += new System.EventHandler(this.btn_TestRunSend_Click);
            // 
            // lbl_OutdoorUnitAddress
            // 
            this.lbl_OutdoorUnitAddress.AutoSize = true;
            this.lbl_OutdoorUnitAddress.Location = new System.Drawing.Point(34, 50);
            this.lbl_OutdoorUnitAddress.Name = "lbl_OutdoorUnitAddress";
            this.lbl_OutdoorUnitAddress.Size = new System.Drawing.Size(125, 12);
            this.lbl_OutdoorUnitAddress.TabIndex = 4;
            this.lbl_OutdoorUnitAddress.Text = "Outdoor Unit Address";
            this.lbl_OutdoorUnitAddress.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // cmbbx_OutdoorUnitAddress
            // 
            this.cmbbx_OutdoorUnitAddress.FormattingEnabled = true;
            this.cmbbx_OutdoorUnitAddress.Location = new System.Drawing.Point(187, 46);
            this.cmbbx_OutdoorUnitAddress.Name = "cmbbx_OutdoorUnitAddress";
            this.cmbbx_OutdoorUnitAddress.Size = new System.Drawing.Size(151, 20);
            this.cmbbx_OutdoorUnitAddress.Sorted = true;
            this.cmbbx_OutdoorUnitAddress.TabIndex = 2;
            // 
            // _uiRefrigerantCheckTabPage
            // 
            this._uiRefrigerantCheckTabPage.Controls.Add(this.btn_RefrigerantSend);
            this._uiRefrigerantCheckTabPage.Controls.Add(this.lbl_OutdoorUnitAddress2);
            this._uiRefrigerantCheckTabPage.Controls.Add(this.cmbbx_OutdoorUnitAddress2);
            this._uiRefrigerantCheckTabPage.Location = new System.Drawing.Point(4, 22);
            this._uiRefrigerantCheckTabPage.Name = "_uiRefrigerantCheckTabPage";
            this._uiRefrigerantCheckTabPage.Padding = new System.Windows.Forms.Padding(3);
            this._uiRefrigerantCheckTabPage.Size = new System.Drawing.Size(382, 174);
            this._uiRefrigerantCheckTabPage.TabIndex = 1;
            this._uiRefrigerantCheckTabPage.Text = "냉매량검지운전";
            this._uiRefrigerantCheckTabPage.UseVisualStyleBackColor = true;
            // 
            // btn_RefrigerantSend
            // 
            this.btn_RefrigerantSend.Location = new System.Drawing.Point(102, 104);
            this.btn_RefrigerantSend.Name = "btn_RefrigerantSend";
            this.btn_RefrigerantSend.Size = new System.Drawing.Size(160, 27);
            this.btn_RefrigerantSend.TabIndex = 6;
            this.btn_RefrigerantSend.Text = "Send";
            this.btn_RefrigerantSend.UseVisualStyleBackColor = true;
            this.btn_RefrigerantSend.Click += new System.EventHandler(this.btn_RefrigerantSend_Click);
            // 
            // lbl_OutdoorUnitAddress2
            // 
            this.lbl_OutdoorUnitAddress2.AutoSize = true;
            this.lbl_OutdoorUnitAddress2.Location = new System.Drawing.Point(34, 50);
            this.lbl_OutdoorUnitAddress2.Name = "lbl_OutdoorUnitAddress2";
            this.lbl_OutdoorUnitAddress2.Size = new System.Drawing.Size(125, 12);
            this.lbl_OutdoorUnitAddress2.TabIndex = 7;
            this.lbl_OutdoorUnitAddress2.Text = "Outdoor Unit Address";
            this.lbl_OutdoorUnitAddress2.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // cmbbx_OutdoorUnitAddress2
            // 
            this.cmbbx_OutdoorUnitAddress2.FormattingEnabled = true;
            this.cmbbx_OutdoorUnitAddress2.Location = new System.Drawing.Point(187, 46);
            this.cmbbx_OutdoorUnitAddress2.Name = "cmbbx_OutdoorUnitAddress2";
            this.cmbbx_OutdoorUnitAddress2.Size = new System.Drawing.Size(151, 20);
            this.cmbbx_OutdoorUnitAddress2.Sorted = true;
            this.cmbbx_OutdoorUnitAddress2.TabIndex = 5;
            // 
            // ExternalControlDialog
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(7F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(391, 198);
            this.Controls.Add(this.tabControl1);
            this.MinimumSize = new System.Drawing.Size(349, 196);
            this.Name = "ExternalControlDialog";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "ExternalControlDialog";
            this.tabControl1.ResumeLayout(false);
            this._uiTestRunTabPage.ResumeLayout(false);
            this._uiTestRunTabPage.PerformLayout();
            this._uiRefrigerantCheckTabPage.ResumeLayout(false);
            this._uiRefrigerantCheckTabPage.PerformLayout();
            this.ResumeLayout(false);

        }

        #endregion

        private System.Windows.Forms.TabControl tabControl1;
		private System.Windows.Forms.TabPage _uiTestRunTabPage;
        private System.Windows.Forms.ComboBox cmbbx_OutdoorUnitAddress;
        private System.Windows.Forms.TabPage _uiRefrigerantCheckTabPage;
        private System.Windows.Forms.Label lbl_OutdoorUnitAddress;
        private System.Windows.Forms.Button btn_TestRunSend;
        private System.Windows.Forms.Button btn_RefrigerantSend;
        private System.Windows.Forms.Label lbl_OutdoorUnitAddress2;
        private System.Windows.Forms.ComboBox cmbbx_OutdoorUnitAddress2;
	}
}
