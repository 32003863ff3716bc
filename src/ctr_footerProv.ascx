<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="ctr_footerProv.ascx.vb" Inherits="ElraVex.ctr_footerProv" %>
<footer class="container text-muted">ElraVex</footer>
