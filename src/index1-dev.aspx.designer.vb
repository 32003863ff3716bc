Option Strict On
Option Explicit On


Partial Public Class index1
    
    '''<summary>
    '''Control form1.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents form1 As Global.System.Web.UI.HtmlControls.HtmlForm
    
    '''<summary>
    '''Control ctr_headerID.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents ctr_headerID As Global.ElraVex.ctr_headerProv
    
    '''<summary>
    '''Control li_servAldoID.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents li_servAldoID As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    
    '''<summary>
    '''Control li_servConsID.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents li_servConsID As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    
    '''<summary>
    '''Control li_servRegID.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents li_servRegID As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    
    '''<summary>
    '''Control mb_liServAldoID.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents mb_liServAldoID As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    
    '''<summary>
    '''Control mb_liServConsID.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents mb_liServConsID As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    
    '''<summary>
    '''Control mb_liServRegID.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents mb_liServRegID As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    
    '''<summary>
    '''Control servAldo_tabID.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents servAldo_tabID As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    
    '''<summary>
    '''Control lstRegServxaldo_aldoID.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lstRegServxaldo_aldoID As Global.System.Web.UI.WebControls.DropDownList
    
    '''<summary>
    '''Control lstRegServxaldo_serviciosID.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lstRegServxaldo_serviciosID As Global.System.Web.UI.WebControls.DropDownList
    
    '''<summary>
    '''Control inpRegServxAldo_cantServID.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents inpRegServxAldo_cantServID As Global.System.Web.UI.HtmlControls.HtmlInputText
    
    '''<summary>
    '''Control inpservxaldo_vigdsdID.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents inpservxaldo_vigdsdID As Global.System.Web.UI.HtmlControls.HtmlInputText
    
    '''<summary>
    '''Control inpservxaldo_vighstID.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents inpservxaldo_vighstID As Global.System.Web.UI.HtmlControls.HtmlInputText
    
    '''<summary>
    '''Control txtServxAldo_obsvID.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents txtServxAldo_obsvID As Global.System.Web.UI.HtmlControls.HtmlTextArea
    
    '''<summary>
    '''Control btn_regServxAldoID.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents btn_regServxAldoID As Global.System.Web.UI.HtmlControls.HtmlButton
    
    '''<summary>
    '''Control plhAlert_regServxAldoID.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents plhAlert_regServxAldoID As Global.System.Web.UI.WebControls.PlaceHolder
    
    '''<summary>
    '''Control servCons_tabID.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents servCons_tabID As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    
    '''<summary>
    '''Control chkAldo_todosID.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents chkAldo_todosID As Global.System.Web.UI.HtmlControls.HtmlInputRadioButton
    
    '''<summary>
    '''Control chkAldo_aliadoID.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents chkAldo_aliadoID As Global.System.Web.UI.HtmlControls.HtmlInputRadioButton
    
    '''<summary>
    '''Control lstAliado_admID.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lstAliado_admID As Global.System.Web.UI.WebControls.DropDownList
    
    '''<summary>
    '''Control btn_consServID.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents btn_consServID As Global.System.Web.UI.HtmlControls.HtmlButton
    
    '''<summary>
    '''Control grv_lstServID.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents grv_lstServID As Global.System.Web.UI.WebControls.GridView
    
    '''<summary>
    '''Control grv_lstServxAldoID.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents grv_lstServxAldoID As Global.System.Web.UI.WebControls.GridView
    
    '''<summary>
    '''Control phl_ConsltServAdmID.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents phl_ConsltServAdmID As Global.System.Web.UI.WebControls.PlaceHolder
    
    '''<summary>
    '''Control servReg_tabID.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents servReg_tabID As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    
    '''<summary>
    '''Control inpRegServ_servicioNombID.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents inpRegServ_servicioNombID As Global.System.Web.UI.HtmlControls.HtmlInputText
    
    '''<summary>
    '''Control chkRegServ_activoID.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents chkRegServ_activoID As Global.System.Web.UI.HtmlControls.HtmlInputCheckBox
    
    '''<summary>
    '''Control inpRegServ_observacionesID.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents inpRegServ_observacionesID As Global.System.Web.UI.HtmlControls.HtmlTextArea
    
    '''<summary>
    '''Control btn_regServID.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents btn_regServID As Global.System.Web.UI.HtmlControls.HtmlButton
    
    '''<summary>
    '''Control plhAlert.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents plhAlert As Global.System.Web.UI.WebControls.PlaceHolder
    
    '''<summary>
    '''Control ctr_footerID.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents ctr_footerID As Global.ElraVex.ctr_footerProv
End Class
