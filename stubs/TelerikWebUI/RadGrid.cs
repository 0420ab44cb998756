// Stand-in for Telerik.Web.UI's RadGrid (not served by any registry): a data grid rendering a plain HTML table
// of its declared columns (bound, template and button columns), with data keys, paging and item commands, as
// 015's pages use it. Items are rebuilt on a postback from the view state, like GridView's.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Web.UI;
using System.Web.UI.WebControls;

namespace Telerik.Web.UI
{
    /// <summary>
    /// Builds the grid's rows from its declared columns: for each row shown, a GridDataItem is made
    /// and every column fills that item's cell, given the row's data when binding or null when the
    /// rows are rebuilt from view state on a postback. Data key values are kept per item in the
    /// grid's view state, and a command from a button in a row bubbles up through its item as the
    /// grid's ItemCommand.
    /// </summary>
    public abstract class GridColumn
    {
        public string HeaderText { get; set; } = "";
        public bool Visible { get; set; } = true;
        string uniqueName;
        public string UniqueName { get => uniqueName ?? DefaultName; set => uniqueName = value; }
        protected virtual string DefaultName => HeaderText;

        /// <summary>Fills the item's cell of this column; data is the row's data, null when rebuilt on a postback.</summary>
        internal abstract void InitializeCell(TableCell cell, GridDataItem item, object data);
    }

    public class GridBoundColumn : GridColumn
    {
        public string DataField { get; set; } = "";
        protected override string DefaultName => DataField;

        internal override void InitializeCell(TableCell cell, GridDataItem item, object data)
        {
            if (data == null) return;
            object value = RadGrid.Field(data, DataField);
            cell.Text = value == null || value is DBNull ? "&nbsp;" : System.Web.HttpUtility.HtmlEncode(Convert.ToString(value));
        }
    }

    public class GridTemplateColumn : GridColumn
    {
        [PersistenceMode(PersistenceMode.InnerProperty), TemplateContainer(typeof(GridDataItem))]
        public ITemplate ItemTemplate { get; set; }

        internal override void InitializeCell(TableCell cell, GridDataItem item, object data) => ItemTemplate?.InstantiateIn(cell);
    }

    public class GridButtonColumn : GridColumn
    {
        public string CommandName { get; set; } = "";
        public string Text { get; set; } = "";
        public string ConfirmText { get; set; }
        protected override string DefaultName => CommandName;

        internal override void InitializeCell(TableCell cell, GridDataItem item, object data)
        {
            var button = new LinkButton { ID = UniqueName, CommandName = CommandName, Text = Text };
            if (!string.IsNullOrEmpty(ConfirmText)) button.OnClientClick = "return confirm('" + ConfirmText.Replace("'", "\\'") + "');";
            cell.Controls.Add(button);
        }
    }

    /// <summary>The grid's table: its columns and data keys.</summary>
    [ParseChildren(true), PersistChildren(false)]
    public class GridTableView
    {
        internal RadGrid Owner;

        [PersistenceMode(PersistenceMode.InnerProperty)]
        public List<GridColumn> Columns { get; } = new List<GridColumn>();

        [TypeConverter(typeof(StringArrayConverter))]
        public string[] DataKeyNames { get; set; } = new string[0];

        /// <summary>Each item's data key values by name, in item order.</summary>
        public List<Hashtable> DataKeyValues => Owner.KeyValues;
    }

    public class GridItem : TableRow, INamingContainer
    {
        public GridTableView OwnerTableView { get; internal set; }
        public int ItemIndex { get; internal set; }
    }

    public class GridEditableItem : GridItem
    {
        public object GetDataKeyValue(string keyName) => OwnerTableView.DataKeyValues[ItemIndex][keyName];
    }

    public class GridDataItem : GridEditableItem, IDataItemContainer
    {
        public object DataItem { get; internal set; }
        public int DataItemIndex => ItemIndex;
        public int DisplayIndex => ItemIndex;

        /// <summary>The item's cell of the column with this unique name.</summary>
        public TableCell this[string columnUniqueName]
        {
            get
            {
                int i = OwnerTableView.Columns.FindIndex(c => string.Equals(c.UniqueName, columnUniqueName, StringComparison.OrdinalIgnoreCase));
                if (i < 0) throw new ArgumentException("No column named " + columnUniqueName);
                return Cells[i];
            }
        }

        protected override bool OnBubbleEvent(object source, EventArgs args)
        {
            if (!(args is CommandEventArgs command)) return false;
            RaiseBubbleEvent(this, new GridCommandEventArgs(this, command));
            return true;
        }
    }

    public class GridItemEventArgs : EventArgs
    {
        public GridItemEventArgs(GridItem item) { Item = item; }
        public GridItem Item { get; }
    }

    public class GridCommandEventArgs : CommandEventArgs
    {
        public GridCommandEventArgs(GridItem item, CommandEventArgs original) : base(original) { Item = item; }
        public GridItem Item { get; }
    }

    public class GridNeedDataSourceEventArgs : EventArgs { }

    public delegate void GridItemEventHandler(object sender, GridItemEventArgs e);
    public delegate void GridCommandEventHandler(object sender, GridCommandEventArgs e);
    public delegate void GridNeedDataSourceEventHandler(object sender, GridNeedDataSourceEventArgs e);

