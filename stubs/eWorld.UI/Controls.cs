// Stand-in for the eWorld.UI controls the site uses: a navigation pane of link groups and a date field.
namespace eWorld.UI
{
    using System;
    using System.Collections.Generic;
    using System.Collections.Specialized;
    using System.Globalization;
    using System.Web.UI;
    using System.Web.UI.WebControls;

    [ParseChildren(true, "Groups")]
    public class NavigationPane : WebControl
    {
        private readonly List<NavigationGroup> groups = new List<NavigationGroup>();

        public string CenterPosition { get; set; }

        [PersistenceMode(PersistenceMode.InnerDefaultProperty)]
        public List<NavigationGroup> Groups
        {
            get { return groups; }
        }

        protected override void RenderContents(HtmlTextWriter writer)
        {
            foreach (NavigationGroup group in groups)
            {
                writer.Write(group.Text);
                foreach (NavigationLink link in group.Items)
                {
                    writer.AddAttribute(HtmlTextWriterAttribute.Href, ResolveUrl(link.NavigateUrl));
                    if (!string.IsNullOrEmpty(link.Target))
                        writer.AddAttribute(HtmlTextWriterAttribute.Target, link.Target);
                    writer.RenderBeginTag(HtmlTextWriterTag.A);
                    writer.Write(link.Text);
                    writer.RenderEndTag();
                    writer.Write(" ");
                }
            }
        }
    }

    [ParseChildren(true)]
    public class NavigationGroup
    {
        private readonly List<NavigationLink> items = new List<NavigationLink>();

        public string Text { get; set; }
        public bool Expanded { get; set; }

        [PersistenceMode(PersistenceMode.InnerProperty)]
        public List<NavigationLink> Items
        {
            get { return items; }
        }
    }

    public class NavigationLink
    {
        public string Text { get; set; }
        public string NavigateUrl { get; set; }
        public string Target { get; set; }
    }

    public class CalendarPopup : WebControl, IPostBackDataHandler
    {
        public DateTime SelectedDate
        {
            get { object date = ViewState["SelectedDate"]; return date == null ? DateTime.Today : (DateTime)date; }
            set { ViewState["SelectedDate"] = value; }
        }

        public bool LoadPostData(string postDataKey, NameValueCollection postCollection)
        {
            DateTime date;
            if (DateTime.TryParse(postCollection[postDataKey], CultureInfo.InvariantCulture, DateTimeStyles.None, out date))
                SelectedDate = date.Date;
            return false;
        }

        public void RaisePostDataChangedEvent()
        {
        }

        protected override void Render(HtmlTextWriter writer)
        {
            writer.AddAttribute(HtmlTextWriterAttribute.Type, "text");
            writer.AddAttribute(HtmlTextWriterAttribute.Name, UniqueID);
            writer.AddAttribute(HtmlTextWriterAttribute.Id, ClientID);
            writer.AddAttribute(HtmlTextWriterAttribute.Value, SelectedDate.ToString("yyyy-MM-dd"));
            writer.RenderBeginTag(HtmlTextWriterTag.Input);
            writer.RenderEndTag();
        }
    }
}
