/*
 * Converts the amount in TextBox1 by calling the getRMB SOAP operation through EntoRMBSoapClient
 * and writes the reply into TextBox2. Input that fails to parse is replaced with a message, and
 * any other failure aborts the client and shows the exception text as the result.
 */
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
            // Starts as null so the catch can tell whether a client was ever created.
            EntoRMBSoapClient client = null;
            try{
                // Parsing happens before the client is created, so bad input never opens a
                // channel.
                double money = double.Parse(TextBox1.Text);
                client = new EntoRMBSoapClient();
                TextBox2.Text = client.getRMB(money).ToString();
                // Reached only after a successful call; the catch uses Abort because Close can
                // throw on a faulted channel.
                client.Close();
            }catch (System.FormatException error)
            {
                TextBox1.Text = "The type of number should be doulbe!";
                System.Console.WriteLine(error.Message);
            }catch (System.Exception error)
            {
                // The service failed: the number stays in TextBox1 and the error shows as the result.
                if (client != null) client.Abort();
                TextBox2.Text = error.Message;
                System.Console.WriteLine(error.Message);
            }
        }
    }
}
