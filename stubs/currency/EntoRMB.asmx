<%-- Stands in for the outside currency service: EntoRMB.getRMB returns money * RMBPerYen from Web.config. --%>
<%@ WebService Language="C#" Class="EntoRMB" %>
using System.Configuration;
using System.Globalization;
using System.Web.Services;

[WebService(Namespace = "http://tempuri.org/")]
public class EntoRMB : WebService
{
    [WebMethod]
    public double getRMB(double money)
    {
        return money * double.Parse(ConfigurationManager.AppSettings["RMBPerYen"], CultureInfo.InvariantCulture);
    }
}
