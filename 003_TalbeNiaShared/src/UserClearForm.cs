/*
 * Windows Forms dialog with one Clear button whose click raises OKClicked. The form does not close
 * itself, so the subscriber decides what follows.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace TalbeNia.Shared
{
    public class UserClearForm : Form
    {
        public event System.EventHandler OKClicked;

        private IContainer components = null;
        private Button btn_clear;

        public UserClearForm()
        {
            InitializeComponent();
        }


        private void btn_clear_Click(object sender, EventArgs e)
        {
            // Nothing happens on click when no handler is attached.
            if (OKClicked != null)
            {
                OKClicked(this, new EventArgs());
            }
        }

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

        private void InitializeComponent()
        {
            this.btn_clear = new System.Windows.Forms.Button();
            this.SuspendLayout();

            this.btn_clear.Location = new System.Drawing.Point(40, 29);
            this.btn_clear.Name = "btn_clear";
            this.btn_clear.Size = new System.Drawing.Size(148, 35);
            this.btn_clear.TabIndex = 0;
            this.btn_clear.Text = "Clear";
            this.btn_clear.UseVisualStyleBackColor = true;
            this.btn_clear.Click += new System.EventHandler(this.btn_clear_Click);

            this.AutoScaleDimensions = new System.Drawing.SizeF(7F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(217, 87);
            this.Controls.Add(this.btn_clear);
            this.Name = "UserClearForm";
            this.Text = "UserClearForm";
            this.ResumeLayout(false);

        }



    }
}
