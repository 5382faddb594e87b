using System;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using MyRouting.RMBtoEn;

namespace MyRouting.Pages.WebServices
{
    public partial class ConvertRMBtoEn : System.Web.UI.Page
    {
        protected void Page_Load(object sender, EventArgs e)
        {

        }
        protected void Convert_Click(object sender, EventArgs e)
        {
            try{
                double RMB=double.Parse(TextBox1.Text);
                RMBtoEnSoapClient client = new RMBtoEnSoapClient();
                TextBox2.Text =client.getEn(RMB).ToString();
            }catch (System.Exception error)
            {
                TextBox1.Text = "The type of number should be doulbe!";
                System.Console.WriteLine(error.Message);
            }
        }
    }
}
