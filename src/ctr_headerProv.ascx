<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="ctr_headerProv.ascx.vb" Inherits="ElraVex.ctr_headerProv" %>
<nav class="navbar navbar-default">
    <div class="container"><span class="navbar-brand">ElraVex</span></div>
</nav>
