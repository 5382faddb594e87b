<%-- Stands in for the outside currency service: RMBtoEn.getEn returns money * YenPerRMB from Web.config. --%>
<%@ WebService Language="C#" Class="RMBtoEn" %>
using System.Configuration;
using System.Globalization;
using System.Web.Services;

[WebService(Namespace = "http://tempuri.org/")]
public class RMBtoEn : WebService
{
    [WebMethod]
    public double getEn(double money)
    {
        return money * double.Parse(ConfigurationManager.AppSettings["YenPerRMB"], CultureInfo.InvariantCulture);
    }
}
