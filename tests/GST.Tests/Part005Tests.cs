/*
 * Calls three form-styling libraries on an in-process Windows Forms form. WebFrmResizer scales a
 * form laid out for one screen size to the real working area, WebTheemApply colours it for the
 * client or the admin theme, and WebButtonSet styles buttons and panels from a theme number. Each
 * test builds a fresh SampleForm, records any property it expects to stay the same, calls one
 * library method and then checks both top-level and nested controls. Those checks show whether a
 * method walks into child containers.
 */
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;
using GSTBusinessFormLib;
using GSTFormResizer;
using InstateThemeSetter;
using UIComponents;
using WebControlCSGST;
using Xunit;

namespace GST.Tests
{
    /// <summary>005_GSTFormResizer: the three jobs called on a form the way a client form calls them, under Xvfb.</summary>
    public class Part005Tests
    {
        /// <summary>A form with a caption, a panel holding a label, a button, a label, a list and a grid at the top, and a
        /// panel, button, label and radio button nested in a plain container.</summary>
        class SampleForm : Form
        {
            /// <summary>
            /// These fields are public so the tests can read each control after styling; the Nested
            /// ones sit inside holder, and NestedButton sits one level further down, inside
            /// NestedPanel.
            /// </summary>
            public WebFormCaption Caption = new WebFormCaption();
            public WebGradientPanel Panel = new WebGradientPanel(), NestedPanel = new WebGradientPanel();
            public Button Button = new Button(), NestedButton = new Button();
            public Label Label = new Label(), NestedLabel = new Label(), PanelLabel = new Label();
            public RadioButton NestedRadio = new RadioButton();
            public ListView List = new ListView();
            public DataGridView Grid = new DataGridView();

            public SampleForm()
            {
                Width = 800;
                Height = 500;
                // One list column and one grid column of width 100 give the resizer a known value
                // to double to 200.
                List.Columns.Add("Party", 100);
                Grid.Columns.Add("InvoiceNo", "Invoice No");
                Grid.Columns[0].Width = 100;
                // holder is a plain Panel, not a themed one, so checks on NestedPanel, NestedLabel
                // and NestedRadio show whether a method looks inside ordinary containers.
                var holder = new Panel();
                NestedPanel.Controls.Add(NestedButton);
                Panel.Controls.Add(PanelLabel);
                holder.Controls.AddRange(new Control[] { NestedPanel, NestedLabel, NestedRadio });
                Controls.AddRange(new Control[] { Caption, Panel, Button, Label, List, Grid, holder });
            }
        }

        [Theory]
        [InlineData(true)]
        [InlineData(false)]
        public void ResizesTheFormAndItsColumnsToTheScreen(bool gridAlternet)
        {
            // The expected sizes are derived from the working area, not from the full screen
            // bounds.
            Rectangle screen = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea;
            using (var form = new SampleForm())
            {
                Color cellColour = form.Grid.DefaultCellStyle.BackColor;
                var resizer = new WebFrmResizer();
                // The flag decides whether the grid gets the yellow cell colour and the header
                // colour; the theory checks both outcomes.
                resizer.SetGridAlternet(gridAlternet);

                // Laid out for a screen half this size: everything doubles.
                resizer.ResizeFrmControls(form, screen.Width / 2, screen.Height / 2);

                // The form is 800 wide and the scale is 2, so about 1600; the range allows for the
                // integer halving of an odd width and for rounding.
                Assert.InRange(form.Width, 1560, 1640);
                Assert.Equal(200, form.List.Columns[0].Width);
                // For the grid, the doubled width shows up in MinimumWidth.
                Assert.Equal(200, form.Grid.Columns[0].MinimumWidth);
                // Without the flag, the cell colour must be the one recorded before resizing.
                Assert.Equal(gridAlternet ? Color.FromArgb(255, 255, 128) : cellColour, form.Grid.DefaultCellStyle.BackColor);
                Assert.Equal(gridAlternet, form.Grid.Columns[0].HeaderCell.Style.BackColor == WebColourSettings.HeaderColour());
            }
        }

