<%@ Page Language="C#" %>
<!DOCTYPE html>
<html>
<head><title>Students details</title></head>
<body>
    <h1>Students details</h1>
    <p>Table: <%: Context.Items["table"] %></p>
    <p><a href="/">Home</a></p>
</body>
</html>
