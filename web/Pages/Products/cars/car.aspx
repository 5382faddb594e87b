<%@ Page Language="C#" %>
<!DOCTYPE html>
<html>
<head><title>Car</title></head>
<body>
    <h1>Car</h1>
    <p>Id: <%: Context.Items["id"] %></p>
    <p><a href="/">Home</a></p>
</body>
</html>
