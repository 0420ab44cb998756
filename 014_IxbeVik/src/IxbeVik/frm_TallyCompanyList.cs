/*
 * Shows a dialog that lists company names from a DataTable and reports the user's choice through
 * the public CompanyName and IsSelectionCancel fields, not through DialogResult. SendOPtion must
 * be called before showing the form, because the Load handler binds that table and preselects its
 * first row. OK copies the selected name, and Cancel sets IsSelectionCancel only after the user
 * confirms.
 */
namespace IxbeVik
{
    using System;
    using System.ComponentModel;
    using System.Data;
    using System.Drawing;
    using System.Windows.Forms;

    public class frm_TallyCompanyList : Form
    {
        /// <summary>
        /// Only a confirmed Cancel sets this field, so closing the window another way leaves it
        /// false and CompanyName empty.
        /// </summary>
        public bool IsSelectionCancel;
        public string CompanyName;
        private DataTable dt_companyList;
        private IContainer components;
        internal new Button CancelButton;
        internal Button OkButton;
        internal Label PromptLabel;
        private ComboBox cboTallyCompanyList;

        public frm_TallyCompanyList()
        {
            this.components = null;
            this.InitializeComponent();
        }

        public void SendOPtion(DataTable dtcompany)
        {
            this.dt_companyList = dtcompany;
        }

        private void BindCompanyeDetails()
        {
            this.cboTallyCompanyList.DataSource = this.dt_companyList;
            this.cboTallyCompanyList.DisplayMember = "CompanyName";
            this.cboTallyCompanyList.ValueMember = "CompanyName";
            // Preselects the first row's first column, so the table must contain a "CompanyName"
            // column and at least one row; an empty table makes Rows[0] throw.
            this.cboTallyCompanyList.SelectedValue = this.dt_companyList.Rows[0][0].ToString();
        }

        private void TallyCompanyList_Load(object sender, EventArgs e)
        {
            // Cleared on every load so that a name left from an earlier showing is never reported.
            this.CompanyName = String.Empty;
            this.BindCompanyeDetails();
        }

        private void OkButton_Click(object sender, EventArgs e)
        {
            // When no item is selected, CompanyName stays empty and the form still closes.
            if (this.cboTallyCompanyList.SelectedIndex >= 0)
            {
                this.CompanyName = this.cboTallyCompanyList.Text;
            }
            base.Close();
        }

        private void CancelButton_Click(object sender, EventArgs e)
        {
            if (MessageBox.Show("Are you sure you want to cancel the company selection?", "Confirm", MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes)
            {
                this.IsSelectionCancel = true;
                base.Close();
            }
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && (this.components != null))
            {
                this.components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.CancelButton = new Button();
            this.OkButton = new Button();
            this.PromptLabel = new Label();
            this.cboTallyCompanyList = new ComboBox();
            base.SuspendLayout();
            this.CancelButton.TextAlign = ContentAlignment.MiddleCenter;
            this.CancelButton.Location = new Point(259, 110);
            this.CancelButton.Name = "btnExcel";
            this.CancelButton.Size = new Size(85, 25);
            this.CancelButton.TabIndex = 278;
            this.CancelButton.Text = "Cancel";
            this.CancelButton.UseVisualStyleBackColor = true;
            this.CancelButton.Click += new EventHandler(this.CancelButton_Click);
            this.OkButton.TextAlign = ContentAlignment.MiddleCenter;
            this.OkButton.Location = new Point(168, 110);
            this.OkButton.Name = "btnTally";
            this.OkButton.Size = new Size(85, 25);
            this.OkButton.TabIndex = 208;
            this.OkButton.Text = "Ok";
            this.OkButton.UseVisualStyleBackColor = true;
            this.OkButton.Click += new EventHandler(this.OkButton_Click);
            this.PromptLabel.AutoSize = true;
            this.PromptLabel.BackColor = Color.Transparent;
            this.PromptLabel.Font = new Font("Microsoft Sans Serif", 8.25f, FontStyle.Regular, GraphicsUnit.Point, ((byte) (0)));
            this.PromptLabel.ForeColor = Color.Black;
            this.PromptLabel.Location = new Point(22, 20);
            this.PromptLabel.Name = "label1";
            this.PromptLabel.Size = new Size(51, 13);
            this.PromptLabel.TabIndex = 11;
            this.PromptLabel.Text = "Company";
            this.cboTallyCompanyList.DropDownStyle = ComboBoxStyle.DropDownList;
            this.cboTallyCompanyList.IntegralHeight = false;
            this.cboTallyCompanyList.Location = new Point(25, 45);
            this.cboTallyCompanyList.Name = "cboTallyCompanyList";
            this.cboTallyCompanyList.Size = new Size(320, 24);
            this.cboTallyCompanyList.TabIndex = 0;
            base.AutoScaleDimensions = new SizeF(8f, 16f);
            base.AutoScaleMode = AutoScaleMode.Font;
            base.ClientSize = new Size(360, 151);
            base.Controls.Add(this.cboTallyCompanyList);
            base.Controls.Add(this.CancelButton);
            base.Controls.Add(this.OkButton);
            base.Controls.Add(this.PromptLabel);
            base.FormBorderStyle = FormBorderStyle.FixedDialog;
            base.MaximizeBox = false;
            base.MinimizeBox = false;
            base.Name = "frm_TallyCompanyList";
            base.ShowIcon = false;
            base.StartPosition = FormStartPosition.CenterParent;
            this.Text = "Companies";
            base.Load += new EventHandler(this.TallyCompanyList_Load);
            base.ResumeLayout(false);
            base.PerformLayout();
        }
    }
}
