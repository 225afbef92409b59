namespace TalbeNia.View
{
    public partial class OutdoorOptionWriteView
    {
        private System.Windows.Forms.Button _uiOpenFileButton;
        
        private System.Windows.Forms.Button _uiWriteButton;
    
        private System.Windows.Forms.OpenFileDialog _openFileDialog;
        
        private System.Windows.Forms.ListView _uiDataView;
                                   
        private System.Windows.Forms.ColumnHeader columnHeader_Num;

        private System.Windows.Forms.ColumnHeader columnHeader_Addr;

        private System.Windows.Forms.ColumnHeader columnHeader_Name;
        
        private System.Windows.Forms.ColumnHeader columnHeader_Hex;

        private System.Windows.Forms.ColumnHeader columnHeader_Dec;
         
        private System.Windows.Forms.Button _uiCloseButton;
        private System.Windows.Forms.CheckBox _checkBox_SelectAll;
        private System.Windows.Forms.GroupBox groupBox1;
        public System.Windows.Forms.ListView _uiDeviceListView;
        private System.Windows.Forms.ColumnHeader Address;
        private System.Windows.Forms.ColumnHeader Message;
        private System.Windows.Forms.ColumnHeader Progress;
        private System.Windows.Forms.CheckBox _uiDirectCheckBox;
                
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code

        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this._uiOpenFileButton = new System.Windows.Forms.Button();
            this._uiWriteButton = new System.Windows.Forms.Button();
            this._openFileDialog = new System.Windows.Forms.OpenFileDialog();
            this._uiDataView = new System.Windows.Forms.ListView();
            this.columnHeader_Num = new System.Windows.Forms.ColumnHeader();
            this.columnHeader_Addr = new System.Windows.Forms.ColumnHeader();
            this.columnHeader_Name = new System.Windows.Forms.ColumnHeader();
            this.columnHeader_Hex = new System.Windows.Forms.ColumnHeader();
            this.columnHeader_Dec = new System.Windows.Forms.ColumnHeader();
            this._uiCloseButton = new System.Windows.Forms.Button();
            this._checkBox_SelectAll = new System.Windows.Forms.CheckBox();
            this._uiDeviceListView = new System.Windows.Forms.ListView();
            this.Address = new System.Windows.Forms.ColumnHeader();
            this.Message = new System.Windows.Forms.ColumnHeader();
            this.Progress = new System.Windows.Forms.ColumnHeader();
            this.groupBox1 = new System.Windows.Forms.GroupBox();
            this._uiDirectCheckBox = new System.Windows.Forms.CheckBox();
            this.groupBox1.SuspendLayout();
            this.SuspendLayout();
            // 
            // _uiOpenFileButton
            // 
            this._uiOpenFileButton.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this._uiOpenFileButton.Location = new System.Drawing.Point(387, 19);
            this._uiOpenFileButton.Name = "_uiOpenFileButton";
            this._uiOpenFileButton.Size = new System.Drawing.Size(107, 54);
            this._uiOpenFileButton.TabIndex = 4;
            this._uiOpenFileButton.Text = "Open Option File";
            this._uiOpenFileButton.UseVisualStyleBackColor = true;
            this._uiOpenFileButton.Click += new System.EventHandler(this._uiOpenFileButton_Click);
            // 
            // _uiWriteButton
            // 
            this._uiWriteButton.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this._uiWriteButton.Location = new System.Drawing.Point(387, 102);
            this._uiWriteButton.Name = "_uiWriteButton";
            this._uiWriteButton.Size = new System.Drawing.Size(107, 54);
            this._uiWriteButton.TabIndex = 8;
            this._uiWriteButton.Text = "Write Option";
            this._uiWriteButton.UseVisualStyleBackColor = true;
            this._uiWriteButton.Click += new System.EventHandler(this._uiWriteButton_Click);
            // 
            // _openFileDialog
            // 
            this._openFileDialog.Filter = "\"*.src\" | *.src";
            this._openFileDialog.RestoreDirectory = true;
            this._openFileDialog.Title = "Select src file";
            // 
            // _uiDataView
            // 
            this._uiDataView.BackColor = System.Drawing.SystemColors.Window;
            this._uiDataView.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
            this.columnHeader_Num,
            this.columnHeader_Addr,
            this.columnHeader_Name,
            this.columnHeader_Hex,
            this.columnHeader_Dec});
            this._uiDataView.Font = new System.Drawing.Font("Dotum", 9F);
            this._uiDataView.GridLines = true;
            this._uiDataView.Location = new System.Drawing.Point(18, 182);
            this._uiDataView.Name = "_uiDataView";
            this._uiDataView.Size = new System.Drawing.Size(373, 214);
            this._uiDataView.TabIndex = 10;
            this._uiDataView.UseCompatibleStateImageBehavior = false;
            this._uiDataView.View = System.Windows.Forms.View.Details;
            // 
            // columnHeader_Num
            // 
            this.columnHeader_Num.Text = "Num";
            this.columnHeader_Num.Width = 40;
            // 
            // columnHeader_Addr
            // 
            this.columnHeader_Addr.Text = "Addr";
            this.columnHeader_Addr.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.columnHeader_Addr.Width = 40;
            // 
            // columnHeader_Name
            // 
            this.columnHeader_Name.Text = "Name";
            this.columnHeader_Name.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.columnHeader_Name.Width = 180;
            // 
            // columnHeader_Hex
            // 
            this.columnHeader_Hex.Text = "Hex";
            this.columnHeader_Hex.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.columnHeader_Hex.Width = 40;
            // 
            // columnHeader_Dec
            // 
            this.columnHeader_Dec.Text = "Dec";
            this.columnHeader_Dec.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.columnHeader_Dec.Width = 40;
            // 
            // _uiCloseButton
            // 
            this._uiCloseButton.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this._uiCloseButton.Location = new System.Drawing.Point(387, 179);
            this._uiCloseButton.Name = "_uiCloseButton";
            this._uiCloseButton.Size = new System.Drawing.Size(107, 54);
            this._uiCloseButton.TabIndex = 34;
            this._uiCloseButton.Text = "Close";
            this._uiCloseButton.UseVisualStyleBackColor = true;
            this._uiCloseButton.Click += new System.EventHandler(this._uiCloseButton_Click);
            // 
            // _checkBox_SelectAll
            // 
            this._checkBox_SelectAll.AutoSize = true;
            this._checkBox_SelectAll.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this._checkBox_SelectAll.Location = new System.Drawing.Point(10, 16);
            this._checkBox_SelectAll.Name = "_checkBox_SelectAll";
            this._checkBox_SelectAll.Size = new System.Drawing.Size(70, 17);
            this._checkBox_SelectAll.TabIndex = 36;
            this._checkBox_SelectAll.Text = "Select All";
            this._checkBox_SelectAll.UseVisualStyleBackColor = true;
            this._checkBox_SelectAll.CheckedChanged += new System.EventHandler(this._checkBox_SelectAll_CheckedChanged);
            // 
            // _uiDeviceListView
            // 
            this._uiDeviceListView.AutoArrange = false;
            this._uiDeviceListView.CheckBoxes = true;
            this._uiDeviceListView.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
            this.Address,
            this.Message,
            this.Progress});
            this._uiDeviceListView.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable;
            this._uiDeviceListView.Location = new System.Drawing.Point(10, 39);
            this._uiDeviceListView.Name = "_uiDeviceListView";
            this._uiDeviceListView.Size = new System.Drawing.Size(500, 118);
            this._uiDeviceListView.Sorting = System.Windows.Forms.SortOrder.Ascending;
            this._uiDeviceListView.TabIndex = 35;
            this._uiDeviceListView.UseCompatibleStateImageBehavior = false;
            this._uiDeviceListView.View = System.Windows.Forms.View.Details;
            // 
            // Address
            // 
            this.Address.Text = "Address";
            this.Address.Width = 73;
            // 
            // Message
            // 
            this.Message.Text = "Message";
            this.Message.Width = 359;
            // 
            // Progress
            // 
            this.Progress.Text = "Progress";
            this.Progress.Width = 63;
            // 
            // groupBox1
            // 
            this.groupBox1.Controls.Add(this._uiWriteButton);
            this.groupBox1.Controls.Add(this._uiOpenFileButton);
            this.groupBox1.Controls.Add(this._uiCloseButton);
            this.groupBox1.Location = new System.Drawing.Point(10, 163);
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.Size = new System.Drawing.Size(500, 245);
            this.groupBox1.TabIndex = 37;
            this.groupBox1.TabStop = false;
            // 
            // _uiDirectCheckBox
            // 
            this._uiDirectCheckBox.AutoSize = true;
            this._uiDirectCheckBox.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this._uiDirectCheckBox.Location = new System.Drawing.Point(456, 16);
            this._uiDirectCheckBox.Name = "_uiDirectCheckBox";
            this._uiDirectCheckBox.Size = new System.Drawing.Size(54, 17);
            this._uiDirectCheckBox.TabIndex = 38;
            this._uiDirectCheckBox.Text = "Direct";
            this._uiDirectCheckBox.UseVisualStyleBackColor = true;
            this._uiDirectCheckBox.CheckedChanged += new System.EventHandler(this._uiDirectCheckBox_CheckedChanged);
            // 
            // OutdoorOptionWriteView
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.SystemColors.Control;
            this.ClientSize = new System.Drawing.Size(519, 414);
            this.Controls.Add(this._uiDirectCheckBox);
            this.Controls.Add(this._checkBox_SelectAll);
            this.Controls.Add(this._uiDeviceListView);
            this.Controls.Add(this._uiDataView);
            this.Controls.Add(this.groupBox1);
            this.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "OutdoorOptionWriteView";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Outdoor Option Write";
            this.FormClosed += new System.Windows.Forms.FormClosedEventHandler(this.EepromWriterView_FormClosed);
            this.Load += new System.EventHandler(this.OutdoorOptionWriteView_Load);
            this.groupBox1.ResumeLayout(false);
            this.ResumeLayout(false);
            this.PerformLayout();
        }
        #endregion

    }
}
