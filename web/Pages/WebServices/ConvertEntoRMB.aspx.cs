using System;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using MyRouting.EntoRMB;

namespace MyRouting.Pages.WebServices
{
    public partial class ConvertEntoRMB : System.Web.UI.Page
    {
        protected void Page_Load(object sender, EventArgs e)
        {

        }
        protected void Convert_Click(object sender, EventArgs e)
        {
            try{
                double money = double.Parse(TextBox1.Text);
                EntoRMBSoapClient client = new EntoRMBSoapClient();
                TextBox2.Text = client.getRMB(money).ToString();
            }catch (System.Exception error)
            {
                TextBox1.Text = "The type of number should be doulbe!";
                System.Console.WriteLine(error.Message);
            }
        }
    }
}
