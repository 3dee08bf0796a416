Imports System.Web.UI

Namespace ASP
    ''' <summary>
    ''' The user control ~/UIComponents/Alerts.ascx. Its view is one empty element that names the
    ''' module whose alerts it serves.
    ''' </summary>
    Public Class uicomponents_alerts_ascx
        Inherits UserControl

        Public Property CurrentModule As String

        Protected Overrides Sub Render(ByVal writer As HtmlTextWriter)
            writer.AddAttribute(HtmlTextWriterAttribute.Id, ClientID)
            writer.AddAttribute("data-module", CurrentModule)
            writer.RenderBeginTag(HtmlTextWriterTag.Div)
            writer.RenderEndTag()
        End Sub
    End Class
End Namespace
