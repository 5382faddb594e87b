<%@ Page Language="C#" %>
<!DOCTYPE html>
<html>
<head><title>Test</title></head>
<body>
    <h1>Test</h1>
    <p>Test: <%: Context.Items["test"] %></p>
    <p><a href="/">Home</a></p>
</body>
</html>
