/*
 * Scales a form from a design size to the primary screen's working area and then adjusts grid and
 * list columns by the same width ratio. ResizeFrmControls computes the height and width ratios
 * into FrmHgt and FrmWdt, sets the form's auto-scale dimensions from them and walks the direct
 * children, passing containers to Resize_Control, which reads the stored FrmWdt and calls itself
 * for deeper containers. Resize_Control therefore relies on ResizeFrmControls having set those
 * fields first. FrmGridAlternet, true until SetGridAlternet changes it, decides whether grids also
 * get cell and header colours. Exceptions are caught at each level and not passed on.
 */
using System;
using System.Windows.Forms;
using System.Drawing;

using WebControlCSGST;
using UIComponents;

namespace GSTFormResizer
{
    /// <summary>
    /// This class automatically resise the form based on the given height and width of the window.
    /// </summary>
    public class WebFrmResizer
    {
        /// <summary>
        /// Height ratio
        /// </summary>
        private float FrmHgt;

        /// <summary>
        /// Width ratio
        /// </summary>
        private float FrmWdt;

        /// <summary>
        /// Mantians the grid alternet
        /// </summary>
        private bool FrmGridAlternet;


        /// <summary>
        /// constructor
        /// </summary>
        public WebFrmResizer()
        { 
            // Grid colouring is on by default, so a caller wanting uncoloured grids must call
            // SetGridAlternet(false) before ResizeFrmControls.
            this.FrmGridAlternet = true;
        }

        /// <summary>
        /// setting
        /// </summary>
        /// <param name="AlterNet"></param>
        public void SetGridAlternet(bool AlterNet)
        {
            // Takes effect on the next resize pass; grids already coloured keep their colours when
            // this is set to false, since nothing resets them.
            this.FrmGridAlternet = AlterNet;
        }


        /// <summary>
        /// Resize the Control which is not a form
        /// </summary>
        /// <param name="ControlObj">Current Control</param>
        private void Resize_Control(Control ControlObj)
        {
            // A control without children returns unchanged; this method only acts on the children
            // of the control it is given.
            if (ControlObj.HasChildren)
            {
                try {

                    foreach (Control ChildObj in ControlObj.Controls)
                    {
                        // Grids and list views are treated as leaves, so any controls nested
                        // inside them are not searched.
                        if (ChildObj is DataGridView)
                        {
                            DataGridView DGWeb = (DataGridView)ChildObj;

                            if (FrmGridAlternet)
                            {
                                DGWeb.DefaultCellStyle.BackColor = Color.FromArgb(255, 255, 128);
                            }

                            if (FrmGridAlternet)
                            {
                                DGWeb.EnableHeadersVisualStyles = false;
                            }

                            // loopTo is fixed at Count - 1 before the loop, so an empty grid gives
                            // -1 and the body never runs.
                            for (int ColCounter = 0, loopTo = DGWeb.Columns.Count - 1; ColCounter <= loopTo; ColCounter += 1)
                            {
                                DataGridViewColumn DGColumn = DGWeb.Columns[ColCounter];
                                if (DGColumn.Visible)
                                {
                                    // Only the minimum width is set, from the column's current
                                    // width; the cast truncates, so width 101 with FrmWdt 0.75
                                    // gives 75.75 and then 75. Hidden columns keep their minimum.
                                    DGColumn.MinimumWidth = (int)(DGColumn.Width * FrmWdt);
                                }

                                if (FrmGridAlternet)
                                {
                                    // Header colours are set cell by cell because header visual
                                    // styles were switched off above only when the same flag is
                                    // true.
                                    DGColumn.HeaderCell.Style.ForeColor = Color.Black;
                                    DGColumn.HeaderCell.Style.BackColor = WebColourSettings.HeaderColour();
                                }
                            }

                        }
                        else if ((ChildObj is ListView))
                        {
                            ListView LSView = (ListView)ChildObj;
                            for (System.Int32 ColCounter = 0, loopTo1 = LSView.Columns.Count - 1; ColCounter <= loopTo1; ColCounter += 1)
                            {
                                ColumnHeader CHeader = LSView.Columns[ColCounter];
                                // List view widths are multiplied in place, so each further pass
                                // over the same form scales them again. Example: 200 with FrmWdt
                                // 0.8 becomes 160.
                                CHeader.Width = (int)(CHeader.Width * FrmWdt);
                            }

                        }
                        else if (ChildObj.HasChildren)
                        {
                            try {
                               // An exception in a nested container is caught here, so the
                               // remaining siblings are still processed.
                               Resize_Control(ChildObj);
                            } catch (Exception ex) { }
                        }
                    }

                } catch (Exception ex) { }
            } // This function is recurcive function For every control in the Web Form recursively

        }