    [ParseChildren(true), PersistChildren(false)]
    public class RadGrid : CompositeDataBoundControl
    {
        readonly GridTableView master = new GridTableView();
        readonly List<GridDataItem> items = new List<GridDataItem>();
        internal List<Hashtable> KeyValues = new List<Hashtable>();

        public RadGrid() { master.Owner = this; }

        public event GridItemEventHandler ItemDataBound;
        public event GridCommandEventHandler ItemCommand;
        public event GridNeedDataSourceEventHandler NeedDataSource;

        [PersistenceMode(PersistenceMode.InnerProperty)]
        public GridTableView MasterTableView => master;

        public bool AllowPaging { get; set; }
        public int PageSize { get; set; } = 10;
        public int CurrentPageIndex { get => (int?)ViewState["CurrentPageIndex"] ?? 0; set => ViewState["CurrentPageIndex"] = value; }
        int PageCount { get => (int?)ViewState["PageCount"] ?? 1; set => ViewState["PageCount"] = value; }

        public IList<GridDataItem> Items { get { EnsureChildControls(); return items; } }

        /// <summary>A field of a row; null when the row has none of that name (the grid then shows it empty).</summary>
        internal static object Field(object data, string name) => TypeDescriptor.GetProperties(data).Find(name, true)?.GetValue(data);

        /// <summary>Asks the page for the data again (NeedDataSource) and binds it.</summary>
        public void Rebind()
        {
            // NeedDataSource is raised only here, from a Rebind call or a page change, and not by
            // the grid on its first load as Telerik's RadGrid does by itself.
            NeedDataSource?.Invoke(this, new GridNeedDataSourceEventArgs());
            DataBind();
        }

        protected override int CreateChildControls(IEnumerable dataSource, bool dataBinding)
        {
            items.Clear();
            if (dataBinding) KeyValues = new List<Hashtable>();
            var rows = new List<object>();
            foreach (object data in dataSource) rows.Add(data);
            int first = 0, count = rows.Count;
            if (dataBinding && AllowPaging)
            {
                PageCount = Math.Max(1, (rows.Count + PageSize - 1) / PageSize);
                CurrentPageIndex = Math.Min(CurrentPageIndex, PageCount - 1);
                first = CurrentPageIndex * PageSize;
                count = Math.Min(PageSize, rows.Count - first);
            }
            for (int i = 0; i < count; i++)
            {
                object data = dataBinding ? rows[first + i] : null;
                var item = new GridDataItem { OwnerTableView = master, ItemIndex = i, DataItem = data };
                Controls.Add(item);
                foreach (GridColumn column in master.Columns)
                {
                    var cell = new TableCell { Visible = column.Visible };
                    item.Cells.Add(cell);
                    column.InitializeCell(cell, item, data);
                }
                if (dataBinding)
                {
                    var keys = new Hashtable();
                    foreach (string key in master.DataKeyNames) keys[key] = Field(data, key);
                    KeyValues.Add(keys);
                    item.DataBind();
                    ItemDataBound?.Invoke(this, new GridItemEventArgs(item));
                }
                items.Add(item);
            }
            return count;
        }

        protected override bool OnBubbleEvent(object source, EventArgs args)
        {
            if (!(args is GridCommandEventArgs command)) return false;
            ItemCommand?.Invoke(this, command);
            return true;
        }

        protected override void LoadViewState(object state)
        {
            var pair = (Pair)state;
            base.LoadViewState(pair.First);
            KeyValues = new List<Hashtable>((Hashtable[])pair.Second);
        }

        protected override object SaveViewState() => new Pair(base.SaveViewState(), KeyValues.ToArray());

        protected override void OnLoad(EventArgs e)
        {
            base.OnLoad(e);
            string page = Page.IsPostBack ? Page.Request.Form[UniqueID + "$page"] : null;
            if (!string.IsNullOrEmpty(page))
            {
                // A page change sets the page and rebinds without raising PageIndexChanged, which
                // Telerik's RadGrid raises.
                CurrentPageIndex = int.Parse(page);
                Rebind();
            }
        }

        protected override void Render(HtmlTextWriter writer)
        {
            writer.AddAttribute(HtmlTextWriterAttribute.Id, ClientID);
            writer.RenderBeginTag(HtmlTextWriterTag.Table);
            writer.RenderBeginTag(HtmlTextWriterTag.Tr);
            foreach (GridColumn column in master.Columns)
            {
                if (!column.Visible) continue;
                writer.RenderBeginTag(HtmlTextWriterTag.Th);
                writer.WriteEncodedText(column.HeaderText);
                writer.RenderEndTag();
            }
            writer.RenderEndTag();
            foreach (GridDataItem item in items) item.RenderControl(writer);
            writer.RenderEndTag();
            if (AllowPaging && PageCount > 1)
                for (int i = 0; i < PageCount; i++)
                    writer.Write("<button type=\"submit\" name=\"{0}$page\" value=\"{1}\">{2}</button> ", UniqueID, i, i + 1);
        }
    }
}
