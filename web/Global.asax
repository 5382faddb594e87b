<%@ Application Language="C#" Inherits="MyRouting.Global" %>
