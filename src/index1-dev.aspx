<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="index1-dev.aspx.vb" Inherits="ElraVex.index1" %>
<%@ Register Src="~/ctr_headerProv.ascx" TagPrefix="uc" TagName="header" %>
<%@ Register Src="~/ctr_footerProv.ascx" TagPrefix="uc" TagName="footer" %>
<!DOCTYPE html>
<html>
<head>
    <meta charset="utf-8" />
    <meta name="viewport" content="width=device-width, initial-scale=1" />
    <title>ElraVex - Administrador</title>
    <link rel="stylesheet" href="/javascript/bootstrap/css/bootstrap.min.css" />
</head>
<body>
    <form id="form1" runat="server">
        <uc:header ID="ctr_headerID" runat="server" />
        <div class="container">
            <ul class="nav nav-tabs hidden-xs">
                <li id="li_servAldoID" runat="server" class="active"><a href="#servAldo_tabID" data-toggle="tab">Servicios por aliado</a></li>
                <li id="li_servConsID" runat="server"><a href="#servCons_tabID" data-toggle="tab">Consultar servicios</a></li>
                <li id="li_servRegID" runat="server"><a href="#servReg_tabID" data-toggle="tab">Registrar servicio</a></li>
            </ul>
            <ul class="nav nav-pills nav-stacked visible-xs">
                <li id="mb_liServAldoID" runat="server" class="active"><a href="#servAldo_tabID" data-toggle="tab">Servicios por aliado</a></li>
                <li id="mb_liServConsID" runat="server"><a href="#servCons_tabID" data-toggle="tab">Consultar servicios</a></li>
                <li id="mb_liServRegID" runat="server"><a href="#servReg_tabID" data-toggle="tab">Registrar servicio</a></li>
            </ul>
            <div class="tab-content">
                <div id="servAldo_tabID" runat="server" class="tab-pane fade active in">
                    <div class="form-group"><label>Aliado</label><asp:DropDownList ID="lstRegServxaldo_aldoID" runat="server" CssClass="form-control" /></div>
                    <div class="form-group"><label>Servicio</label><asp:DropDownList ID="lstRegServxaldo_serviciosID" runat="server" CssClass="form-control" /></div>
                    <div class="form-group"><label>Cantidad</label><input type="text" id="inpRegServxAldo_cantServID" runat="server" class="form-control" /></div>
                    <div class="form-group"><label>Vigencia desde</label><input type="text" id="inpservxaldo_vigdsdID" runat="server" class="form-control" placeholder="aaaa-mm-dd" /></div>
                    <div class="form-group"><label>Vigencia hasta</label><input type="text" id="inpservxaldo_vighstID" runat="server" class="form-control" placeholder="aaaa-mm-dd" /></div>
                    <div class="form-group"><label>Observaciones</label><textarea id="txtServxAldo_obsvID" runat="server" class="form-control"></textarea></div>
                    <button type="submit" id="btn_regServxAldoID" runat="server" class="btn btn-primary">Agregar servicio al aliado</button>
                    <asp:PlaceHolder ID="plhAlert_regServxAldoID" runat="server" Visible="false" />
                </div>
                <div id="servCons_tabID" runat="server" class="tab-pane fade">
                    <div class="radio"><label><input type="radio" id="chkAldo_todosID" name="grpAldo" runat="server" />Todos los aliados</label></div>
                    <div class="radio"><label><input type="radio" id="chkAldo_aliadoID" name="grpAldo" runat="server" />Un aliado</label></div>
                    <div class="form-group"><asp:DropDownList ID="lstAliado_admID" runat="server" CssClass="form-control" /></div>
                    <button type="submit" id="btn_consServID" runat="server" class="btn btn-primary">Consultar</button>
                    <asp:GridView ID="grv_lstServID" runat="server" CssClass="table table-striped" OnRowDataBound="grv_lstServID_RowDataBound" OnRowCommand="grv_lstServID_RowCommand" />
                    <asp:GridView ID="grv_lstServxAldoID" runat="server" CssClass="table table-striped" />
                    <asp:PlaceHolder ID="phl_ConsltServAdmID" runat="server" Visible="false" />
                </div>
                <div id="servReg_tabID" runat="server" class="tab-pane fade">
                    <div class="form-group"><label>Servicio</label><input type="text" id="inpRegServ_servicioNombID" runat="server" class="form-control" /></div>
                    <div class="checkbox"><label><input type="checkbox" id="chkRegServ_activoID" runat="server" />Activo</label></div>
                    <div class="form-group"><label>Observaciones</label><textarea id="inpRegServ_observacionesID" runat="server" class="form-control"></textarea></div>
                    <button type="submit" id="btn_regServID" runat="server" class="btn btn-primary">Registrar servicio</button>
                    <asp:PlaceHolder ID="plhAlert" runat="server" Visible="false" />
                </div>
            </div>
        </div>
        <uc:footer ID="ctr_footerID" runat="server" />
    </form>
    <script src="/javascript/jquery/jquery.min.js"></script>
    <script src="/javascript/bootstrap/js/bootstrap.min.js"></script>
</body>
</html>
