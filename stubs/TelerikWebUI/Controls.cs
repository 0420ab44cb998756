// Stand-in for Telerik.Web.UI's script, window, panel and upload controls (not served by any registry): the
// members 015's pages use, rendering plain HTML with no client scripts.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;

namespace Telerik.Web.UI
{
    /// <summary>The page's script manager: no client library here, it renders nothing.</summary>
    public class RadScriptManager : Control { }

    /// <summary>A block of markup and script, rendered as it is.</summary>
    public class RadScriptBlock : Control { }

    /// <summary>Holds the page's windows.</summary>
    public class RadWindowManager : Control { }

    /// <summary>A window showing the page at NavigateUrl: an iframe, shown when VisibleOnPageLoad.</summary>
    public class RadWindow : WebControl
    {
        public string NavigateUrl { get => (string)ViewState["NavigateUrl"] ?? ""; set => ViewState["NavigateUrl"] = value; }
        public bool ShowContentDuringLoad { get; set; }
        public bool VisibleOnPageLoad { get => (bool?)ViewState["VisibleOnPageLoad"] ?? false; set => ViewState["VisibleOnPageLoad"] = value; }

        protected override HtmlTextWriterTag TagKey => HtmlTextWriterTag.Div;

        protected override void AddAttributesToRender(HtmlTextWriter writer)
        {
            base.AddAttributesToRender(writer);
            if (!VisibleOnPageLoad) writer.AddStyleAttribute(HtmlTextWriterStyle.Display, "none");
        }

        protected override void RenderContents(HtmlTextWriter writer)
        {
            if (NavigateUrl == "") return;
            writer.AddAttribute(HtmlTextWriterAttribute.Src, ResolveUrl(NavigateUrl));
            writer.RenderBeginTag(HtmlTextWriterTag.Iframe);
            writer.RenderEndTag();
        }
    }

    public enum PanelBarExpandMode { MultipleExpandedItems, SingleExpandedItem, FullExpandedItem }

    /// <summary>A bar of titled panels; a collapsed panel's content is hidden.</summary>
    [ParseChildren(true), PersistChildren(false)]
    public class RadPanelBar : WebControl, INamingContainer
    {
        readonly List<RadPanelItem> items = new List<RadPanelItem>();

        [PersistenceMode(PersistenceMode.InnerProperty)]
        public List<RadPanelItem> Items => items;

        public PanelBarExpandMode ExpandMode { get; set; }

        protected override HtmlTextWriterTag TagKey => HtmlTextWriterTag.Div;

        protected override void OnInit(EventArgs e)
        {
            base.OnInit(e);
            foreach (var item in items)
            {
                Controls.Add(item);
                item.ContentTemplate?.InstantiateIn(item);
            }
        }
    }

    /// <summary>One panel of a RadPanelBar: its title and its content.</summary>
    [ParseChildren(true), PersistChildren(false)]
    public class RadPanelItem : Control
    {
        public string Text { get => (string)ViewState["Text"] ?? ""; set => ViewState["Text"] = value; }
        public bool Expanded { get => (bool?)ViewState["Expanded"] ?? false; set => ViewState["Expanded"] = value; }

        [PersistenceMode(PersistenceMode.InnerProperty), TemplateInstance(TemplateInstance.Single)]
        public ITemplate ContentTemplate { get; set; }

        protected override void Render(HtmlTextWriter writer)
        {
            writer.RenderBeginTag(HtmlTextWriterTag.Div);
            writer.RenderBeginTag(HtmlTextWriterTag.H4);
            writer.WriteEncodedText(Text);
            writer.RenderEndTag();
            if (!Expanded) writer.AddStyleAttribute(HtmlTextWriterStyle.Display, "none");
            writer.RenderBeginTag(HtmlTextWriterTag.Div);
            RenderChildren(writer);
            writer.RenderEndTag();
            writer.RenderEndTag();
        }
    }

    /// <summary>A file chosen in a RadAsyncUpload.</summary>
    public class UploadedFile
    {
        readonly HttpPostedFile file;
        public UploadedFile(HttpPostedFile file) { this.file = file; }
        public Stream InputStream => file.InputStream;
    }

    public class FileUploadedEventArgs : EventArgs
    {
        public FileUploadedEventArgs(UploadedFile file) { File = file; }
        public UploadedFile File { get; }
    }

    public delegate void FileUploadedEventHandler(object sender, FileUploadedEventArgs e);

    /// <summary>A file input; the file posted with the form raises FileUploaded.</summary>
    public class RadAsyncUpload : WebControl
    {
        public event FileUploadedEventHandler FileUploaded;

        protected override HtmlTextWriterTag TagKey => HtmlTextWriterTag.Input;

        protected override void OnLoad(EventArgs e)
        {
            base.OnLoad(e);
            HttpPostedFile file = Page.IsPostBack ? Page.Request.Files[UniqueID] : null;
            if (file != null && file.ContentLength > 0) FileUploaded?.Invoke(this, new FileUploadedEventArgs(new UploadedFile(file)));
        }

        protected override void AddAttributesToRender(HtmlTextWriter writer)
        {
            base.AddAttributesToRender(writer);
            writer.AddAttribute(HtmlTextWriterAttribute.Type, "file");
            writer.AddAttribute(HtmlTextWriterAttribute.Name, UniqueID);
        }
    }

    /// <summary>An image of the bytes in DataValue, sent inline.</summary>
    public class RadBinaryImage : Image
    {
        public byte[] DataValue { get; set; }

        protected override void AddAttributesToRender(HtmlTextWriter writer)
        {
            if (DataValue != null) ImageUrl = "data:image;base64," + Convert.ToBase64String(DataValue);
            base.AddAttributesToRender(writer);
        }
    }
}
