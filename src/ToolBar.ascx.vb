Imports System.Web.UI

Namespace ASP
    ''' <summary>
    ''' The user control ~/UIComponents/ToolBar.ascx. Its view is one empty element that carries
    ''' whether the toolbar hides itself and whether its buttons show captions.
    ''' </summary>
    Public Class uicomponents_toolbar_ascx
        Inherits UserControl

        Public Property Autohide As Boolean
        Public Property ShowCaption As Boolean

        Protected Overrides Sub Render(ByVal writer As HtmlTextWriter)
            writer.AddAttribute(HtmlTextWriterAttribute.Id, ClientID)
            writer.AddAttribute("data-autohide", Autohide.ToString().ToLowerInvariant())
            writer.AddAttribute("data-showcaption", ShowCaption.ToString().ToLowerInvariant())
            writer.RenderBeginTag(HtmlTextWriterTag.Div)
            writer.RenderEndTag()
        End Sub
    End Class
End Namespace
