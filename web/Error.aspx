<%@ Page Language="C#" %>
<!DOCTYPE html>
<html>
<head><title>Error</title></head>
<body>
    <h1>Error</h1>
    <p>Path: <%: Request.Path %></p>
    <p><a href="/">Home</a></p>
</body>
</html>
