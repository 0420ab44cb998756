/*
 * Walks the controls of a form and restyles buttons, grid headers, gradient panels and caption
 * bars, with each change gated by how large the theme ID is. UpdateButtonStyle handles the form's
 * direct children and hands gradient panels and other containers to UpdateTheemInController, which
 * repeats the same checks one level down and calls itself for deeper containers. The two passes
 * use different cut-offs: a top-level button changes above 104 but a nested one only above 124,
 * and the panel and caption cut-offs are 110 and 120 at the top versus 136 and 140 below. An
 * exception ends the loop it occurs in and is not passed to the caller.
 */
using System;
using System.Windows.Forms;

using WebControlCSGST;
using UIComponents;

namespace GSTFormResizer
{
    /// <summary>
    /// This class Update the button and form caption theme according to the current settings
    /// </summary>
    public class WebButtonSet
    {
        /// <summary>
        /// constructor
        /// </summary>
        public WebButtonSet()
        {
        }


        /// <summary>
        /// This function updates the button theme
        /// </summary>
        /// <param name="ObjForm">Form who's theme has to be updated</param>
        /// <param name="ThemeID">New ID Setting</param>
        public void UpdateButtonStyle(Form ObjForm, System.Int32 ThemeID)
        {
            try {
                // Only direct children of the form are visited here; anything deeper is reached
                // through UpdateTheemInController.
                foreach (Control ControlObj in ObjForm.Controls)
                {
                    // The type tests form an else-if chain, so the first match wins and a button,
                    // grid or caption is never searched for child controls.
                    if (ControlObj is Button)
                    {
                        Button BtnCtrl = (Button)ControlObj;
                        // Example: ThemeID 105 sets Popup, while 104 leaves the button's current
                        // FlatStyle as it is, since nothing here sets it back.
                        if ((ThemeID > 104))
                        {
                            BtnCtrl.FlatStyle = FlatStyle.Popup;
                        }
                    }
                    else if (ControlObj is DataGridView)
                    {
                        ((DataGridView)ControlObj).EnableHeadersVisualStyles = false;
                    }
                    else if (ControlObj is WebGradientPanel)
                    {
                        WebGradientPanel FrameObj = (WebGradientPanel)ControlObj;
                        // Only the colours depend on the ID; the recursion below runs for every
                        // panel.
                        if ((ThemeID > 110))
                        {
                            FrameObj.GradientStartColor = WebColourSettings.BackColour();
                            FrameObj.GradientEndColor = WebColourSettings.DefaultBackColour();
                        }
                        // Runs whatever the ID is, so controls inside a panel are still tested
                        // against the nested cut-offs.
                        this.UpdateTheemInController(ControlObj, ThemeID);
                    }
                    else if (ControlObj is WebFormCaption)
                    {
                        WebFormCaption HedObj = (WebFormCaption)ControlObj;
                        // Example: ID 115 recolours top-level panels but not captions, because
                        // only values above 120 reach these three assignments.
                        if ((ThemeID > 120))
                        {
                            HedObj.GradientStartColor = WebColourSettings.BackColour();
                            HedObj.GradientEndColor = WebColourSettings.DefaultBackColour();
                            HedObj._Caption.ForeColor = DefaultBackGroundController.GetCaptionTextColour();
                        }
                    }
                    else if (ControlObj.HasChildren)
                    {
                        // An exception from a nested container is caught here, so the loop goes on
                        // with the next sibling.
                        try {
                            this.UpdateTheemInController(ControlObj, ThemeID);
                        } catch (Exception ex) { }
                    }
                }

            } catch (Exception ex) { }
        }

        /// <summary>
        /// This function is a recursive function used for every control in the Web Form recursively.
        /// </summary>
        /// <param name="pcControl">Current Control</param>
        /// <param name="Tid">Theme ID</param>
        private void UpdateTheemInController(Control pcControl, System.Int32 Tid)
        {

            // A control without children returns with no change; leaf controls are handled by the
            // caller's loop, not by this call.
            if (pcControl.HasChildren)
            {
                try {

                    foreach (Control ControlObj in pcControl.Controls)
                    {
                        if (ControlObj is Button)
                        {
                            Button BtnCtrl = (Button)ControlObj;
                            // Nested buttons need an ID above 124, so an ID of 110 changes
                            // top-level buttons only.
                            if (Tid > 124)
                            {
                                BtnCtrl.FlatStyle = FlatStyle.Popup;
                            }
                        }
                        else if (ControlObj is DataGridView)
                        {
                            ((DataGridView)ControlObj).EnableHeadersVisualStyles = false;
                        }
                        else if (ControlObj is WebGradientPanel)
                        {
                            WebGradientPanel FrameObj = (WebGradientPanel)ControlObj;
                            // Example: ID 130 recolours panels at the top level, which need more
                            // than 110, but not panels nested here, which need more than 136.
                            if (Tid > 136)
                            {
                                FrameObj.GradientStartColor = WebColourSettings.BackColour();
                                FrameObj.GradientEndColor = WebColourSettings.DefaultBackColour();
                            }
                            // Recursion into the panel happens at every ID, as at the top level.
                            this.UpdateTheemInController(ControlObj, Tid);
                        }
                        else if (ControlObj is WebFormCaption)
                        {
                            WebFormCaption HedObj = (WebFormCaption)ControlObj;
                            if (Tid > 140)
                            {
                                HedObj.GradientStartColor = WebColourSettings.BackColour();
                                HedObj.GradientEndColor = WebColourSettings.DefaultBackColour();
                                HedObj._Caption.ForeColor = DefaultBackGroundController.GetCaptionTextColour();
                            }
                        }
                        else if (ControlObj.HasChildren)
                        {
                            try {
                                this.UpdateTheemInController(ControlObj, Tid);
                            } catch (Exception ex) { }
                        }
                    }
                } catch (Exception ex) { }
            }
        }
    }
}
