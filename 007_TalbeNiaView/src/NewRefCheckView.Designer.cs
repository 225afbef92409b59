namespace TalbeNia.View
{
    using System;
    using System.Drawing;
    using System.ComponentModel;
    using System.Windows.Forms;
    using TalbeNia.Service;
    using TalbeNia.Shared;

    partial class NewRefCheckView
    {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer Code

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.btn_CheckResult = new System.Windows.Forms.Button();
            this.lb_Result = new System.Windows.Forms.Label();
            this.lb_Value = new System.Windows.Forms.Label();
            this.lb_judgementA_1 = new System.Windows.Forms.Label();
            this.lb_judgementA_3 = new System.Windows.Forms.Label();
            this.lb_judgementA_2 = new System.Windows.Forms.Label();
            this.lb_judgementA_4 = new System.Windows.Forms.Label();
            this.lb_pipeRate = new System.Windows.Forms.Label();
            this.label1 = new System.Windows.Forms.Label();
            this.label2 = new System.Windows.Forms.Label();
            this.label3 = new System.Windows.Forms.Label();
            this.label4 = new System.Windows.Forms.Label();
            this.label5 = new System.Windows.Forms.Label();
            this.label6 = new System.Windows.Forms.Label();
            this.label7 = new System.Windows.Forms.Label();
            this.lb_moduleAvg = new System.Windows.Forms.Label();
            this.label8 = new System.Windows.Forms.Label();
            this.lb_Fvalue = new System.Windows.Forms.Label();
            this.label9 = new System.Windows.Forms.Label();
            this.lb_f1Value = new System.Windows.Forms.Label();
            this.label11 = new System.Windows.Forms.Label();
            this.lb_f2Value = new System.Windows.Forms.Label();
            this.label10 = new System.Windows.Forms.Label();
            this.label12 = new System.Windows.Forms.Label();
            this.label13 = new System.Windows.Forms.Label();
            this.label14 = new System.Windows.Forms.Label();
            this.SuspendLayout();
            // 
            // btn_CheckResult
            // 
            this.btn_CheckResult.ImageAlign = System.Drawing.ContentAlignment.MiddleRight;
            this.btn_CheckResult.Location = new System.Drawing.Point(113, 36);
            this.btn_CheckResult.Name = "btn_CheckResult";
            this.btn_CheckResult.Size = new System.Drawing.Size(144, 37);
            this.btn_CheckResult.TabIndex = 0;
            this.btn_CheckResult.Text = "냉매량 검지";
            this.btn_CheckResult.UseVisualStyleBackColor = true;
            this.btn_CheckResult.Click += new System.EventHandler(this.btn_CheckResult_Click);
            // 
            // lb_Result
            // 
            this.lb_Result.BackColor = System.Drawing.Color.White;
            this.lb_Result.Font = new System.Drawing.Font("QuavilorOneKorean 500C", 24F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(129)));
            this.lb_Result.Location = new System.Drawing.Point(59, 93);
            this.lb_Result.Name = "lb_Result";
            this.lb_Result.Size = new System.Drawing.Size(253, 70);
            this.lb_Result.TabIndex = 1;
            this.lb_Result.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // lb_Value
            // 
            this.lb_Value.AutoSize = true;
            this.lb_Value.Location = new System.Drawing.Point(137, 341);
            this.lb_Value.Name = "lb_Value";
            this.lb_Value.Size = new System.Drawing.Size(35, 12);
            this.lb_Value.TabIndex = 2;
            this.lb_Value.Text = "value";
            this.lb_Value.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // lb_judgementA_1
            // 
            this.lb_judgementA_1.AutoSize = true;
            this.lb_judgementA_1.Location = new System.Drawing.Point(112, 225);
            this.lb_judgementA_1.Name = "lb_judgementA_1";
            this.lb_judgementA_1.Size = new System.Drawing.Size(38, 12);
            this.lb_judgementA_1.TabIndex = 3;
            this.lb_judgementA_1.Text = "label1";
            // 
            // lb_judgementA_3
            // 
            this.lb_judgementA_3.AutoSize = true;
            this.lb_judgementA_3.Location = new System.Drawing.Point(111, 254);
            this.lb_judgementA_3.Name = "lb_judgementA_3";
            this.lb_judgementA_3.Size = new System.Drawing.Size(38, 12);
            this.lb_judgementA_3.TabIndex = 4;
            this.lb_judgementA_3.Text = "label1";
            // 
            // lb_judgementA_2
            // 
            this.lb_judgementA_2.AutoSize = true;
            this.lb_judgementA_2.Location = new System.Drawing.Point(274, 225);
            this.lb_judgementA_2.Name = "lb_judgementA_2";
            this.lb_judgementA_2.Size = new System.Drawing.Size(38, 12);
            this.lb_judgementA_2.TabIndex = 3;
            this.lb_judgementA_2.Text = "label1";
            // 
            // lb_judgementA_4
            // 
            this.lb_judgementA_4.AutoSize = true;
            this.lb_judgementA_4.Location = new System.Drawing.Point(274, 254);
            this.lb_judgementA_4.Name = "lb_judgementA_4";
            this.lb_judgementA_4.Size = new System.Drawing.Size(38, 12);
            this.lb_judgementA_4.TabIndex = 4;
            this.lb_judgementA_4.Text = "label1";
            // 
            // lb_pipeRate
            // 
            this.lb_pipeRate.AutoSize = true;
            this.lb_pipeRate.Location = new System.Drawing.Point(137, 286);
            this.lb_pipeRate.Name = "lb_pipeRate";
            this.lb_pipeRate.Size = new System.Drawing.Size(38, 12);
            this.lb_pipeRate.TabIndex = 4;
            this.lb_pipeRate.Text = "label1";
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Location = new System.Drawing.Point(25, 225);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(81, 12);
            this.label1.TabIndex = 5;
            this.label1.Text = "Main 판정식A";
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.Location = new System.Drawing.Point(181, 225);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(76, 12);
            this.label2.TabIndex = 5;
            this.label2.Text = "sub1판정식A";
            // 
            // label3
            // 
            this.label3.AutoSize = true;
            this.label3.Location = new System.Drawing.Point(23, 254);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(76, 12);
            this.label3.TabIndex = 5;
            this.label3.Text = "sub2판정식A";
            // 
            // label4
            // 
            this.label4.AutoSize = true;
            this.label4.Location = new System.Drawing.Point(181, 254);
            this.label4.Name = "label4";
            this.label4.Size = new System.Drawing.Size(76, 12);
            this.label4.TabIndex = 5;
            this.label4.Text = "sub3판정식A";
            // 
            // label5
            // 
            this.label5.AutoSize = true;
            this.label5.Location = new System.Drawing.Point(25, 337);
            this.label5.Name = "label5";
            this.label5.Size = new System.Drawing.Size(81, 12);
            this.label5.TabIndex = 5;
            this.label5.Text = "시스템 냉매량";
            // 
            // label6
            // 
            this.label6.AutoSize = true;
            this.label6.Location = new System.Drawing.Point(25, 286);
            this.label6.Name = "label6";
            this.label6.Size = new System.Drawing.Size(97, 12);
            this.label6.TabIndex = 5;
            this.label6.Text = "배관 냉매량 비율";
            // 
            // label7
            // 
            this.label7.AutoSize = true;
            this.label7.Location = new System.Drawing.Point(25, 314);
            this.label7.Name = "label7";
            this.label7.Size = new System.Drawing.Size(77, 12);
            this.label7.TabIndex = 5;
            this.label7.Text = "모듈가중평균";
            // 
            // lb_moduleAvg
            // 
            this.lb_moduleAvg.AutoSize = true;
            this.lb_moduleAvg.Location = new System.Drawing.Point(137, 314);
            this.lb_moduleAvg.Name = "lb_moduleAvg";
            this.lb_moduleAvg.Size = new System.Drawing.Size(38, 12);
            this.lb_moduleAvg.TabIndex = 6;
            this.lb_moduleAvg.Text = "label8";
            // 
            // label8
            // 
            this.label8.AutoSize = true;
            this.label8.Location = new System.Drawing.Point(25, 374);
            this.label8.Name = "label8";
            this.label8.Size = new System.Drawing.Size(12, 12);
            this.label8.TabIndex = 5;
            this.label8.Text = "F";
            // 
            // lb_Fvalue
            // 
            this.lb_Fvalue.AutoSize = true;
            this.lb_Fvalue.Location = new System.Drawing.Point(43, 374);
            this.lb_Fvalue.Name = "lb_Fvalue";
            this.lb_Fvalue.Size = new System.Drawing.Size(38, 12);
            this.lb_Fvalue.TabIndex = 6;
            this.lb_Fvalue.Text = "label8";
            // 
            // label9
            // 
            this.label9.AutoSize = true;
            this.label9.Location = new System.Drawing.Point(127, 374);
            this.label9.Name = "label9";
            this.label9.Size = new System.Drawing.Size(14, 12);
            this.label9.TabIndex = 5;
            this.label9.Text = "f1";
            // 
            // lb_f1Value
            // 
            this.lb_f1Value.AutoSize = true;
            this.lb_f1Value.Location = new System.Drawing.Point(145, 374);
            this.lb_f1Value.Name = "lb_f1Value";
            this.lb_f1Value.Size = new System.Drawing.Size(38, 12);
            this.lb_f1Value.TabIndex = 6;
            this.lb_f1Value.Text = "label8";
            // 
            // label11
            // 
            this.label11.AutoSize = true;
            this.label11.Location = new System.Drawing.Point(243, 374);
            this.label11.Name = "label11";
            this.label11.Size = new System.Drawing.Size(14, 12);
            this.label11.TabIndex = 5;
            this.label11.Text = "f2";
            // 
            // lb_f2Value
            // 
            this.lb_f2Value.AutoSize = true;
            this.lb_f2Value.Location = new System.Drawing.Point(261, 374);
            this.lb_f2Value.Name = "lb_f2Value";
            this.lb_f2Value.Size = new System.Drawing.Size(38, 12);
            this.lb_f2Value.TabIndex = 6;
            this.lb_f2Value.Text = "label8";
            // 
            // label10
            // 
            this.label10.AutoSize = true;
            this.label10.Location = new System.Drawing.Point(25, 404);
            this.label10.Name = "label10";
            this.label10.Size = new System.Drawing.Size(69, 12);
            this.label10.TabIndex = 5;
            this.label10.Text = "고낙차 옵션";
            // 
            // label12
            // 
            this.label12.AutoSize = true;
            this.label12.Location = new System.Drawing.Point(137, 404);
            this.label12.Name = "label12";
            this.label12.Size = new System.Drawing.Size(38, 12);
            this.label12.TabIndex = 6;
            this.label12.Text = "label8";
            // 
            // label13
            // 
            this.label13.AutoSize = true;
            this.label13.Location = new System.Drawing.Point(25, 431);
            this.label13.Name = "label13";
            this.label13.Size = new System.Drawing.Size(69, 12);
            this.label13.TabIndex = 5;
            this.label13.Text = "장배관 옵션";
            // 
            // label14
            // 
            this.label14.AutoSize = true;
            this.label14.Location = new System.Drawing.Point(137, 431);
            this.label14.Name = "label14";
            this.label14.Size = new System.Drawing.Size(38, 12);
            this.label14.TabIndex = 6;
            this.label14.Text = "label8";
            // 
            // NewRefCheckView
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(7F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.White;
            this.ClientSize = new System.Drawing.Size(372, 204);
            this.Controls.Add(this.lb_f2Value);
            this.Controls.Add(this.lb_f1Value);
            this.Controls.Add(this.lb_Fvalue);
            this.Controls.Add(this.label14);
            this.Controls.Add(this.label12);
            this.Controls.Add(this.lb_moduleAvg);
            this.Controls.Add(this.label13);
            this.Controls.Add(this.label10);
            this.Controls.Add(this.label5);
            this.Controls.Add(this.label4);
            this.Controls.Add(this.label2);
            this.Controls.Add(this.label11);
            this.Controls.Add(this.label9);
            this.Controls.Add(this.label8);
            this.Controls.Add(this.label7);
            this.Controls.Add(this.label6);
            this.Controls.Add(this.label3);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.lb_pipeRate);
            this.Controls.Add(this.lb_judgementA_4);
            this.Controls.Add(this.lb_judgementA_3);
            this.Controls.Add(this.lb_judgementA_2);
            this.Controls.Add(this.lb_judgementA_1);
            this.Controls.Add(this.lb_Value);
            this.Controls.Add(this.lb_Result);
            this.Controls.Add(this.btn_CheckResult);
            this.MaximumSize = new System.Drawing.Size(388, 500);
            this.MinimumSize = new System.Drawing.Size(388, 220);
            this.Name = "NewRefCheckView";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "NewRefCheck";
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion


    }
}
