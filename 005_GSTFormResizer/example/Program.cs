/*
 * Builds a sample sale-register form by hand: a gradient body holding a party label, an invoice
 * grid, a party list and a bottom button bar, with a caption bar above it. Once every control is
 * in place, the form is resized from a 1024x768 layout, its buttons are styled and the theme is
 * applied, in that order. The form then runs as the application's main window.
 */
using System;
using System.Windows.Forms;

using GSTBusinessFormLib;
using WebControlCSGST;

namespace GSTFormResizer.Example
{
    /// <summary>
    /// Shows a register form laid out for a 1024x768 screen, resized to this screen, in the client theme
    /// (or the theme named as the first argument, e.g. Admin_Theem), with its buttons styled.
    /// </summary>
    static class Program
    {
        [STAThread]
        static void Main(string[] args)
        {
            // The theme is the enum member named by the first argument. Enum.Parse is
            // case-sensitive here and throws ArgumentException when the name matches no member,
            // before any window opens.
            EnmThemeType Theme = args.Length > 0 ? (EnmThemeType)Enum.Parse(typeof(EnmThemeType), args[0]) : EnmThemeType.Client_Theem;

            Form Frm = new Form();
            Frm.Text = "Sale register";
            Frm.Width = 800;
            Frm.Height = 500;
            // The Tag carries the GST state code, here "29".
            Frm.Tag = WebStateEnum.Karnataka;

            WebGradientPanel Body = new WebGradientPanel();
            Body.Dock = DockStyle.Fill;

            Label PartyLabel = new Label();
            PartyLabel.Text = "Party: Sample Traders";
            PartyLabel.SetBounds(12, 12, 300, 24);

            DataGridView Grid = new DataGridView();
            Grid.SetBounds(12, 44, 480, 200);
            Grid.Columns.Add("InvoiceNo", "Invoice No");
            Grid.Columns.Add("HSNCode", "HSN Code");
            Grid.Columns.Add("TaxableValue", "Taxable Value");
            Grid.Rows.Add("INV-001", "8471", "10000.00");

            ListView Parties = new ListView();
            Parties.SetBounds(504, 44, 260, 200);
            Parties.View = View.Details;
            Parties.Columns.Add("Party", 120);
            Parties.Columns.Add("GSTIN", 120);
            Parties.Items.Add(new ListViewItem(new[] { "Sample Traders", "29ABCDE1234F1Z5" }));

            WebGradientPanel ButtonBar = new WebGradientPanel();
            ButtonBar.Dock = DockStyle.Bottom;
            ButtonBar.Height = 48;
            Button Save = new Button();
            Save.Text = "Save";
            Save.SetBounds(12, 10, 90, 28);
            Button Close = new Button();
            Close.Text = "Close";
            Close.SetBounds(110, 10, 90, 28);
            // Closing the form ends Application.Run below; Save has no handler and does nothing.
            Close.Click += (s, e) => Frm.Close();
            ButtonBar.Controls.Add(Save);
            ButtonBar.Controls.Add(Close);

            Body.Controls.Add(PartyLabel);
            Body.Controls.Add(Grid);
            Body.Controls.Add(Parties);
            Body.Controls.Add(ButtonBar);

            WebFormCaption Caption = new WebFormCaption();
            Caption._Caption.Text = "Sale register";

            Frm.Controls.Add(Body);
            // Docking lays out the last-added control first, so the caption, added after the body,
            // takes the top 32 pixels and the Fill body gets the rest. Added the other way round,
            // the body would cover the whole form under the caption.
            Frm.Controls.Add(Caption);

            new WebFrmResizer().ResizeFrmControls(Frm, 1024, 768);
            // The button style recolours panels and the caption too; the theme, applied after it, has the last word.
            new WebButtonSet().UpdateButtonStyle(Frm, 150);
            new WebTheemApply().UpdateTheme(Frm, Theme);

            Application.Run(Frm);
        }
    }
}
