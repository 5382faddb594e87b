namespace MyRouting
{
    public partial class Default
    {
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;

        protected global::System.Web.UI.WebControls.TextBox id;

        protected global::System.Web.UI.WebControls.HyperLink Bike;

        protected global::System.Web.UI.WebControls.HyperLink Car;

        protected global::System.Web.UI.WebControls.HyperLink Teachers;

        protected global::System.Web.UI.WebControls.HyperLink Students;

        protected global::System.Web.UI.WebControls.HyperLink Test;

        protected global::System.Web.UI.WebControls.HyperLink HyperLink1;

        protected global::System.Web.UI.WebControls.HyperLink HyperLink2;
    }
}
