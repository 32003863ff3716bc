' Runs an administration page for services and aliados, with three tab panes: one to link services
' to aliados, one to query services and one to register new services. On the first request it
' fills the aliado and service drop-downs. Later postbacks arrive through three server-click
' handlers. Each handler calls Activar_Tabs so the pane that posted back is shown again, reads the
' form, calls objRequest, and reports the result through FillAlerts into one of three
' placeholders. Two user-control classes with empty load handlers follow the page class.
Imports System.Web.UI.WebControls

Public Class index1
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Used only to build alert markup through Alerts, inside FillAlerts.
    ''' </summary>
    Dim objFnt As New Funciones
    ''' <summary>
    ''' Shared by every listing and registering method on the page, so all data calls go through
    ''' this one instance.
    ''' </summary>
    Dim objRequest As New Request

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Binding only on the first request lets view state keep the list items and selections on
        ' postbacks, where the click handlers read them; rebinding here would reset the user's
        ' choices first.
        If Not IsPostBack Then
            Carga_Variables()
        End If
    End Sub

    ''' <summary>
    ''' Ticking the all-aliados box by default means the query button lists every service unless the
    ''' user picks an aliado.
    ''' </summary>
    Public Sub Carga_Variables()

        Listar_Aliados()
        chkAldo_todosID.Checked = True
        Listar_Servicios()

    End Sub

    ''' <summary>
    ''' 1, 2 and 3 select the aliado-link, query and register panes. Each case sets the pane classes
    ''' and marks the matching item active in both menu lists, the ones prefixed li_ and mb_li. Any
    ''' other value changes nothing.
    ''' </summary>
    Public Sub Activar_Tabs(ByVal intOpcion As Integer)
        Select Case intOpcion
            Case 1
                Me.servAldo_tabID.Attributes.Add("class", "tab-pane fade active in")
                Me.servCons_tabID.Attributes.Add("class", "tab-pane fade")
                Me.servReg_tabID.Attributes.Add("class", "tab-pane fade")
                Me.li_servAldoID.Attributes.Add("class", "active")
                Me.li_servConsID.Attributes.Add("class", "")
                Me.li_servRegID.Attributes.Add("class", "")
                Me.mb_liServAldoID.Attributes.Add("class", "active")
                Me.mb_liServConsID.Attributes.Add("class", "")
                Me.mb_liServRegID.Attributes.Add("class", "")
            Case 2
                Me.servAldo_tabID.Attributes.Add("class", "tab-pane fade")
                Me.servCons_tabID.Attributes.Add("class", "tab-pane fade active in")
                Me.servReg_tabID.Attributes.Add("class", "tab-pane fade")
                Me.li_servAldoID.Attributes.Add("class", "")
                Me.li_servConsID.Attributes.Add("class", "active")
                Me.li_servRegID.Attributes.Add("class", "")
                Me.mb_liServAldoID.Attributes.Add("class", "")
                Me.mb_liServConsID.Attributes.Add("class", "active")
                Me.mb_liServRegID.Attributes.Add("class", "")
            Case 3
                Me.servAldo_tabID.Attributes.Add("class", "tab-pane fade")
                Me.servCons_tabID.Attributes.Add("class", "tab-pane fade")
                Me.servReg_tabID.Attributes.Add("class", "tab-pane fade active in")
                Me.li_servAldoID.Attributes.Add("class", "")
                Me.li_servConsID.Attributes.Add("class", "")
                Me.li_servRegID.Attributes.Add("class", "active")
                Me.mb_liServAldoID.Attributes.Add("class", "")
                Me.mb_liServConsID.Attributes.Add("class", "")
                Me.mb_liServRegID.Attributes.Add("class", "active")
        End Select

    End Sub

    ''' <summary>
    ''' intModulo picks the placeholder: 1 for the register-service pane, 2 for the aliado-link
    ''' pane, 3 for the query pane. In this page intTipoAlert is 1 for errors, 2 for the
    ''' empty-result notice and 4 for success. Alert literals are added at run time and are not
    ''' rebuilt on postback, so an alert shows only in the response that added it.
    ''' </summary>
    Public Sub FillAlerts(ByVal intTipoAlert As Integer, ByVal strMensaje As String, ByVal intModulo As Integer)
        Select Case intModulo
            Case 1
                Me.plhAlert.Controls.Add(New Literal() With {.Text = objFnt.Alerts(intTipoAlert, strMensaje)})
                Me.plhAlert.Visible = True
            Case 2
                Me.plhAlert_regServxAldoID.Controls.Add(New Literal() With {.Text = objFnt.Alerts(intTipoAlert, strMensaje)})
                Me.plhAlert_regServxAldoID.Visible = True
            Case 3
                Me.phl_ConsltServAdmID.Controls.Add(New Literal() With {.Text = objFnt.Alerts(intTipoAlert, strMensaje)})
                Me.phl_ConsltServAdmID.Visible = True
        End Select

    End Sub

    ''' <summary>
    ''' 0 (the default) lists all services into grv_lstServID. A positive id fills
    ''' grv_lstServxAldoID instead, for example 7 calls ListarServicios_adm(7). The other grid is
    ''' always emptied, so at most one grid shows rows.
    ''' </summary>
    Public Sub Consulta_Servicios(Optional intAliado As Integer = 0)

        Dim dtServData As DataTable
        dtServData = Nothing
        dtServData = objRequest.ListarServicios_adm(intAliado)
        If dtServData IsNot Nothing Then
            If dtServData.Rows.Count > 0 Then


                If intAliado > 0 Then
                    Me.grv_lstServID.DataSource = Nothing
                    Me.grv_lstServID.DataBind()
                    Me.grv_lstServxAldoID.DataSource = dtServData
                    Me.grv_lstServxAldoID.DataBind()
                    Me.grv_lstServxAldoID.UseAccessibleHeader = True
                    ' HeaderRow exists only after DataBind. Moving it into the table header
                    ' section, together with the accessible header, makes the header render inside
                    ' a thead with th cells.
                    Me.grv_lstServxAldoID.HeaderRow.TableSection = TableRowSection.TableHeader
                Else
                    Me.grv_lstServxAldoID.DataSource = Nothing
                    Me.grv_lstServxAldoID.DataBind()
                    Me.grv_lstServID.DataSource = dtServData
                    Me.grv_lstServID.DataBind()
                    Me.grv_lstServID.UseAccessibleHeader = True
                    Me.grv_lstServID.HeaderRow.TableSection = TableRowSection.TableHeader
                End If

            Else
                ' When the result has no rows, both grids are cleared and a notice appears in the
                ' query pane. When the call returns Nothing, grids and alerts are left as they
                ' were.
                Me.grv_lstServID.DataSource = Nothing
                Me.grv_lstServID.DataBind()
                Me.grv_lstServxAldoID.DataSource = Nothing
                Me.grv_lstServxAldoID.DataBind()
                FillAlerts(2, "No hay servicios registrados.", 3)
            End If
        End If

    End Sub


    Public Sub Listar_Servicios()
        'METODO PARA LISTAR TODOS LOS SERVICIOS DEFINIDOS EN LA PLATAFORMA 

        Dim dtServData As DataTable
        dtServData = Nothing
        ' The same call as the query with aliado 0, so the drop-down offers every service.
        dtServData = objRequest.ListarServicios_adm(0)
        If dtServData IsNot Nothing Then
            If dtServData.Rows.Count > 0 Then

                Me.lstRegServxaldo_serviciosID.Items.Clear()
                Me.lstRegServxaldo_serviciosID.DataSource = dtServData
                ' Id_Servicio becomes the item value that Registrar_ServiciosxAliado parses back
                ' as an integer.
                Me.lstRegServxaldo_serviciosID.DataValueField = "Id_Servicio"
                Me.lstRegServxaldo_serviciosID.DataTextField = "Descripcion"
                Me.lstRegServxaldo_serviciosID.DataBind()

            Else
            End If
        End If
    End Sub


    Public Sub Listar_Aliados()
        'METODO PARA LISTAR TODOS LOS CLIENTES EXISTENTES EN LA PLATAFORMA

        Dim aliadoData As DataTable
        Dim intAliado As Integer
        intAliado = 0
        aliadoData = Nothing
        ' The one result table feeds two drop-downs: the query filter and the link form. Both use
        ' id_aliado as the item value, which the query button and Registrar_ServiciosxAliado read
        ' back.
        aliadoData = objRequest.ListarAliados_adm(intAliado)
        If aliadoData IsNot Nothing Then
            If aliadoData.Rows.Count > 0 Then

                Me.lstAliado_admID.Items.Clear()
                Me.lstAliado_admID.DataSource = aliadoData
                Me.lstAliado_admID.DataValueField = "id_aliado"
                Me.lstAliado_admID.DataTextField = "NombreAliado"
                Me.lstAliado_admID.DataBind()

                Me.lstRegServxaldo_aldoID.Items.Clear()
                Me.lstRegServxaldo_aldoID.DataSource = aliadoData
                Me.lstRegServxaldo_aldoID.DataValueField = "id_aliado"
                Me.lstRegServxaldo_aldoID.DataTextField = "NombreAliado"
                Me.lstRegServxaldo_aldoID.DataBind()

            Else
            End If
        End If

    End Sub

    Private Sub btn_regServxAldoID_ServerClick(sender As Object, e As EventArgs) Handles btn_regServxAldoID.ServerClick
        ' Shows the link pane before registering, so its alert placeholder is visible in the
        ' response.
        Activar_Tabs(1)
        Registrar_ServiciosxAliado()
    End Sub

    Private Sub btn_regServID_ServerClick(sender As Object, e As EventArgs) Handles btn_regServID.ServerClick
        ' Registrar_Servicios switches to pane 3 itself.
        Registrar_Servicios()
    End Sub

    Public Sub Registrar_Servicios()
        Activar_Tabs(3)

        Dim Rslt As Integer
        Rslt = 0
        Dim strCreated As String
        Dim strNameServ As String
        Dim strObsServ As String
        Dim bitState As Boolean
        bitState = False
        strNameServ = Me.inpRegServ_servicioNombID.Value
        strObsServ = Me.inpRegServ_observacionesID.Value
        strCreated = "TEST"

        If Me.chkRegServ_activoID.Checked Then
            bitState = True
        Else
            bitState = False
        End If


        ' A missing or empty name shows an alert and skips the data call. Alerts for this pane use
        ' placeholder 1.
        If Me.inpRegServ_servicioNombID.Value Is Nothing Or Me.inpRegServ_servicioNombID.Value = "" Then
            FillAlerts(1, "Debe ingresar un servicio.", 1)
        Else
            Rslt = objRequest.Registrar_Servicios_adm(strNameServ, strCreated, strObsServ, bitState)
            ' A return of 0 counts as success; any other value shows the error alert.
            If Rslt = 0 Then
                FillAlerts(4, "Servicio agregado correctamente", 1)
            Else
                FillAlerts(1, "Error agregando el servicio. Contacte al administrador de la aplicación.", 1)
            End If
        End If
    End Sub


    Protected Sub grv_lstServID_RowDataBound(sender As Object, e As GridViewRowEventArgs)
    End Sub

    Protected Sub grv_lstServID_RowCommand(sender As Object, e As GridViewCommandEventArgs)
    End Sub


    ''' <summary>
    ''' The two checkboxes are tested one after the other. If both are ticked, the all-services call
    ''' runs last, fills grv_lstServID and clears the per-aliado grid. If neither is ticked, no
    ''' query runs.
    ''' </summary>
    Private Sub btn_consServID_ServerClick(sender As Object, e As EventArgs) Handles btn_consServID.ServerClick
        Activar_Tabs(2)
        Dim iAldo As Integer = 0

        If Me.chkAldo_aliadoID.Checked = True Then
            iAldo = Me.lstAliado_admID.SelectedValue
            Consulta_Servicios(iAldo)
        End If

        If Me.chkAldo_todosID.Checked = True Then
            Consulta_Servicios()
        End If

    End Sub

    Public Sub Registrar_ServiciosxAliado()
        'METODO PARA ASOCIAR SERVICIOS Y ALIADOS

        Dim iService As Integer = 0
        Dim iAldo As Integer = 0
        Dim iCantServ As Integer = 0
        Dim strObsServ As String = Nothing
        Dim strCreated As String = Nothing
        Dim dtInitial As Date = Nothing
        Dim dtFinal As Date = Nothing

        Dim rtaRegisterServ As Integer = 0

        ' Empty or unparsable selections, quantity or dates show an alert and nothing is registered.
        ' Dates are parsed with the current culture.
        If Not (Integer.TryParse(Me.lstRegServxaldo_serviciosID.SelectedValue, iService) AndAlso Integer.TryParse(Me.lstRegServxaldo_aldoID.SelectedValue, iAldo) AndAlso
                Integer.TryParse(Me.inpRegServxAldo_cantServID.Value, iCantServ) AndAlso Date.TryParse(Me.inpservxaldo_vigdsdID.Value, dtInitial) AndAlso
                Date.TryParse(Me.inpservxaldo_vighstID.Value, dtFinal)) Then
            FillAlerts(1, "Debe elegir aliado y servicio, e ingresar cantidad y fechas de vigencia válidas.", 2)
            Exit Sub
        End If
        ' Observations are free text and are passed on as entered.
        strObsServ = Me.txtServxAldo_obsvID.Value
        strCreated = "TEST"

        ' Only values that passed every TryParse above reach this call.
        rtaRegisterServ = objRequest.Registrar_ServiciosxAliado_adm(iService, iAldo, iCantServ, strCreated, dtInitial, dtFinal, strObsServ)

        ' As with Registrar_Servicios, 0 means success. Both outcomes report into placeholder 2.
        If rtaRegisterServ = 0 Then
            FillAlerts(4, "Servicio agregado al aliado correctamente", 2)
        Else
            FillAlerts(1, "Error agregando el servicio. Contacte al administrador de la aplicación.", 2)
        End If

    End Sub
End Class

''' <summary>
''' Its load handler is empty, so the control has no server-side behavior in this code.
''' </summary>
Public Class ctr_header
    Inherits System.Web.UI.UserControl

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub
End Class


''' <summary>
''' Its load handler is empty, like the one in ctr_header.
''' </summary>
Public Class ctr_footer
    Inherits System.Web.UI.UserControl

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub
End Class
