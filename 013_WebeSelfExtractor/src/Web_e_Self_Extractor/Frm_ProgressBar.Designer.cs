using System;
using System.Windows.Forms;

namespace Web_e_Self_Extractor
{
    public partial class Frm_ProgressBar
    {
        //Form overrides dispose to clean up the component list.
        [System.Diagnostics.DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                if ((components != null))
                {
                    components.Dispose();
                }
            }
            base.Dispose(disposing);
        }

        //NOTE: The following procedure is required by the Windows Form Designer
        //It can be modified using the Windows Form Designer.  
        //Do not modify it using the code editor.
        [System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.PictureBox1 = new System.Windows.Forms.PictureBox();
            this.Timer1 = new System.Windows.Forms.Timer(components);
            this.ProgressBar1 = new System.Windows.Forms.ProgressBar();
            this.Msglbl = new System.Windows.Forms.Label();
            ((System.ComponentModel.ISupportInitialize)this.PictureBox1).BeginInit();
            this.SuspendLayout();
            //
            //PictureBox1
            //
            this.PictureBox1.Image = global::Web_e_Self_Extractor.ProgressBarResources.loading_2;
            this.PictureBox1.Location = new System.Drawing.Point(4, 8);
            this.PictureBox1.Name = "PictureBox1";
            this.PictureBox1.Size = new System.Drawing.Size(13, 17);
            this.PictureBox1.TabIndex = 0;
            this.PictureBox1.TabStop = false;
            this.PictureBox1.WaitOnLoad = false;
            //
            //Timer1
            //
            this.Timer1.Tick += new System.EventHandler(this._Timer1_Tick);
            //
            //ProgressBar1
            //
            this.ProgressBar1.Location = new System.Drawing.Point(34, 38);
            this.ProgressBar1.Name = "ProgressBar1";
            this.ProgressBar1.Size = new System.Drawing.Size(41, 45);
            this.ProgressBar1.TabIndex = 1;
            this.ProgressBar1.Click += new System.EventHandler(this.ProgressBar1_Click);
            //
            //Msglbl
            //
            this.Msglbl.AutoSize = true;
            this.Msglbl.Location = new System.Drawing.Point(57, 62);
            this.Msglbl.Name = "Msglbl";
            this.Msglbl.Size = new System.Drawing.Size(65, 69);
            this.Msglbl.TabIndex = 2;
            //
            //Frm_ProgressBar
            //
            this.AutoScaleDimensions = new System.Drawing.SizeF(6f, 13f);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(329, 76);
            this.Controls.Add(this.Msglbl);
            this.Controls.Add(this.ProgressBar1);
            this.Controls.Add(this.PictureBox1);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.Name = "Frm_ProgressBar";
            this.ShowIcon = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "Web-e-SE Self Extractor By Contoso";
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.Frm_ProgressBar_FormClosing);
            this.Load += new System.EventHandler(this.Frm_ProgressBar_Load);
            ((System.ComponentModel.ISupportInitialize)this.PictureBox1).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
        }
        private System.ComponentModel.IContainer components;
        internal System.Windows.Forms.PictureBox PictureBox1;
        internal System.Windows.Forms.Timer Timer1;
        internal System.Windows.Forms.ProgressBar ProgressBar1;
        internal System.Windows.Forms.Label Msglbl;
    }
}
