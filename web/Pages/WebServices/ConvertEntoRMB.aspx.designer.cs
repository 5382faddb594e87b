namespace MyRouting.Pages.WebServices
{
    public partial class ConvertEntoRMB
    {
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;

        protected global::System.Web.UI.WebControls.TextBox TextBox1;

        protected global::System.Web.UI.WebControls.TextBox TextBox2;

        protected global::System.Web.UI.WebControls.Button Convert;

        protected global::System.Web.UI.WebControls.HyperLink HyperLink1;
    }
}
