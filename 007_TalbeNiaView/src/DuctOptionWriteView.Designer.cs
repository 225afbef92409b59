using System.Windows.Forms;

namespace TalbeNia.View
{
    partial class DuctOptionWriteView : Form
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
            _uiOpenFileButton = new System.Windows.Forms.Button();
            _uiWriteButton = new System.Windows.Forms.Button();
            _openFileDialog = new System.Windows.Forms.OpenFileDialog();
            _uiDataView = new System.Windows.Forms.ListView();
            columnHeader_Num = new System.Windows.Forms.ColumnHeader();
            columnHeader_Name = new System.Windows.Forms.ColumnHeader();
            columnHeader_Dec = new System.Windows.Forms.ColumnHeader();
            columnHeader_Hex = new System.Windows.Forms.ColumnHeader();
            _uiCloseButton = new System.Windows.Forms.Button();
            _checkBox_SelectAll = new System.Windows.Forms.CheckBox();
            _uiDeviceListView = new System.Windows.Forms.ListView();
            Address = new System.Windows.Forms.ColumnHeader();
            Message = new System.Windows.Forms.ColumnHeader();
            Progress = new System.Windows.Forms.ColumnHeader();
            groupBox1 = new System.Windows.Forms.GroupBox();
            groupBox1.SuspendLayout();
            SuspendLayout();
            // 
            // _uiOpenFileButton
            // 
            _uiOpenFileButton.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            _uiOpenFileButton.Location = new System.Drawing.Point(486, 19);
            _uiOpenFileButton.Name = "_uiOpenFileButton";
            _uiOpenFileButton.Size = new System.Drawing.Size(107, 54);
            _uiOpenFileButton.TabIndex = 4;
            _uiOpenFileButton.Text = "Open Option File";
            _uiOpenFileButton.UseVisualStyleBackColor = true;
            _uiOpenFileButton.Click += new System.EventHandler(_uiOpenFileButton_Click);
            // 
            // _uiWriteButton
            // 
            _uiWriteButton.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            _uiWriteButton.Location = new System.Drawing.Point(486, 102);
            _uiWriteButton.Name = "_uiWriteButton";
            _uiWriteButton.Size = new System.Drawing.Size(107, 54);
            _uiWriteButton.TabIndex = 8;
            _uiWriteButton.Text = "Write Option";
            _uiWriteButton.UseVisualStyleBackColor = true;
            _uiWriteButton.Click += new System.EventHandler(_uiWriteButton_Click);
            // 
            // _openFileDialog
            // 
            _openFileDialog.Filter = "\"*.src\" | *.src";
            _openFileDialog.RestoreDirectory = true;
            _openFileDialog.Title = "Select src file";
            // 
            // _uiDataView
            // 
            _uiDataView.BackColor = System.Drawing.SystemColors.Window;
            _uiDataView.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] { columnHeader_Num, columnHeader_Name, columnHeader_Dec, columnHeader_Hex });
            _uiDataView.Font = new System.Drawing.Font("Dotum", 9F);
            _uiDataView.GridLines = true;
            _uiDataView.Location = new System.Drawing.Point(18, 182);
            _uiDataView.Name = "_uiDataView";
            _uiDataView.Size = new System.Drawing.Size(472, 214);
            _uiDataView.TabIndex = 10;
            _uiDataView.UseCompatibleStateImageBehavior = false;
            _uiDataView.View = System.Windows.Forms.View.Details;
            // 
            // columnHeader_Num
            // 
            columnHeader_Num.Text = "Index";
            columnHeader_Num.Width = 45;
            // 
            // columnHeader_Name
            // 
            columnHeader_Name.Text = "Name";
            columnHeader_Name.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            columnHeader_Name.Width = 200;
            // 
            // columnHeader_Dec
            // 
            columnHeader_Dec.Text = "Dec";
            columnHeader_Dec.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            columnHeader_Dec.Width = 100;
            // 
            // columnHeader_Hex
            // 
            columnHeader_Hex.Text = "Hex";
            columnHeader_Hex.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            columnHeader_Hex.Width = 100;
            // 
            // _uiCloseButton
            // 
            _uiCloseButton.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            _uiCloseButton.Location = new System.Drawing.Point(486, 179);
            _uiCloseButton.Name = "_uiCloseButton";
            _uiCloseButton.Size = new System.Drawing.Size(107, 54);
            _uiCloseButton.TabIndex = 34;
            _uiCloseButton.Text = "Close";
            _uiCloseButton.UseVisualStyleBackColor = true;
            _uiCloseButton.Click += new System.EventHandler(_uiCloseButton_Click);
            // 
            // _checkBox_SelectAll
            // 
            _checkBox_SelectAll.AutoSize = true;
            _checkBox_SelectAll.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            _checkBox_SelectAll.Location = new System.Drawing.Point(10, 16);
            _checkBox_SelectAll.Name = "_checkBox_SelectAll";
            _checkBox_SelectAll.Size = new System.Drawing.Size(70, 17);
            _checkBox_SelectAll.TabIndex = 36;
            _checkBox_SelectAll.Text = "Select All";
            _checkBox_SelectAll.UseVisualStyleBackColor = true;
            _checkBox_SelectAll.CheckedChanged += new System.EventHandler(_checkBox_SelectAll_CheckedChanged);
            // 
            // _uiDeviceListView
            // 
            _uiDeviceListView.AutoArrange = false;
            _uiDeviceListView.CheckBoxes = true;
            _uiDeviceListView.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] { Address, Message, Progress });
            _uiDeviceListView.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable;
            _uiDeviceListView.Location = new System.Drawing.Point(10, 39);
            _uiDeviceListView.Name = "_uiDeviceListView";
            _uiDeviceListView.Size = new System.Drawing.Size(599, 118);
            _uiDeviceListView.Sorting = System.Windows.Forms.SortOrder.Ascending;
            _uiDeviceListView.TabIndex = 35;
            _uiDeviceListView.UseCompatibleStateImageBehavior = false;
            _uiDeviceListView.View = System.Windows.Forms.View.Details;
            // 
            // Address
            // 
            Address.Text = "Address";
            Address.Width = 73;
            // 
            // Message
            // 
            Message.Text = "Message";
            Message.Width = 390;
            // 
            // Progress
            // 
            Progress.Text = "Progress";
            Progress.Width = 125;
            // 
            // groupBox1
            // 
            groupBox1.Controls.Add(_uiWriteButton);
            groupBox1.Controls.Add(_uiOpenFileButton);
            groupBox1.Controls.Add(_uiCloseButton);
            groupBox1.Location = new System.Drawing.Point(10, 163);
            groupBox1.Name = "groupBox1";
            groupBox1.Size = new System.Drawing.Size(599, 245);
            groupBox1.TabIndex = 37;
            groupBox1.TabStop = false;
            // 
            // DuctOptionWriteView
            // 
            AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            BackColor = System.Drawing.SystemColors.Control;
            ClientSize = new System.Drawing.Size(624, 414);
            Controls.Add(_checkBox_SelectAll);
            Controls.Add(_uiDeviceListView);
            Controls.Add(_uiDataView);
            Controls.Add(groupBox1);
            Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            MaximizeBox = false;
            MinimizeBox = false;
            Name = "DuctOptionWriteView";
            StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            Text = "Duct Option";
            FormClosed += new System.Windows.Forms.FormClosedEventHandler(EepromWriterView_FormClosed);
            groupBox1.ResumeLayout(false);
            ResumeLayout(false);
            PerformLayout();

        }

        #endregion

        private System.Windows.Forms.Button _uiOpenFileButton;
        private System.Windows.Forms.Button _uiWriteButton;
        private System.Windows.Forms.OpenFileDialog _openFileDialog;
        private System.Windows.Forms.ListView _uiDataView;
        private System.Windows.Forms.ColumnHeader columnHeader_Num;
        private System.Windows.Forms.ColumnHeader columnHeader_Name;
        private System.Windows.Forms.ColumnHeader columnHeader_Dec;
        private System.Windows.Forms.ColumnHeader columnHeader_Hex;

        public struct DuctEEPROMDataItem
        {
            public int Index;
            public string Name;
            public int Data;
            public int byteSize;

            public static DuctEEPROMDataItem Parse(int index, string name, int value, int size)
            {
                return new DuctEEPROMDataItem()
                {
                    Index = index,
                    Name = name,
                    Data = value,
                    byteSize = size
                };
            }
        }

        private Button _uiCloseButton;
        public ListView _uiDeviceListView;
        private ColumnHeader Address;
        private ColumnHeader Message;
        private ColumnHeader Progress;
        private CheckBox _checkBox_SelectAll;
        private GroupBox groupBox1;

        private bool _deviceUnitUpdateWhenAdd = true;
    }
}
