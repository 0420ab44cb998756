/*
 * A modal Windows Forms dialog that collects a server name, a port and a folder path, then saves
 * them. The caller calls SendOption before showing it, and Load copies the server and port into
 * the boxes; the path box starts empty. OK runs ValidateInputs, then setInfoINXML, which replaces
 * the XML file in the settings folder, sets DialogResult to OK and closes the form. After that it
 * writes a port file into the chosen folder. Cancel asks for confirmation and raises
 * IsSelectionCancel, and Browse fills the path box from a picked file.
 */
using System;
using System.Drawing;
using System.Text;
using System.Windows.Forms;
using System.IO;
using Microsoft.Win32;
using WebControl;

namespace IxbeVik
{
    /// <summary>
    /// This class is responsible for configure tally port,servername and tallypath 
    /// and save the particular values into the configuration xml file
    /// </summary>
    public class frm_TallyConfiguration : System.Windows.Forms.Form
    {

        #region Constructor

        public frm_TallyConfiguration()
        {
            InitializeComponent();
        }

        #endregion

        #region Declaration

        string SettingFolderpath = "";
        string configPath = "";
        string Port = "";
        string ServerName = "";
        /// <summary>
        /// Set to true only by a confirmed Cancel and back to false after the configuration file is
        /// written. Closing the window any other way leaves its previous value.
        /// </summary>
        public bool IsSelectionCancel = false;

        #endregion

        #region function

        /// <summary>
        /// Send the default setting option values for tally config
        /// </summary>
        /// <param name="SettingFolderpath"></param>
        /// <param name="configPath"></param>
        /// <param name="Port"></param>
        /// <param name="ServerName"></param>
        public void SendOption(string SettingFolderpath, string configPath,string Port = "9000", string ServerName = "localhost")
        {
            // These fields are read in Load, so this must run before the form is shown. When the
            // caller omits the last two arguments, the boxes show 9000 and localhost.
            this.SettingFolderpath = SettingFolderpath;
            this.configPath = configPath;
            this.Port = Port;
            this.ServerName = ServerName;
        }

        /// <summary>
        /// Method for loaded values to controls
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void frm_TallyConfiguration_Load(object sender, System.EventArgs e)
        {
            // If SendOption was never called, both boxes get empty strings.
            txt_ServerNameFirst.Text = ServerName;
            txt_PortFirst.Text = Port;
        }

        /// <summary>
        /// Validates the server name, port and tally path text boxes
        /// </summary>
        /// <returns></returns>
        private bool ValidateInputs()
        {
            // Checks run in order and stop at the first failure, which shows a message and focuses
            // that box. Only emptiness after trimming is tested here.
            bool Isvalid = false;
            if (txt_ServerNameFirst.Text.Trim().Length <= 0)
            {
                MessageBox.Show("Server name cannot be empty.", GlobalVeriable.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Error);
                txt_ServerNameFirst.Focus();

                return Isvalid;
            }
            else if (txt_PortFirst.Text.Trim().Length <= 0)
            {

                MessageBox.Show(ClsCommon.MSG_PORT_EMPTY, GlobalVeriable.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Error);
                txt_PortFirst.Focus();

                return Isvalid;
            }
            else if (txt_Path.Text.Trim().Length <= 0)
            {
                MessageBox.Show(ClsCommon.MSG_PATH_EMPTY, GlobalVeriable.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Error);
                txt_Path.Focus();

                return Isvalid;
            }
            else if (!System.IO.File.Exists(txt_Path.Text.Trim() + "\\tally.exe"))
            {
                System.Windows.Forms.DialogResult dr = MessageBox.Show(ClsCommon.MSG_TALLY_NOT_EXIST, GlobalVeriable.ApplicationName, MessageBoxButtons.YesNo, MessageBoxIcon.Question);
                // Answering Yes accepts a folder without tally.exe.
                if (dr == DialogResult.Yes)
                {
                   Isvalid = true;
                }
                else
                {
                    txt_Path.Focus();
                    return Isvalid;
                }
            }
            // Reached when tally.exe exists or when the user answered Yes to keep a folder without
            // it.
            Isvalid = true;
            return Isvalid;
        }


