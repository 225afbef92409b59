namespace TalbeNia.View
{
    partial class RemoconTempSensorView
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

        #region Windows Form 디자이너에서 생성한 코드
        private System.Windows.Forms.CheckBox CheckBox_AllSelect;
        public MultiSelectListView _uiUnitList;
        private System.Collections.Generic.Dictionary<int, TalbeNia.Shared.DeviceUnit> _foundIndoorUnits = new System.Collections.Generic.Dictionary<int, TalbeNia.Shared.DeviceUnit>();
        
        private System.Windows.Forms.Button _btnSetIndoorUnitSensor;
        private System.Windows.Forms.Button _btnSetWiredRemoconSensor;
        private System.Windows.Forms.Button _btnRefresh;
        private System.Collections.Generic.List<string> _seletectDevice;
        private TalbeNia.Controller.RemoconController _remoconController;

        private void InitializeComponent()
        {
            this.CheckBox_AllSelect = new System.Windows.Forms.CheckBox();
            this._uiUnitList = new TalbeNia.View.MultiSelectListView();
            this._btnSetIndoorUnitSensor = new System.Windows.Forms.Button();
            this._btnSetWiredRemoconSensor = new System.Windows.Forms.Button();
            this._btnRefresh = new System.Windows.Forms.Button();
            this.SuspendLayout();

            this.CheckBox_AllSelect.AutoSize = true;
            this.CheckBox_AllSelect.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.CheckBox_AllSelect.Location = new System.Drawing.Point(13, 16);
            this.CheckBox_AllSelect.Name = "CheckBox_AllSelect";
            this.CheckBox_AllSelect.Size = new System.Drawing.Size(77, 16);
            this.CheckBox_AllSelect.TabIndex = 8;
            this.CheckBox_AllSelect.Text = "Select All";
            this.CheckBox_AllSelect.UseVisualStyleBackColor = true;
            this.CheckBox_AllSelect.CheckedChanged += new System.EventHandler(this.CheckBox_AllSelect_CheckStateChanged);

            this._uiUnitList.FullRowSelect = true;
            this._uiUnitList.HideSelection = false;
            this._uiUnitList.Location = new System.Drawing.Point(13, 43);
            this._uiUnitList.Name = "_uiUnitList";
            this._uiUnitList.Size = new System.Drawing.Size(393, 180);
            this._uiUnitList.Sorting = System.Windows.Forms.SortOrder.Ascending;
            this._uiUnitList.TabIndex = 9;
            this._uiUnitList.UseCompatibleStateImageBehavior = false;
            this._uiUnitList.View = System.Windows.Forms.View.Details;
            this._uiUnitList.ItemSelectionChanged += new System.Windows.Forms.ListViewItemSelectionChangedEventHandler(_uiUnitList_ItemSelectionChanged);
            
            this._btnSetIndoorUnitSensor.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this._btnSetIndoorUnitSensor.Location = new System.Drawing.Point(13, 252);
            this._btnSetIndoorUnitSensor.Name = "_btnSetIndoorUnitSensor";
            this._btnSetIndoorUnitSensor.Size = new System.Drawing.Size(182, 49);
            this._btnSetIndoorUnitSensor.TabIndex = 16;
            this._btnSetIndoorUnitSensor.Text = "실내기 센서";
            this._btnSetIndoorUnitSensor.UseVisualStyleBackColor = true;
            this._btnSetIndoorUnitSensor.Click += new System.EventHandler(this._btnSetIndoorUnitSensor_Click);

            this._btnSetWiredRemoconSensor.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this._btnSetWiredRemoconSensor.Location = new System.Drawing.Point(212, 252);
            this._btnSetWiredRemoconSensor.Name = "_btnSetWiredRemoconSensor";
            this._btnSetWiredRemoconSensor.Size = new System.Drawing.Size(194, 49);
            this._btnSetWiredRemoconSensor.TabIndex = 17;
            this._btnSetWiredRemoconSensor.Text = "유선리모컨 센서";
            this._btnSetWiredRemoconSensor.UseVisualStyleBackColor = true;
            this._btnSetWiredRemoconSensor.Click += new System.EventHandler(this._btnSetWiredRemoconSensor_Click);

            this._btnRefresh.ImeMode = System.Windows.Forms.ImeMode.NoControl;
			this._btnRefresh.Location = new System.Drawing.Point(326, 12);
			this._btnRefresh.Name = "_btnRefresh";
			this._btnRefresh.Size = new System.Drawing.Size(80, 25);
			this._btnRefresh.TabIndex = 16;
			this._btnRefresh.Text = "Refresh";
			this._btnRefresh.UseVisualStyleBackColor = true;
			this._btnRefresh.Click += new System.EventHandler(this._btnRefresh_Click);


            this.AutoScaleDimensions = new System.Drawing.SizeF(7F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(418, 328);
            this.Controls.Add(this._btnSetWiredRemoconSensor);
            this.Controls.Add(this._btnRefresh);
            this.Controls.Add(this._btnSetIndoorUnitSensor);
            this.Controls.Add(this._uiUnitList);
            this.Controls.Add(this.CheckBox_AllSelect);
            this.Name = "RemoconTempSensorView";
            this.Text = "RemoconTempSensorView";
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        #endregion
    }
}
