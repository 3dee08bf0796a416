Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls

''' <summary>
''' Code-behind of the master page ~/Collection/CollectionHome.master: the controls that the
''' compiled master assigns as it builds its tree.
''' </summary>
Public Class Collection_CollectionHome
    Inherits MasterPage

    Protected head As ContentPlaceHolder
    Protected alert1 As ASP.uicomponents_alerts_ascx
    Protected lblHospital As HtmlGenericControl
    Protected lblHospitalAddress As HtmlGenericControl
    Protected DivTopMenu As HtmlGenericControl
    Protected hdnUserCode As HtmlInputHidden
    Protected menuContainer As HtmlGenericControl
    Protected ToolBar1 As ASP.uicomponents_toolbar_ascx
    Protected ContentPlaceHolder1 As ContentPlaceHolder
    Protected form1 As HtmlForm
End Class
