/*
 * Applies one of two theme types to a form: colours and gradient directions, plus, for the client
 * theme, label text colours and fonts chosen by the form's Tag. UpdateTheme sets the form's back
 * colour and handles its direct children, giving panels and captions vertical gradients, and
 * passes panels and other containers to UpdateTheemInController, which applies the same colours
 * with horizontal gradients at each deeper level and calls itself for further containers. A theme
 * that is neither Client_Theem nor Admin_Theem changes nothing and only drives the recursion. The
 * admin theme leaves labels, radio buttons and the form's back colour untouched. List views are
 * styled only at the top level and radio buttons only below it.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

using InstateThemeSetter;

using GSTBusinessFormLib;
using WebControlCSGST;
using UIComponents;

namespace GSTFormResizer
{
    /// <summary>
    /// This class updates the theem and color pallete of all the controls in the given form recursively
    /// </summary>
    public class WebTheemApply
    {
        /// <summary>
        /// constructor
        /// </summary>
        public WebTheemApply()
        {
        }

        /// <summary>
        /// This function sets the theem the given form
        /// </summary>
        /// <param name="WebObjForm">Form to whome the theem has to be applied</param>
        /// <param name="WebIDTheem">Theme ID </param>
        public void UpdateTheme(Form WebObjForm, EnmThemeType WebIDTheem)
        {
            try {
                // Only the client theme sets the form's own back colour; under the admin theme it
                // keeps whatever it had.
                if (WebIDTheem == EnmThemeType.Client_Theem)
                {
                    WebObjForm.BackColor = colorpallete.GetBackColorPallete();
                }

                foreach (Control ControlObj in WebObjForm.Controls)
                {
                    // Panels are tested before the generic container branch so that they get their
                    // colours and are still searched for children.
                    if (ControlObj is WebGradientPanel)
                    {
                        if (WebIDTheem == EnmThemeType.Client_Theem)
                        {
                            WebGradientPanel WCFrame = (WebGradientPanel)ControlObj;
                            WCFrame.GradientStartColor = WebColourSettings.HeaderColour();
                            WCFrame.GradientEndColor = DefaultBackGroundController.GetDefaultColour();
                            // Top-level panels get a vertical gradient, while panels found by the
                            // recursion get a horizontal one.
                            WCFrame.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical;
                        }
                        else if (WebIDTheem == EnmThemeType.Admin_Theem)
                        {
                            WebGradientPanel WCFrame = (WebGradientPanel)ControlObj;
                            WCFrame.GradientStartColor = AdminColourSettings.BackColour();
                            WCFrame.GradientEndColor = DefaultBackGroundController.GetDefaultColour();
                            WCFrame.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical;
                        }
                        try {
                            // Runs for any theme value, so nested controls are still reached when
                            // the theme matched neither branch above.
                            this.UpdateTheemInController(ControlObj, WebIDTheem);
                        } catch (Exception ex) { }
                    }
                    else if (ControlObj is WebFormCaption)
                    {
                        if (WebIDTheem == EnmThemeType.Client_Theem)
                        {
                            WebFormCaption HedObj = (WebFormCaption)ControlObj;
                            // The client caption takes both of its gradient colours from caption
                            // colour classes, unlike the panel, which mixes header and default
                            // colours.
                            HedObj.GradientStartColor = CaptionGradientStartColour.BackColour();
                            HedObj.GradientEndColor = CaptionGradientEndColour.BackColour();
                            HedObj.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical;
                        }
                        else if (WebIDTheem == EnmThemeType.Admin_Theem)
                        {
                            WebFormCaption HedObj = (WebFormCaption)ControlObj;
                            HedObj.GradientStartColor = AdminColourSettings.BackColour();
                            HedObj.GradientEndColor = DefaultBackGroundController.GetDefaultColour();
                            HedObj.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical;
                        }
                    }
                    else if (ControlObj is Label)
                    {
                        if (WebIDTheem == EnmThemeType.Client_Theem)
                        {
                            ((Label)ControlObj).ForeColor = DefaultBackGroundController.GetDefaultTextColour();
                            // Only the first matching Tag sets the font: this case keeps the
                            // label's bold style at 9.7 points, while the next two always use
                            // regular style at 10 and 11 points. The first test reads the Tag
                            // through FindForm and the other two through TopLevelControl, so for a
                            // form hosted inside another they can read different Tags.
                            if (Convert.ToString(ControlObj.FindForm().Tag) == WebStateEnum.AndamanAndNicobar)
                            {
                                ((Label)ControlObj).Font = new Font(WebStateEnum.ArunachalPradesh, 9.7f, ControlObj.Font.Bold ? FontStyle.Bold : FontStyle.Regular, GraphicsUnit.Point, (System.Byte)(0));
                            }
                            else if (Convert.ToString(ControlObj.TopLevelControl.Tag) == WebStateEnum.Karnataka)
                            {
                                ((Label)ControlObj).Font = new Font(WebStateEnum.ArunachalPradesh, 10.0f, FontStyle.Regular, GraphicsUnit.Point, (System.Byte)(0));
                            }
                            else if (Convert.ToString(ControlObj.TopLevelControl.Tag) == "24")
                            {
                                ((Label)ControlObj).Font = new Font(WebStateEnum.ArunachalPradesh, 11.0f, FontStyle.Regular, GraphicsUnit.Point, (System.Byte)(0));
                            }
                        }
                    }
                    else if (ControlObj is ListView)
                    {
                        if (WebIDTheem == EnmThemeType.Client_Theem)
                        {
                            // List views are restyled only as direct children of the form; the
                            // recursion has no list view branch, so nested ones fall into the
                            // container branch or are left alone.
                            WebGridStyle.SetListViewStyle((ListView)ControlObj);
                        }
                    }
                    else if (ControlObj.HasChildren)
                    {
                        try {
                            // Containers such as group boxes go to the recursion; an exception
                            // there is caught so later siblings are still themed.
                            this.UpdateTheemInController(ControlObj, WebIDTheem);
                        } catch (Exception ex) { }
                    }
                }
            } catch (Exception ex) { }
        }

        /// <summary>
        /// This function is the recursive function in the Web Form recursively. This function Update themes
        /// </summary>
        /// <param name="pcControl">Current Control Objecct</param>
        /// <param name="Tid">Web Theem ID</param>
        private void UpdateTheemInController(Control pcControl, EnmThemeType Tid)
        {
            // Children of a label, radio button or caption are never visited, because the
            // first matching type branch ends the check.
            if (pcControl.HasChildren)
            {
                try {
                   
                    foreach (Control ControlObj in pcControl.Controls)
                    {
                        if (ControlObj is WebGradientPanel)
                        {
                            if (Tid == EnmThemeType.Client_Theem)
                            {
                                WebGradientPanel WCFrame = (WebGradientPanel)ControlObj;
                                WCFrame.GradientStartColor = WebColourSettings.HeaderColour();
                                WCFrame.GradientEndColor = DefaultBackGroundController.GetDefaultColour();
                                // Nested panels use a horizontal gradient, unlike the vertical one
                                // used for the form's direct children.
                                WCFrame.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Horizontal;
                            }
                            else if (Tid == EnmThemeType.Admin_Theem)
                            {
                                WebGradientPanel WCFrame = (WebGradientPanel)ControlObj;
                                WCFrame.GradientStartColor = AdminColourSettings.BackColour();
                                WCFrame.GradientEndColor = DefaultBackGroundController.GetDefaultColour();
                                WCFrame.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Horizontal;
                            }
                            try {
                                // Runs for any theme value, so deeper controls are reached even
                                // when neither theme branch matched.
                                this.UpdateTheemInController(ControlObj, Tid);
                            } catch (Exception ex) { }
                        }
                        else if (ControlObj is WebFormCaption)
                        {
                            if (Tid == EnmThemeType.Client_Theem)
                            {
                                WebFormCaption HedObj = (WebFormCaption)ControlObj;
                                HedObj.GradientStartColor = CaptionGradientStartColour.BackColour();
                                HedObj.GradientEndColor = CaptionGradientEndColour.BackColour();
                                // Nested captions also switch to a horizontal gradient while
                                // keeping the same colours as the top level.
                                HedObj.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Horizontal;
                            }
                            else if (Tid == EnmThemeType.Admin_Theem)
                            {
                                WebFormCaption HedObj = (WebFormCaption)ControlObj;
                                HedObj.GradientStartColor = AdminColourSettings.BackColour();
                                HedObj.GradientEndColor = DefaultBackGroundController.GetDefaultColour();
                                HedObj.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Horizontal;
                            }
                        }
                        else if (ControlObj is Label)
                        {
                            if (Tid == EnmThemeType.Client_Theem)
                            {
                                ((Label)ControlObj).ForeColor = DefaultBackGroundController.GetDefaultTextColour();
                                // A nested label in a form whose Tag equals
                                // WebStateEnum.AndamanAndNicobar keeps its font, whereas at the
                                // top level that Tag gives the 9.7-point font; the other two Tags
                                // get the same 10 and 11 point regular fonts as at the top level.
                                if (Convert.ToString(ControlObj.FindForm().Tag) != WebStateEnum.AndamanAndNicobar)
                                {
                                    // Each font is built from the name in
                                    // WebStateEnum.ArunachalPradesh with point units and character
                                    // set 0.
                                    if (Convert.ToString(ControlObj.TopLevelControl.Tag) == WebStateEnum.Karnataka)
                                    {
                                        ((Label)ControlObj).Font = new Font(WebStateEnum.ArunachalPradesh, 10.0f, FontStyle.Regular, GraphicsUnit.Point, (System.Byte)(0));
                                    }
                                    else if (Convert.ToString(ControlObj.TopLevelControl.Tag) == "24")
                                    {
                                        ((Label)ControlObj).Font = new Font(WebStateEnum.ArunachalPradesh, 11.0f, FontStyle.Regular, GraphicsUnit.Point, (System.Byte)(0));
                                    }
                                }
                            }
                        }
                        else if (ControlObj is RadioButton)
                        {
                            // Radio buttons get the default text colour only here, so a radio
                            // button placed directly on the form is never recoloured.
                            if (Tid == EnmThemeType.Client_Theem)
                            {
                                ControlObj.ForeColor = DefaultBackGroundController.GetDefaultTextColour();
                            }
                        }
                        else if (ControlObj.HasChildren)
                        {
                            try {
                                // An exception in a deeper container is caught here, so the loop
                                // goes on with the next sibling at this level.
                                this.UpdateTheemInController(ControlObj, Tid);
                            } catch (Exception ex) { }
                        }
                    }

                } catch (Exception ex) { }
            }
        }
    }
}
