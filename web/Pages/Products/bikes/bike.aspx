<%@ Page Language="C#" %>
<!DOCTYPE html>
<html>
<head><title>Bike</title></head>
<body>
    <h1>Bike</h1>
    <p>Id: <%: Context.Items["id"] %></p>
    <p><a href="/">Home</a></p>
</body>
</html>
