<%@ Page Language="VB" AutoEventWireup="false" %>
<!DOCTYPE html>
<html>
<head runat="server">
    <title>No access</title>
</head>
<body>
    <p>You do not have access to this page.</p>
</body>
</html>
