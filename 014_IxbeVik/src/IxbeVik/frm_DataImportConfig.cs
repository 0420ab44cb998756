/*
 * Shows a dialog that lets the user pick an accounting package from the AcctPackgType names and
 * stores that choice as an XML settings file under the root folder's "Files" subfolder. The caller
 * must call SendOption before showing the form, because it supplies the root folder, the file name
 * and the combo's items. The Load event then reads any existing file to preselect the saved
 * package. Save validates the choice, rewrites the file, sets DialogResult.OK and closes the form,
 * while any failure shows a message and keeps the dialog open.
 */
namespace IxbeVik
{
    using System;
    using System.ComponentModel;
    using System.Drawing;
    using System.IO;
    using System.Text;
    using System.Windows.Forms;
    using System.Xml;
    using IxbeVik.Tally;

    public class frm_DataImportConfig : Form
    {
        private string _rootDirectoryPath = "";
        private string _settingFileName = "";
        private IContainer components;
        private Label label1;
        private Panel labelLocation;
        internal Label HintLabel;
        internal Button SaveButton;
        private WebControl.WebCombo wcAccountingPackage;
        private OpenFileDialog openFD_Tally;

        public frm_DataImportConfig()
        {
            this.components = null;
            this.InitializeComponent();
        }

        public void SendOption(string SettingFolderpath, string configPath)
        {
            this._rootDirectoryPath = SettingFolderpath;
            this._settingFileName = configPath;
            // The combo lists the enum member names, so its Text can be passed straight to
            // Enum.Parse when saving.
            this.wcAccountingPackage.DataSource = Enum.GetNames(typeof(AcctPackgType));
            // Resetting the result lets btnOk_Click tell whether this particular save succeeded.
            this.DialogResult = DialogResult.None;
        }

        private bool btnOk_Validate()
        {
            // SelectedIndex is -1 while nothing has been picked.
            if (this.wcAccountingPackage.SelectedIndex <= -1)
            {
                MessageBox.Show("Please select the accounting package.", GlobalVeriable.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Warning);
                this.wcAccountingPackage.Focus();
                return false;
            }
            // Any entry whose text begins with "--" is treated as a placeholder rather than a
            // package.
            if (this.wcAccountingPackage.Text.StartsWith("--"))
            {
                MessageBox.Show("Please select a valid accounting package.", GlobalVeriable.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Warning);
                this.wcAccountingPackage.Focus();
                return false;
            }
            return true;
        }

        private void btnOk_Click(object sender, EventArgs e)
        {
            if (this.btnOk_Validate())
            {
                this.SavePackageChoice();
                // OK is set only once the file is written.
                if (this.DialogResult == DialogResult.OK)
                {
                    MessageBox.Show("Connection details are saved successfully.", GlobalVeriable.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information);
                }
            }
        }

        private void SavePackageChoice()
        {
            // Validation has already required a selected item from the enum-name list, so this
            // text parses to a member.
            AcctPackgType type = (AcctPackgType) Enum.Parse(typeof(AcctPackgType), this.wcAccountingPackage.Text);
            StringBuilder builder = new StringBuilder();
            builder.AppendLine("<?xml version=\"1.0\" standalone=\"yes\"?>");
            builder.AppendLine("<configuration>");
            builder.AppendLine("<appSettings>");
            // The numeric value is stored, not the name; a member whose underlying value is 2 is
            // written as value="2" and read back by LoadSavedPackage.
            builder.AppendLine("<add key=\"ACCT_PACKG\" value=\"" + ((int) type) + "\" />");
            builder.AppendLine("</appSettings>");
            builder.AppendLine("</configuration>");
            try
            {
                // The "Files" subfolder is created with the root. If the write still fails, the
                // catch shows why and leaves the dialog open with the result unchanged.
                if (!Directory.Exists(Path.Combine(this._rootDirectoryPath, "Files")))
                {
                    Directory.CreateDirectory(Path.Combine(this._rootDirectoryPath, "Files"));
                }
                if (Directory.Exists(this._rootDirectoryPath))
                {
                    if (File.Exists(Path.Combine(this._rootDirectoryPath, "Files", this._settingFileName)))
                    {
                        File.Delete(Path.Combine(this._rootDirectoryPath, "Files", this._settingFileName));
                    }
                    File.WriteAllText(Path.Combine(this._rootDirectoryPath, "Files", this._settingFileName), builder.ToString());
                    this.DialogResult = DialogResult.OK;
                    base.Close();
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message, GlobalVeriable.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Warning);
            }
        }

