using System.Drawing;
using System.Windows.Forms;

namespace TalbeNia.View
{
    partial class RecordPlayer
    {
        private System.ComponentModel.IContainer components = null;
        private Button _uiPlayButton;
        private TrackBar _uiSeekBar;
        private Label _uiCurrentTime;
        private Label _uiDuration;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this._uiPlayButton = new Button();
            this._uiSeekBar = new TrackBar();
            this._uiCurrentTime = new Label();
            this._uiDuration = new Label();
            ((System.ComponentModel.ISupportInitialize)(this._uiSeekBar)).BeginInit();
            this.SuspendLayout();
            // 
            // _uiPlayButton
            // 
            this._uiPlayButton.Location = new Point(2, 2);
            this._uiPlayButton.Name = "_uiPlayButton";
            this._uiPlayButton.Size = new Size(40, 40);
            this._uiPlayButton.TabIndex = 0;
            this._uiPlayButton.Click += new System.EventHandler(this._uiPlayButton_Click);
            // 
            // _uiSeekBar
            // 
            this._uiSeekBar.Location = new Point(48, 8);
            this._uiSeekBar.Name = "_uiSeekBar";
            this._uiSeekBar.Size = new Size(260, 28);
            this._uiSeekBar.TabIndex = 1;
            this._uiSeekBar.TickStyle = TickStyle.None;
            this._uiSeekBar.MouseUp += new MouseEventHandler(this._uiSeekBar_MouseUp);
            // 
            // _uiCurrentTime, _uiDuration
            // 
            this._uiCurrentTime.AutoSize = true;
            this._uiCurrentTime.Location = new Point(314, 4);
            this._uiCurrentTime.Name = "_uiCurrentTime";
            this._uiDuration.AutoSize = true;
            this._uiDuration.Location = new Point(314, 24);
            this._uiDuration.Name = "_uiDuration";
            // 
            // RecordPlayer
            // 
            this.Controls.Add(this._uiPlayButton);
            this.Controls.Add(this._uiSeekBar);
            this.Controls.Add(this._uiCurrentTime);
            this.Controls.Add(this._uiDuration);
            this.Name = "RecordPlayer";
            this.Size = new Size(520, 44);
            ((System.ComponentModel.ISupportInitialize)(this._uiSeekBar)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
}