        /// <summary>
        /// Mehtod for Button ok click 
        /// update the particular details in the xml
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void btn_Ok_Click(object sender, System.EventArgs e)
        {
            // Nothing is saved unless every check passes. A failed check leaves the form open with
            // focus on the offending box.
            if (ValidateInputs())
            {
                setInfoINXML();
                // OK is set only once the configuration file is written.
                if (this.DialogResult == DialogResult.OK)
                {
                    MessageBox.Show("Tally configuration saved successfully.", GlobalVeriable.ApplicationName, MessageBoxButtons.OK);
                }
            }
        }

        /// <summary>
        /// Update the details to the configuration xml file
        /// and write the port file into the tally folder
        /// </summary>
        private void setInfoINXML()
        {
            // Each box's text is placed between its tags untrimmed. For example, a port of "9000"
            // yields <TallyPort1>9000</TallyPort1>.
            System.Text.StringBuilder configXml = new StringBuilder();
            configXml.Append("<?xml version=\"1.0\" standalone='no' ?>" + "\r\n");
            configXml.Append("<TallyConfiguration>" + "\r\n");
            configXml.Append("<TallyServerName>" + txt_ServerNameFirst.Text + "</TallyServerName>" + "\r\n");
            configXml.Append("<TallyPort1>" + txt_PortFirst.Text + "</TallyPort1>" + "\r\n");
            configXml.Append("<TallyPath>" + txt_Path.Text + "</TallyPath>" + "\r\n");
            configXml.Append("</TallyConfiguration>");

            try
            {

                // The settings folder is created on demand. The second Exists test guards the
                // write if creation did not take effect.
                if (!Directory.Exists(SettingFolderpath))
                {
                    Directory.CreateDirectory(SettingFolderpath);
                }
                if (Directory.Exists(SettingFolderpath))
                {
                    // The file name is joined to the folder with a single backslash. An existing
                    // file is removed before the new text is written.
                    if (File.Exists(SettingFolderpath + "\\" + configPath))
                    {
                        File.Delete(SettingFolderpath + "\\" + configPath);
                    }
                    //Create Configuration XML File
                    File.WriteAllText(SettingFolderpath + "\\" + configPath, configXml.ToString());
                    IsSelectionCancel = false;
                    // This is set only after the write succeeds. If anything above throws, the
                    // warning is shown, DialogResult stays unchanged, and btn_Ok_Click shows no
                    // success message.
                    this.DialogResult = DialogResult.OK;
                    this.Close();
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message, GlobalVeriable.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Warning);
            }

            #region Create Same port file in tally folder.
            // Runs whether or not the configuration write succeeded, and any failure here is
            // ignored silently. The path is used untrimmed here, unlike in ValidateInputs.
            try
            {
                StreamWriter sw = new StreamWriter(txt_Path.Text + "\\TB_Port.txt", false);
                // A port of "9000" produces the line "9000\" followed by a line break.
                sw.Write(txt_PortFirst.Text.Trim() + "\\");
                sw.WriteLine();
                sw.Close();
            }
            catch(Exception)
            { }

            #endregion
        }

        /// <summary>
        /// Click event of the button cancel click 
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void btn_Cancel_Click(object sender, System.EventArgs e)
        {
            // Answering No keeps the dialog open and leaves IsSelectionCancel unchanged.
            if (System.Windows.Forms.DialogResult.Yes == MessageBox.Show(ClsCommon.MSG_CONFIRM_CANCEL, GlobalVeriable.ApplicationName, MessageBoxButtons.YesNo, MessageBoxIcon.Question))
            {
                IsSelectionCancel = true;
                this.Close();
            }
        }

        /// <summary>
        /// button click event for the button browse 
        /// update the file path in the text box
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void btn_Browse_Click(object sender, System.EventArgs e)
        {
            String fullPath = "";
            String fileName = "";
            // Preselects tally.exe as the file name so the user only has to confirm it in the
            // Tally folder.
            _OpenFileDialog_1.FileName = ("tally.exe");
            _OpenFileDialog_1.Filter = ("Tally.ERP9 Files (.exe)|*.exe|All Files (*.*)|*.*");
            if (_OpenFileDialog_1.ShowDialog() == DialogResult.OK)
            {
                // Keeps the last short file name, which is the only one when a single file is
                // chosen.
                foreach (String safeFileName in _OpenFileDialog_1.SafeFileNames)
                {
                    fileName = safeFileName;
                }
                foreach (String selectedFile in _OpenFileDialog_1.FileNames)
                {
                    fullPath = selectedFile;
                    if (fullPath.Contains(fileName))
                    {
                        // Cuts the file name off the end and keeps the trailing separator. For
                        // example, "C:\Tally\tally.exe" minus the 9 characters of "tally.exe"
                        // gives "C:\Tally\".
                        txt_Path.Text = fullPath.Substring(0, fullPath.Length - fileName.Length);
                    }
                }
            }
        }
        #endregion

