<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="index.aspx.vb" Inherits="ElraVex.index" %>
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
        <uc:header ID="ctrHeaderLansatixID" runat="server" />
        <uc:footer ID="ctrFooterLansatixID" runat="server" />
    </form>
</body>
</html>
