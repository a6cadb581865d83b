// Stand-in for the NavWebControl navigation bar, which can't be had here. It keeps the items that
// the pages add and renders each one as a link in its own colours, size and font; the effect and
// the sound that an item names are not played.
using System.Collections.Generic;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;

namespace NavWebControl
{
    public class NavBar : WebControl
    {
        private readonly List<string[]> items = new List<string[]>();

        public NavBar() : base(HtmlTextWriterTag.Div) { }

        public void add_nav_item(string text, string url, string height, string width, string mode,
            string back_color, string hover_color, string fore_color, string font_name, string target,
            string font_size, string effect, string image, string sound)
        {
            items.Add(new[] { text, url, height, width, back_color, hover_color, fore_color, font_name, font_size });
        }

        protected override void RenderContents(HtmlTextWriter writer)
        {
            foreach (string[] item in items)
            {
                writer.Write(string.Format(
                    "<a href=\"{1}\" style=\"display:inline-block;height:{2}px;width:{3}px;background-color:{4};color:{6};font-family:{7};font-size:{8}px;text-decoration:none\""
                    + " onmouseover=\"this.style.backgroundColor='{5}'\" onmouseout=\"this.style.backgroundColor='{4}'\">{0}</a> ",
                    HttpUtility.HtmlEncode(item[0]), HttpUtility.HtmlAttributeEncode(item[1]), item[2], item[3],
                    item[4], item[5], item[6], item[7], item[8]));
            }
        }
    }
}