        #region Dispose
        /// <summary> 
        /// Clean up any resources being used.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            // components is never assigned in InitializeComponent, so in practice only the base
            // class disposal runs.
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }
        #endregion

        #region Designer generated code

        private System.ComponentModel.IContainer components = null;
        private System.Windows.Forms.Label _Label_1;
        internal System.Windows.Forms.Label serverNameLabel;
        internal System.Windows.Forms.Label portLabel;
        private WebTextBox txt_PortFirst;
        internal System.Windows.Forms.Label pathHintLabel;
        private System.Windows.Forms.Panel Panel1;
        internal System.Windows.Forms.Label footerLabel;
        internal System.Windows.Forms.Button cancelButton;
        internal System.Windows.Forms.Button okButton;
        internal System.Windows.Forms.Button browseButton;
        internal System.Windows.Forms.Label filePathLabel;
        private WebTextBox txt_Path;
        private OpenFileDialog _OpenFileDialog_1;

        private WebTextBox txt_ServerNameFirst;

        /// <summary>
        /// Builds the controls; Panel1 holds the server, port and path rows. The click handlers and
        /// the Load handler are wired here, so renaming a handler method means updating its line
        /// here. The port box accepts at most 20 characters and the server box at most 60.
        /// </summary>
        private void InitializeComponent()
        {
            this._Label_1 = new System.Windows.Forms.Label();
            this.serverNameLabel = new System.Windows.Forms.Label();
            this.portLabel = new System.Windows.Forms.Label();
            this.txt_PortFirst = new WebControl.WebTextBox();
            this.pathHintLabel = new System.Windows.Forms.Label();
            this.Panel1 = new System.Windows.Forms.Panel();
            this.okButton = new System.Windows.Forms.Button();
            this.cancelButton = new System.Windows.Forms.Button();
            this.footerLabel = new System.Windows.Forms.Label();
            this.browseButton = new System.Windows.Forms.Button();
            this.filePathLabel = new System.Windows.Forms.Label();
            this.txt_Path = new WebControl.WebTextBox();
            this._OpenFileDialog_1 = new System.Windows.Forms.OpenFileDialog();
            this.txt_ServerNameFirst = new WebControl.WebTextBox();
            this.Panel1.SuspendLayout();
            this.SuspendLayout();
            // 
            // _Label_1
            // 
            this._Label_1.Dock = System.Windows.Forms.DockStyle.Top;
            this._Label_1.Font = new System.Drawing.Font("Arial", 14F, System.Drawing.FontStyle.Bold);
            this._Label_1.ForeColor = System.Drawing.SystemColors.ControlText;
            this._Label_1.Location = new System.Drawing.Point(0, 0);
            this._Label_1.Name = "_Label_1";
            this._Label_1.Size = new System.Drawing.Size(322, 37);
            this._Label_1.TabIndex = 3;
            this._Label_1.Text = "TallyConfiguration";
            this._Label_1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // serverNameLabel
            // 
            this.serverNameLabel.AutoSize = true;
            this.serverNameLabel.BackColor = System.Drawing.SystemColors.Control;
            this.serverNameLabel.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.serverNameLabel.ForeColor = System.Drawing.SystemColors.WindowText;
            this.serverNameLabel.Location = new System.Drawing.Point(17, 16);
            this.serverNameLabel.Name = "Label_1";
            this.serverNameLabel.Size = new System.Drawing.Size(66, 13);
            this.serverNameLabel.TabIndex = 0;
            this.serverNameLabel.Text = "Server Name";
            // 
            // portLabel
            // 
            this.portLabel.AutoSize = true;
            this.portLabel.BackColor = System.Drawing.SystemColors.Control;
            this.portLabel.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.portLabel.ForeColor = System.Drawing.SystemColors.WindowText;
            this.portLabel.Location = new System.Drawing.Point(17, 48);
            this.portLabel.Name = "Label7";
            this.portLabel.Size = new System.Drawing.Size(66, 13);
            this.portLabel.TabIndex = 0;
            this.portLabel.Text = "Port number";
            // 
            // txt_PortFirst
            // 
            this.txt_PortFirst.AutoFormat = WebControl.WebTextBox.AUTOFORMAT_SETTINGS.NONE;
            this.txt_PortFirst.BackColor = System.Drawing.SystemColors.Window;
            this.txt_PortFirst.ErrorMessage = null;
            this.txt_PortFirst.FormatString = null;
            this.txt_PortFirst.Font = new System.Drawing.Font("Arial", 8.25F);
            this.txt_PortFirst.ForeColor = System.Drawing.SystemColors.WindowText;
            this.txt_PortFirst.InputType = WebControl.WebTextBox.INPUTTYPES_SETTINGS.INT;
            this.txt_PortFirst.IsRequired = true;
            this.txt_PortFirst.Location = new System.Drawing.Point(113, 48);
            this.txt_PortFirst.MaxLength = 20;
            this.txt_PortFirst.Name = "txt_PortFirst";
            this.txt_PortFirst.Prefix = "";
            this.txt_PortFirst.PrefixColor = System.Drawing.SystemColors.WindowText;
            this.txt_PortFirst.SpecialAllowChar = "";
            this.txt_PortFirst.Size = new System.Drawing.Size(200, 20);
            this.txt_PortFirst.TabIndex = 3;
            // 
            // pathHintLabel
            // 
            this.pathHintLabel.BackColor = System.Drawing.SystemColors.ControlDark;
            this.pathHintLabel.Dock = System.Windows.Forms.DockStyle.Top;
            this.pathHintLabel.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.pathHintLabel.ForeColor = System.Drawing.SystemColors.WindowText;
            this.pathHintLabel.Location = new System.Drawing.Point(0, 37);
            this.pathHintLabel.Name = "pathHintLabel";
            this.pathHintLabel.Size = new System.Drawing.Size(322, 2);
            this.pathHintLabel.TabIndex = 0;
            // 
            // Panel1
            // 
            this.Panel1.Controls.Add(this.browseButton);
            this.Panel1.Controls.Add(this.filePathLabel);
            this.Panel1.Controls.Add(this.txt_Path);
            this.Panel1.Controls.Add(this.serverNameLabel);
            this.Panel1.Controls.Add(this.portLabel);
            this.Panel1.Controls.Add(this.txt_PortFirst);
            this.Panel1.Controls.Add(this.txt_ServerNameFirst);
            this.Panel1.Dock = System.Windows.Forms.DockStyle.Top;
            this.Panel1.Location = new System.Drawing.Point(0, 39);
            this.Panel1.Name = "Panel1";
            this.Panel1.Size = new System.Drawing.Size(322, 120);
            this.Panel1.TabIndex = 4;
            // 
            // okButton
            // 
            this.okButton.BackColor = System.Drawing.SystemColors.Control;
            this.okButton.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.okButton.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            this.okButton.Location = new System.Drawing.Point(88, 178);
            this.okButton.Name = "btn_Ok";
            this.okButton.Size = new System.Drawing.Size(64, 24);
            this.okButton.TabIndex = 7;
            this.okButton.Text = "OK";
            this.okButton.UseVisualStyleBackColor = true;
            this.okButton.Click += new System.EventHandler(this.btn_Ok_Click);
            // 
            // cancelButton
            // 
            this.cancelButton.BackColor = System.Drawing.SystemColors.Control;
            this.cancelButton.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.cancelButton.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            this.cancelButton.Location = new System.Drawing.Point(172, 178);
            this.cancelButton.Name = "btn_Cancel";
            this.cancelButton.Size = new System.Drawing.Size(64, 24);
            this.cancelButton.TabIndex = 8;
            this.cancelButton.Text = "Cancel";
            this.cancelButton.UseVisualStyleBackColor = true;
            this.cancelButton.Click += new System.EventHandler(this.btn_Cancel_Click);
            // 
            // footerLabel
            // 
            this.footerLabel.BackColor = System.Drawing.SystemColors.ControlDark;
            this.footerLabel.Dock = System.Windows.Forms.DockStyle.Top;
            this.footerLabel.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.footerLabel.ForeColor = System.Drawing.SystemColors.WindowText;
            this.footerLabel.Location = new System.Drawing.Point(0, 159);
            this.footerLabel.Name = "footerLabel";
            this.footerLabel.Size = new System.Drawing.Size(322, 2);
            this.footerLabel.TabIndex = 0;
            // 
            // browseButton
            // 
            this.browseButton.BackColor = System.Drawing.SystemColors.Control;
            this.browseButton.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.browseButton.TextAlign = System.Drawing.ContentAlignment.BottomCenter;
            this.browseButton.Location = new System.Drawing.Point(274, 80);
            this.browseButton.Name = "btn_Browse";
            this.browseButton.Size = new System.Drawing.Size(40, 20);
            this.browseButton.TabIndex = 5;
            this.browseButton.Text = "...";
            this.browseButton.UseVisualStyleBackColor = true;
            this.browseButton.Click += new System.EventHandler(this.btn_Browse_Click);
            // 
            // filePathLabel
            // 
            this.filePathLabel.AutoSize = true;
            this.filePathLabel.BackColor = System.Drawing.SystemColors.Control;
            this.filePathLabel.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.filePathLabel.ForeColor = System.Drawing.SystemColors.WindowText;
            this.filePathLabel.Location = new System.Drawing.Point(17, 80);
            this.filePathLabel.Name = "filePathLabel";
            this.filePathLabel.Size = new System.Drawing.Size(66, 13);
            this.filePathLabel.TabIndex = 0;
            this.filePathLabel.Text = "Tally Path";
            // 
            // txt_Path
            // 
            this.txt_Path.AutoFormat = WebControl.WebTextBox.AUTOFORMAT_SETTINGS.NONE;
            this.txt_Path.BackColor = System.Drawing.SystemColors.Window;
            this.txt_Path.ErrorMessage = null;
            this.txt_Path.FormatString = null;
            this.txt_Path.Font = new System.Drawing.Font("Arial", 8.25F);
            this.txt_Path.ForeColor = System.Drawing.SystemColors.WindowText;
            this.txt_Path.InputType = WebControl.WebTextBox.INPUTTYPES_SETTINGS.NONE;
            this.txt_Path.IsRequired = true;
            this.txt_Path.Location = new System.Drawing.Point(113, 80);
            this.txt_Path.MaxLength = 2147483647;
            this.txt_Path.Name = "txt_Path";
            this.txt_Path.Prefix = "";
            this.txt_Path.PrefixColor = System.Drawing.SystemColors.WindowText;
            this.txt_Path.SpecialAllowChar = "";
            this.txt_Path.Size = new System.Drawing.Size(160, 20);
            this.txt_Path.TabIndex = 4;
            // 
            // _OpenFileDialog_1
            // 
            this._OpenFileDialog_1.Filter = "Tally.ERP9 Files (.exe)|*.exe|All Files (*.*)|*.*";
            // 
            // txt_ServerNameFirst
            // 
            this.txt_ServerNameFirst.AutoFormat = WebControl.WebTextBox.AUTOFORMAT_SETTINGS.NONE;
            this.txt_ServerNameFirst.BackColor = System.Drawing.SystemColors.Window;
            this.txt_ServerNameFirst.ErrorMessage = null;
            this.txt_ServerNameFirst.FormatString = null;
            this.txt_ServerNameFirst.Font = new System.Drawing.Font("Arial", 8.25F);
            this.txt_ServerNameFirst.ForeColor = System.Drawing.SystemColors.WindowText;
            this.txt_ServerNameFirst.InputType = WebControl.WebTextBox.INPUTTYPES_SETTINGS.NONE;
            this.txt_ServerNameFirst.IsRequired = true;
            this.txt_ServerNameFirst.Location = new System.Drawing.Point(113, 16);
            this.txt_ServerNameFirst.MaxLength = 60;
            this.txt_ServerNameFirst.Name = "txt_ServerNameFirst";
            this.txt_ServerNameFirst.Prefix = "";
            this.txt_ServerNameFirst.PrefixColor = System.Drawing.SystemColors.WindowText;
            this.txt_ServerNameFirst.SpecialAllowChar = "";
            this.txt_ServerNameFirst.Size = new System.Drawing.Size(200, 20);
            this.txt_ServerNameFirst.TabIndex = 2;
            // 
            // frmTallyConfiguration
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit;
            this.ClientSize = new System.Drawing.Size(322, 218);
            this.Controls.Add(this.cancelButton);
            this.Controls.Add(this.okButton);
            this.Controls.Add(this.footerLabel);
            this.Controls.Add(this.Panel1);
            this.Controls.Add(this.pathHintLabel);
            this.Controls.Add(this._Label_1);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "frmTallyConfiguration";
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "TallyConfiguration";
            this.Load += new System.EventHandler(this.frm_TallyConfiguration_Load);
            this.Panel1.ResumeLayout(false);
            this.Panel1.PerformLayout();
            this.ResumeLayout(false);

        }
        #endregion
    }
}
