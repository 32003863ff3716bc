<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="login.aspx.vb" Inherits="ElraVex.login" %>
<!DOCTYPE html>
<html>
<head>
    <meta charset="utf-8" />
    <title>ElraVex</title>
    <link rel="stylesheet" href="/javascript/bootstrap/css/bootstrap.min.css" />
</head>
<body>
    <form id="form1" runat="server">
    </form>
</body>
</html>
