/*
 * Parses the number typed into the id box and points the Bike and Car links at /bikes/{n} and
 * /cars/{n}, which the product route resolves; text that is not an integer is replaced by a
 * prompt.
 */
using System;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;

namespace MyRouting
{
    public partial class Default : System.Web.UI.Page
    {
        protected void Page_Load(object sender, EventArgs e)
        {

        }
        protected void id_TextChanged(object sender, EventArgs e)
        {
            try
            {
                // Int32.Parse throws on empty, non-numeric or out-of-range text, so in that case
                // both links keep their previous targets.
                int index = Int32.Parse(id.Text);
                Bike.NavigateUrl = "/bikes/" + index;
                Car.NavigateUrl = "/cars/" + index;
            }
            catch (System.Exception error)
            {
                id.Text = "Please enter an integer!";
                System.Console.WriteLine(error.Message);
            }
        }
    }
}
