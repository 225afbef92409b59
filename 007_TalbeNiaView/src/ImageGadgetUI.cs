/*
 * A WinForms user control that shows an ImageGadget as a picture with text labels laid over it.
 * Assigning the Gadget property drives everything: it places and sizes the control from the
 * gadget, shows the gadget's DataSource image, and builds one label per FactorInfo through
 * SetLables. Each label is data-bound to its factor's TextValue and kept in a map keyed by
 * ProtocolID, so that the next assignment can remove the old labels.
 */
namespace TalbeNia.View
{
    using System;
    using System.Collections.Generic;
    using System.ComponentModel;
    using System.Drawing;
    using System.Windows.Forms;

    #region Using Directives

    using TalbeNia.Shared;
    using TalbeNia.Shared.Gadget;

    #endregion

    /// <summary>
    /// Image Class
    /// </summary>
    public class ImageGadgetUI : UserControl
    {
        #region Definitions

        /// <summary>Container 변수 항목입니다.</summary>
        private System.ComponentModel.IContainer components = null;

        private System.Windows.Forms.PictureBox _uiPictureBox;

        /// <summary>
        /// _gadget
        /// </summary>
        private ImageGadget _gadget;

        /// <summary>
        /// _uiFactors
        /// </summary>
        private Dictionary<string, Label> _uiFactors;

        #endregion

        #region Constructors

        /// <summary>
        /// Initializes a new instance of the <see cref="ImageGadgetUI"/> class.
        /// </summary>
        public ImageGadgetUI()
            : base()
        {
            this.InitializeComponent();
            // The map is created after InitializeComponent, and it must exist before the Gadget
            // setter runs, because the setter clears it and then fills it.
            this._uiFactors = new Dictionary<string, Label>();
        }

        #endregion

        #region Properties

        /// <summary>
        /// Gets or sets GadgetName.
        /// </summary>
        public string GadgetName
        {
            get
            {
                // A gadget must be assigned first; while _gadget is null, both accessors throw a
                // NullReferenceException.
                return this._gadget.Name;
            }

            set
            {
                this._gadget.Name = value;
            }
        }

        /// <summary>
        /// Gets or sets the gadget.
        /// </summary>
        /// <value>The gadget.</value>
        public ImageGadget Gadget
        {
            get
            {
                return this._gadget;
            }

            set
            {
                if (value == null)
                { // Free Memory
                    // Setting null drops the gadget and its image, and empties the label map.
                    this._gadget = null;
                    this._uiPictureBox.Image = null;
                    this._uiFactors.Clear();
                }
                else
                {
                    this._gadget = value;

                    this._uiPictureBox.Image = null;
                    this._uiPictureBox.Image = this._gadget.DataSource;
                    this._gadget.GadgetChanged += new EventHandler<EventArgs>(this._gadget_GadgetChanged);

                    // Position and size come from the gadget in the parent's client coordinates,
                    // for example LocationX 10 and Width 257 put the control at x=10, 257 pixels
                    // wide.
                    this.Location = new Point(this._gadget.LocationX, this._gadget.LocationY);
                    this.Size = new Size(this._gadget.Width, this._gadget.Height);

                    // Labels from an earlier gadget are removed here before the new gadget's
                    // labels are added.
                    foreach (Label old in this._uiFactors.Values)
                    {
                        this.Controls.Remove(old);
                        old.Dispose();
                    }

                    // The map is emptied before SetLables runs, since its Add would throw on a
                    // ProtocolID that is still present.
                    this._uiFactors.Clear();
                    this.SetLables();
                }
            }
        }

        #endregion

        #region Methods

        #region Component Designer generated code
        /// <summary>
        /// Dispose
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (this.components != null))
            {
                this.components.Dispose();
            }

            // The base call also disposes the child controls that are still in Controls, including
            // the picture box and the labels.
            base.Dispose(disposing);
        }

        /// <summary>
        /// Designer 지원에 필요한 메서드입니다.
        /// 이 메서드의 내용을 코드 편집기로 수정하지 마십시오.
        /// </summary>
        private void InitializeComponent()
        {
            this._uiPictureBox = new System.Windows.Forms.PictureBox();
            ((System.ComponentModel.ISupportInitialize)(this._uiPictureBox)).BeginInit();
            this.SuspendLayout();
            this._uiPictureBox.BackColor = System.Drawing.SystemColors.Control;
            this._uiPictureBox.Dock = System.Windows.Forms.DockStyle.Fill;
            this._uiPictureBox.Location = new System.Drawing.Point(0, 0);
            this._uiPictureBox.Name = "_uiPictureBox";
            this._uiPictureBox.Size = new System.Drawing.Size(257, 325);
            this._uiPictureBox.TabIndex = 0;
            this._uiPictureBox.TabStop = false;

            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(208)))), ((int)(((byte)(212)))), ((int)(((byte)(221)))));
            this.Controls.Add(this._uiPictureBox);
            this.Name = "ImageGadgetUI";
            this.Size = new System.Drawing.Size(257, 325);
            ((System.ComponentModel.ISupportInitialize)(this._uiPictureBox)).EndInit();
            this.ResumeLayout(false);

        }
        #endregion

        /// <summary>
        /// SetLables
        /// </summary>
        private void SetLables()
        {
            foreach (FactorInfo fi in this._gadget.FactorInfos)
            {
                Label ui = new Label();
                ui.AutoSize = true;
                ui.BackColor = Color.White;
                ui.ForeColor = Color.Blue;
                // Mono never shows again a label that was empty (zero-sized) when it was stacked.
                ui.MinimumSize = new Size(1, 1);

                // Factor coordinates are relative to this control, not to its parent.
                ui.Location = new System.Drawing.Point(fi.LocationX, fi.LocationY);
                ui.Name = fi.Name;
                ui.Text = "--";
                // The label starts as "--", and the binding then keeps Text in step with
                // fi.TextValue, formatted because formattingEnabled is true.
                ui.DataBindings.Add(new Binding("Text", fi, "TextValue", true));

                // Two factors with the same ProtocolID make Add throw an ArgumentException before
                // the second label reaches Controls.
                this._uiFactors.Add(fi.ProtocolID, ui);
                this.Controls.Add(ui);
            }

            // Sending the fill-docked picture box to the back keeps the labels drawn on top of the
            // image.
            this._uiPictureBox.SendToBack();
        }

        /// <summary>
        /// _gadget_GadgetChanged
        /// </summary>
        /// <param name="sender">The sender.</param>
        /// <param name="e">The <see cref="System.EventArgs"/> instance containing the event data.</param>
        private void _gadget_GadgetChanged(object sender, EventArgs e)
        {
            
        }

        #endregion
    }
}
