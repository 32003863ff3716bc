<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="index3.aspx.vb" Inherits="ElraVex.index3" %>
<%@ Register Src="~/ctr_headerProv.ascx" TagPrefix="uc" TagName="header" %>
<%@ Register Src="~/ctr_footerProv.ascx" TagPrefix="uc" TagName="footer" %>
<!DOCTYPE html>
<html>
<head>
    <meta charset="utf-8" />
    <title>ElraVex</title>
    <link rel="stylesheet" href="/javascript/bootstrap/css/bootstrap.min.css" />
</head>
<body>
    <form id="form1" runat="server">
        <uc:header ID="ctrHeaderProvID" runat="server" />
        <uc:footer ID="ctrFooterProvID" runat="server" />
    </form>
</body>
</html>