        /// <summary>
        /// Load fires when the form is shown, which is after SendOption has set the paths the
        /// loader combines.
        /// </summary>
        private void frm_DataImportConfig_Load(object sender, EventArgs e)
        {
            this.LoadSavedPackage();
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && (this.components != null))
            {
                this.components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Builds the fixed-size dialog and wires the Save button to btnOk_Click and the form's
        /// Load event to frm_DataImportConfig_Load.
        /// </summary>
        private void InitializeComponent()
        {
            this.label1 = new Label();
            this.labelLocation = new Panel();
            this.wcAccountingPackage = new WebControl.WebCombo();
            this.HintLabel = new Label();
            this.openFD_Tally = new OpenFileDialog();
            this.SaveButton = new Button();
            this.labelLocation.SuspendLayout();
            base.SuspendLayout();
            this.label1.Dock = DockStyle.Top;
            this.label1.Font = new Font("Tahoma", 10f, FontStyle.Bold);
            this.label1.ForeColor = Color.DimGray;
            this.label1.Location = new Point(0, 0);
            this.label1.Name = "labelBreadCrumb";
            this.label1.Padding = new Padding(18, 8, 18, 8);
            this.label1.Size = new Size(326, 50);
            this.label1.TabIndex = 6;
            this.label1.Text = "Select Accounting Package";
            this.label1.TextAlign = ContentAlignment.MiddleLeft;
            this.labelLocation.Controls.Add(this.wcAccountingPackage);
            this.labelLocation.Controls.Add(this.HintLabel);
            this.labelLocation.Dock = DockStyle.Fill;
            this.labelLocation.Location = new Point(0, 50);
            this.labelLocation.Name = "labelLocation";
            this.labelLocation.Size = new Size(326, 140);
            this.labelLocation.TabIndex = 7;
            this.wcAccountingPackage.AutoFormat = WebControl.WebCombo.AUTOFORMAT_SETTINGS.SHAREPOINT;
            this.wcAccountingPackage.BackColor = Color.White;
            this.wcAccountingPackage.DropDownStyle = ComboBoxStyle.DropDownList;
            this.wcAccountingPackage.Font = new Font("Tahoma", 10f, FontStyle.Regular, GraphicsUnit.Point, ((byte) (0)));
            this.wcAccountingPackage.ForeColor = Color.Black;
            this.wcAccountingPackage.IntegralHeight = false;
            this.wcAccountingPackage.Location = new Point(25, 10);
            this.wcAccountingPackage.Name = "wcAccountingPackage";
            this.wcAccountingPackage.Size = new Size(275, 24);
            this.wcAccountingPackage.TabIndex = 36;
            this.HintLabel.AutoSize = true;
            this.HintLabel.BackColor = Color.Transparent;
            this.HintLabel.Font = new Font("Microsoft Sans Serif", 8.25f, FontStyle.Regular, GraphicsUnit.Point, ((byte) (0)));
            this.HintLabel.ForeColor = Color.DimGray;
            this.HintLabel.Location = new Point(25, 45);
            this.HintLabel.Name = "label3";
            this.HintLabel.Size = new Size(150, 13);
            this.HintLabel.TabIndex = 190;
            this.HintLabel.Text = "Location of \"Tally.ERP9.exe\"";
            this.openFD_Tally.FileName = "openFileDialog1";
            this.SaveButton.BackColor = Color.Transparent;
            this.SaveButton.Font = new Font("Microsoft Sans Serif", 8.25f, FontStyle.Regular, GraphicsUnit.Point, ((byte) (0)));
            this.SaveButton.Cursor = Cursors.Hand;
            this.SaveButton.TextAlign = ContentAlignment.MiddleCenter;
            this.SaveButton.Location = new Point(205, 149);
            this.SaveButton.Name = "btnDbConnetion";
            this.SaveButton.Size = new Size(107, 25);
            this.SaveButton.TabIndex = 205;
            this.SaveButton.Text = "Save";
            this.SaveButton.UseVisualStyleBackColor = true;
            this.SaveButton.Click += new EventHandler(this.btnOk_Click);
            base.AutoScaleDimensions = new SizeF(8f, 16f);
            base.AutoScaleMode = AutoScaleMode.Font;
            this.BackColor = Color.White;
            base.ClientSize = new Size(326, 190);
            base.Controls.Add(this.SaveButton);
            base.Controls.Add(this.labelLocation);
            base.Controls.Add(this.label1);
            base.FormBorderStyle = FormBorderStyle.FixedDialog;
            base.MaximizeBox = false;
            base.MinimizeBox = false;
            base.Name = "frm_DataConfigImport";
            base.ShowIcon = false;
            base.ShowInTaskbar = false;
            base.StartPosition = FormStartPosition.CenterParent;
            this.Text = "Configuration";
            base.Load += new EventHandler(this.frm_DataImportConfig_Load);
            this.labelLocation.ResumeLayout(false);
            this.labelLocation.PerformLayout();
            base.ResumeLayout(false);
        }

        /// <summary>
        /// Reads the first configuration/appSettings node, takes the value attribute of its
        /// ACCT_PACKG entry and sets the combo's Text to the member name. Enum.Parse accepts the
        /// stored numeric string, so "2" becomes the name of the member with value 2. A missing
        /// file leaves the combo untouched. Any exception from bad XML, a missing element or an
        /// unknown name is swallowed, which also leaves the combo unselected.
        /// </summary>
        private void LoadSavedPackage()
        {
            try
            {
                string str = Path.Combine(this._rootDirectoryPath, "Files", this._settingFileName);
                if (File.Exists(str))
                {
                    XmlDocument document = new XmlDocument();
                    // With no resolver, loading does not fetch external DTDs or entities that the
                    // file refers to.
                    document.XmlResolver = null;
                    document.Load(str);
                    if (document != null)
                    {
                        XmlNodeList list = document.SelectNodes("configuration/appSettings");
                        if (list.Count >= 1)
                        {
                            this.wcAccountingPackage.Text = ((AcctPackgType) Enum.Parse(typeof(AcctPackgType), list.Item(0).SelectSingleNode("add[@key=\"ACCT_PACKG\"]").Attributes["value"].Value)).ToString();
                        }
                    }
                }
            }
            catch
            {
            }
        }
    }
}
