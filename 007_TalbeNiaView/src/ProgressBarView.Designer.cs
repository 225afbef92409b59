using System.Drawing;
using System.Windows.Forms;

namespace TalbeNia.View
{
    partial class ProgressBarView
    {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private Infragistics.Win.Misc.UltraGroupBox _ultraGroupBox;
        private System.Windows.Forms.ProgressBar progressBar1;
        private Infragistics.Win.Misc.UltraLabel _ultraLabel;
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
            Infragistics.Win.Appearance appearance1 = new Infragistics.Win.Appearance();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(ProgressBarView));
            _ultraGroupBox = new Infragistics.Win.Misc.UltraGroupBox();
            _ultraLabel = new Infragistics.Win.Misc.UltraLabel();
            progressBar1 = new System.Windows.Forms.ProgressBar();
            ((System.ComponentModel.ISupportInitialize)(_ultraGroupBox)).BeginInit();
            _ultraGroupBox.SuspendLayout();
            SuspendLayout();
            // 
            // _ultraGroupBox
            // 
            _ultraGroupBox.CaptionAlignment = Infragistics.Win.Misc.GroupBoxCaptionAlignment.Center;
            _ultraGroupBox.Controls.Add(_ultraLabel);
            _ultraGroupBox.Controls.Add(progressBar1);
            resources.ApplyResources(_ultraGroupBox, "_ultraGroupBox");
            _ultraGroupBox.Name = "_ultraGroupBox";
            _ultraGroupBox.UseWaitCursor = true;
            _ultraGroupBox.ViewStyle = Infragistics.Win.Misc.GroupBoxViewStyle.Office2007;
            // 
            // _ultraLabel
            // 
            appearance1.BackColor = Color.Transparent;
            resources.ApplyResources(appearance1, "appearance1");
            resources.ApplyResources(appearance1.FontData, "appearance1.FontData");
            appearance1.ForceApplyResources = "|FontData";
            _ultraLabel.Appearance = appearance1;
            resources.ApplyResources(_ultraLabel, "_ultraLabel");
            _ultraLabel.Name = "_ultraLabel";
            _ultraLabel.UseWaitCursor = true;
            _ultraLabel.Click += _ultraLabel_Click;
            // 
            // progressBar1
            // 
            resources.ApplyResources(progressBar1, "progressBar1");
            progressBar1.Name = "progressBar1";
            progressBar1.Step = 1;
            progressBar1.Style = ProgressBarStyle.Marquee;
            progressBar1.UseWaitCursor = true;
            // 
            // ProgressBarView
            // 
            AutoScaleMode = AutoScaleMode.None;
            BackColor = SystemColors.InactiveCaptionText;
            resources.ApplyResources(this, "$this");
            ControlBox = false;
            Controls.Add(_ultraGroupBox);
            FormBorderStyle = FormBorderStyle.FixedDialog;
            Name = "ProgressBarView";
            ShowInTaskbar = false;
            TopMost = true;
            UseWaitCursor = true;
            ((System.ComponentModel.ISupportInitialize)(_ultraGroupBox)).EndInit();
            _ultraGroupBox.ResumeLayout(false);
            ResumeLayout(false);
        }

        #endregion
    }
}
