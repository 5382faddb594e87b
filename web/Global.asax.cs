/*
 * Registers four URL routes at startup and resolves each request to a page through
 * CustomRouteHandler. The handler copies the route values into HttpContext.Items, then either
 * builds its fixed page or works out a page path from the matched route. It tells routes apart by
 * their index in RouteTable.Routes, so the registration order in RegisterRoutes must stay in step
 * with those indexes. Any exception while choosing or building the page falls back to
 * ~/Error.aspx.
 */
using System;
using System.Collections.Generic;
using System.Web;
using System.Web.Routing;
using System.Web.Configuration;
using System.Web.Hosting;
using System.Web.SessionState;
using System.Net.Sockets;
using System.Net.Mail;
using System.Web.Caching;
using System.Web.Security;
using System.Web.UI.WebControls;
using System.Web.UI;
using System.Security.Principal;
using System.ServiceModel;

namespace MyRouting
{
    public class Global : System.Web.HttpApplication
    {
        void Application_Start(object sender, EventArgs e)
        {
            // Code that runs on application startup

            RegisterRoutes(RouteTable.Routes);
        }

        public static void RegisterRoutes(RouteCollection routes)
        {
            // Routes are tried in the order they are added, so /Students/Details.aspx must hit
            // this route (table=Students) before the two-segment product route, which would also
            // match it.
            Route universityRoute = new Route("{table}/Details.aspx",new CustomRouteHandler());
            routes.Add(universityRoute);

            // /bikes/5 matches here with ProductName=bikes and id=5.
            Route productRoute = new Route("{ProductName}/{id}", new CustomRouteHandler());
            routes.Add(productRoute);

            // Added before the single-segment test route, which would otherwise catch any
            // name.asmx request.
            Route webServiceRoute = new Route("{WebServiceName}.asmx", new CustomRouteHandler());
            routes.Add(webServiceRoute);

            // Matches any remaining one-segment URL and always serves the fixed test page.
            Route testRoute = new Route("{test}", new CustomRouteHandler("~/Pages/Test/Test.aspx"));
            routes.Add(testRoute);
        }
    }
    public class CustomRouteHandler : IRouteHandler
    {
        public CustomRouteHandler() {
        }
        public CustomRouteHandler(string virtualPath) { 
            this.VirtualPath = virtualPath;
        }
        /// <summary>
        /// Null when built with the parameterless constructor, which makes GetHttpHandler derive
        /// the page from the route.
        /// </summary>
        public string VirtualPath { get; private set; }
        public IHttpHandler GetHttpHandler(RequestContext requestContext)
        {
            // Exposes every route value, such as id=5, through HttpContext.Items for the rest of
            // the request.
            foreach (KeyValuePair<string, object> kvp in requestContext.RouteData.Values)
            {
                requestContext.HttpContext.Items[kvp.Key] = kvp.Value;
            }
            try
            {
                if (VirtualPath != null)
                {
                    return System.Web.Compilation.BuildManager.CreateInstanceFromVirtualPath(VirtualPath, typeof(System.Web.UI.Page)) as IHttpHandler;
                }
                
                String url = "";
                
                // These indexes rely on the three routes being registered first and in this order.
                Route universityRoute = (Route)RouteTable.Routes[0];
                Route productRoute = (Route)RouteTable.Routes[1];
                Route WebServiceRoute = (Route)RouteTable.Routes[2];
                if (requestContext.RouteData.Route.Equals(universityRoute))
                {
                    // For table=Students the collection regenerates "Students/Details.aspx",
                    // giving ~/Pages/University/Students/Details.aspx.
                    url = "~/Pages/University/" + RouteTable.Routes.GetVirtualPath(requestContext, requestContext.RouteData.Values).VirtualPath;
                }
                else if (requestContext.RouteData.Route.Equals(productRoute))
                {
                    // For bikes/5 the university route cannot generate without table, so the
                    // product route gives "bikes/5" and url becomes ~/Pages/Products/bikes/5.
                    url = "~/Pages/Products/" + RouteTable.Routes.GetVirtualPath(requestContext, requestContext.RouteData.Values).VirtualPath;
                    // Drops the id segment: ~/Pages/Products/bikes/5 becomes
                    // ~/Pages/Products/bikes, and then bike.aspx is appended.
                    url = url.Remove(url.LastIndexOf("/"));
                    String name = requestContext.RouteData.GetRequiredString("ProductName");
                    if (name.Equals("bikes"))
                    {
                        url += "/bike.aspx";
                    }
                    else if (name.Equals("cars"))
                    {
                        url += "/car.aspx";
                    }
                }
                else if (requestContext.RouteData.Route.Equals(WebServiceRoute)){
                    // The part of the URL before .asmx picks which converter page is served.
                    String name=requestContext.RouteData.GetRequiredString("WebServiceName");
                    if(name.Equals("EntoRMB")){
                        url="/Pages/WebServices/ConvertEntoRMB.aspx";
                    }
                    else if(name.Equals("RMBtoEn")){
                        url="/Pages/WebServices/ConvertRMBtoEn.aspx";
                    }
                }
                return System.Web.Compilation.BuildManager.CreateInstanceFromVirtualPath(url, typeof(System.Web.UI.Page)) as IHttpHandler;
            }
            catch(System.Exception e)
            {
                System.Console.WriteLine(e.Message);
                // Reached on any failure above, including a route value that is missing or a page
                // that fails to build.
                return System.Web.Compilation.BuildManager.CreateInstanceFromVirtualPath("~/Error.aspx", typeof(System.Web.UI.Page)) as IHttpHandler;
            }
        }
    }
}