        /// <summary>
        /// This function Resize the Form according to the specific Width and Height
        /// </summary>
        /// <param name="objWebFrm">Web Form Object</param>
        /// <param name="DWdth">Width of the screen</param>
        /// <param name="DHgt">Height of the screen</param>
        public void ResizeFrmControls(Form objWebFrm, System.Int32 DWdth, System.Int32 DHgt)
        {
            int workingAreaHeight;
            int workingAreaWidth;
            // The ratios come from the primary screen's working area, the screen minus taskbars
            // and docked bars, whichever screen the form is on.
            Rectangle FrmRect = (System.Windows.Forms.Screen.PrimaryScreen).WorkingArea;
            workingAreaHeight = FrmRect.Height;

            workingAreaWidth = (FrmRect.Width);

            // Example: a 1366 by 728 working area with a 1024 by 768 design size gives FrmWdt
            // about 1.334 and FrmHgt about 0.948. A zero DWdth or DHgt does not throw, because
            // float division gives infinity instead.
            FrmHgt = (float)workingAreaHeight / DHgt;
            FrmWdt = (float)workingAreaWidth / DWdth;

            try {
                objWebFrm.AutoScaleMode = AutoScaleMode.Dpi;

                // Auto-scaling multiplies the form by its current dimensions over these, so the
                // current ones divided by the ratios scale it by the ratios. A failure here is
                // ignored and the column pass below still runs.
                objWebFrm.AutoScaleDimensions = new SizeF(objWebFrm.CurrentAutoScaleDimensions.Width / FrmWdt, objWebFrm.CurrentAutoScaleDimensions.Height / FrmHgt);
            } catch (Exception ex) { }// Set the control perameters

            try {

                // Only direct children; a Form placed as a child control is skipped together with
                // everything inside it.
                foreach (Control ControlObj in objWebFrm.Controls)
                {
                    if ((!(ControlObj is Form)))
                    {
                        // Same grid and list handling as Resize_Control, applied to the top level
                        // with the FrmWdt just computed.
                        if (ControlObj is DataGridView)
                        {
                            DataGridView DGWeb = (DataGridView)ControlObj;

                            if (FrmGridAlternet)
                            {
                                DGWeb.DefaultCellStyle.BackColor = Color.FromArgb(255, 255, 128);
                            }

                            if (FrmGridAlternet)
                            {
                                DGWeb.EnableHeadersVisualStyles = false;
                            }

                            for (int ColCounter = 0, loopTo = DGWeb.Columns.Count - 1; ColCounter <= loopTo; ColCounter += 1)
                            {
                                DataGridViewColumn DGColumn = DGWeb.Columns[ColCounter];
                                if (DGColumn.Visible)
                                {
                                    // Example: a visible 100-wide column with FrmWdt 1.5 gets
                                    // MinimumWidth 150.
                                    DGColumn.MinimumWidth = (int)(DGColumn.Width * FrmWdt);
                                }

                                if (FrmGridAlternet)
                                {
                                    DGColumn.HeaderCell.Style.ForeColor = Color.Black;
                                    DGColumn.HeaderCell.Style.BackColor = WebColourSettings.HeaderColour();
                                }
                            }

                        }
                        else if ((ControlObj is ListView))
                        {
                            ListView LSView = (ListView)ControlObj;
                            for (int ColCounter = 0, loopTo1 = LSView.Columns.Count - 1; ColCounter <= loopTo1; ColCounter += 1)
                            {
                                ColumnHeader CHeader = LSView.Columns[ColCounter];
                                CHeader.Width = (int)(CHeader.Width * FrmWdt);
                            }

                        }
                        else if (ControlObj.HasChildren)
                        {
                            try {
                                // Containers other than grids and list views go to Resize_Control,
                                // which uses the same stored FrmWdt.
                                Resize_Control(ControlObj);
                            } catch (Exception ex) { }
                        }
                    }
                }

            } catch (Exception ex) { }
        }
    }

}
