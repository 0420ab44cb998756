using System;
using System.Data;
using System.IO;
using System.Windows.Forms;
using System.Xml;
using IxbeVik;

namespace IxbeVik.Example
{
    /// <summary>
    /// Opens the three Tally import dialogs in turn, in a new folder under the temp folder, and prints what each
    /// saved and what is read back: the Tally configuration (type the Tally path printed, a folder holding a
    /// tally.exe), the company list, and the import package (opened twice: the second time it shows the choice
    /// it read back).
    /// </summary>
    static class Program
    {
        [STAThread]
        static void Main()
        {
            string folder = Path.Combine(Path.GetTempPath(), "ixbevik-" + DateTime.Now.Ticks);
            string tally = Path.Combine(folder, "Tally");
            Directory.CreateDirectory(tally);
            File.WriteAllText(Path.Combine(tally, "tally.exe"), "");
            Console.WriteLine("Tally path: " + tally);

            using (var configuration = new frm_TallyConfiguration())
            {
                configuration.SendOption(Path.Combine(folder, "Setting"), "TallyConfiguration.xml");
                configuration.ShowDialog();
            }
            string saved = Path.Combine(folder, "Setting", "TallyConfiguration.xml");
            if (File.Exists(saved))
            {
                var document = new XmlDocument();
                document.Load(saved);
                foreach (XmlNode node in document.DocumentElement.ChildNodes) Console.WriteLine(node.Name + ": " + node.InnerText);
            }
            else Console.WriteLine("No Tally configuration saved.");
            string portFile = Path.Combine(tally, "TB_Port.txt");
            if (File.Exists(portFile)) Console.WriteLine("TB_Port.txt: " + File.ReadAllText(portFile).TrimEnd());

            var companies = new DataTable();
            companies.Columns.Add("CompanyName");
            foreach (string name in new[] { "Sharma Traders", "Gupta & Sons", "Patel Exports" }) companies.Rows.Add(name);
            using (var companyList = new frm_TallyCompanyList())
            {
                companyList.SendOPtion(companies);
                companyList.ShowDialog();
                Console.WriteLine(companyList.IsSelectionCancel ? "Company selection cancelled." : "Company: " + companyList.CompanyName);
            }

            Directory.CreateDirectory(Path.Combine(folder, "Files"));
            for (int opening = 1; opening <= 2; opening++)
            {
                using (var importConfig = new frm_DataImportConfig())
                {
                    importConfig.SendOption(folder, "DataImportConfig.xml");
                    importConfig.Load += (sender, e) => Console.WriteLine("Import package shown: " + importConfig.Controls.Find("wcAccountingPackage", true)[0].Text);
                    Console.WriteLine("Import package saved: " + (importConfig.ShowDialog() == DialogResult.OK));
                }
            }
            string importFile = Path.Combine(folder, "Files", "DataImportConfig.xml");
            if (File.Exists(importFile)) Console.Write(File.ReadAllText(importFile));
        }
    }
}