        [Fact]
        public void TheClientThemeColoursTheFormAndItsControls()
        {
            // Only this test sets Tag, to a state value; the admin test leaves Tag unset.
            using (var form = new SampleForm { Tag = WebStateEnum.Karnataka })
            {
                new WebTheemApply().UpdateTheme(form, EnmThemeType.Client_Theem);

                Assert.Equal(colorpallete.GetBackColorPallete(), form.BackColor);
                Assert.Equal(WebColourSettings.HeaderColour(), form.Panel.GradientStartColor);
                // The top-level panel gets a vertical gradient and the panel inside holder a
                // horizontal one, so the two levels are styled differently.
                Assert.Equal(LinearGradientMode.Vertical, form.Panel.GradientMode);
                Assert.Equal(LinearGradientMode.Horizontal, form.NestedPanel.GradientMode);
                Assert.Equal(CaptionGradientStartColour.BackColour(), form.Caption.GradientStartColor);
                Assert.Equal(CaptionGradientEndColour.BackColour(), form.Caption.GradientEndColor);
                Assert.Equal(DefaultBackGroundController.GetDefaultTextColour(), form.Label.ForeColor);
                Assert.Equal(DefaultBackGroundController.GetDefaultTextColour(), form.PanelLabel.ForeColor);
                Assert.Equal(DefaultBackGroundController.GetDefaultTextColour(), form.NestedRadio.ForeColor);
                // Labels get a 10-point font as well as the text colour.
                Assert.Equal(10f, form.Label.Font.SizeInPoints);
                Assert.True(form.List.GridLines);
            }
        }

        [Fact]
        public void TheAdminThemeColoursPanelsAndLeavesTheFormAndLabels()
        {
            using (var form = new SampleForm())
            {
                // These are recorded first because the admin theme must leave both unchanged.
                Color back = form.BackColor, text = form.Label.ForeColor;
                new WebTheemApply().UpdateTheme(form, EnmThemeType.Admin_Theem);

                Assert.Equal(back, form.BackColor);
                Assert.Equal(text, form.Label.ForeColor);
                Assert.Equal(AdminColourSettings.BackColour(), form.Panel.GradientStartColor);
                Assert.Equal(AdminColourSettings.BackColour(), form.Caption.GradientStartColor);
                Assert.Equal(LinearGradientMode.Horizontal, form.NestedPanel.GradientMode);
            }
        }

        [Fact]
        public void SetsTheButtonStyleThroughTheWholeForm()
        {
            using (var form = new SampleForm())
            {
                // With 150, nested buttons and panels are styled too; with 110, as in the last
                // test, only the top-level button is.
                new WebButtonSet().UpdateButtonStyle(form, 150);

                Assert.Equal(FlatStyle.Popup, form.Button.FlatStyle);
                Assert.Equal(FlatStyle.Popup, form.NestedButton.FlatStyle);
                Assert.Equal(WebColourSettings.BackColour(), form.Panel.GradientStartColor);
                Assert.Equal(WebColourSettings.DefaultBackColour(), form.NestedPanel.GradientEndColor);
                Assert.Equal(DefaultBackGroundController.GetCaptionTextColour(), form.Caption._Caption.ForeColor);
                // Header visual styles are turned off, which in WinForms lets custom header
                // colours show.
                Assert.False(form.Grid.EnableHeadersVisualStyles);
            }
        }

        [Fact]
        public void ALowThemeIdStylesOnlyTheTopLevelButtons()
        {
            using (var form = new SampleForm())
            {
                Color start = form.Panel.GradientStartColor;
                new WebButtonSet().UpdateButtonStyle(form, 110);

                Assert.Equal(FlatStyle.Popup, form.Button.FlatStyle);
                // NestedButton keeps the WinForms default Standard style, and the panel's start
                // colour is unchanged.
                Assert.Equal(FlatStyle.Standard, form.NestedButton.FlatStyle);
                Assert.Equal(start, form.Panel.GradientStartColor);
            }
        }
    }
}
