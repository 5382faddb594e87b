<%@ Page Language="C#" %>
<!DOCTYPE html>
<html>
<head><title>Teachers details</title></head>
<body>
    <h1>Teachers details</h1>
    <p>Table: <%: Context.Items["table"] %></p>
    <p><a href="/">Home</a></p>
</body>
</html>
