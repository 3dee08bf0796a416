Imports System.Web.UI

Namespace ASP
    ''' <summary>
    ''' The Collection module's start page ~/Collection/Default.aspx. It fills ContentPlaceHolder1
    ''' of the master ~/Collection/CollectionHome.master and leaves head to the master's default.
    ''' </summary>
    <System.Runtime.CompilerServices.CompilerGlobalScope()>
    Public Class collection_default_aspx
        Inherits Page
        Implements System.Web.SessionState.IRequiresSessionState

        ''' <summary>
        ''' Records the app-relative path this page is served under; it is the base against which
        ''' "~" paths set on the page, such as the master path below, are resolved.
        ''' </summary>
        <DebuggerNonUserCode()>
        Public Sub New()
            Me.AppRelativeVirtualPath = "~/Collection/Default.aspx"
        End Sub

        ''' <summary>
        ''' Builds the content for ContentPlaceHolder1: a single literal holding the heading, added
        ''' through IParserAccessor just as parsed markup would be, so it lands between the master's
        ''' toolbar and footer.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Sub __BuildControlContent1(ByVal __ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    <h2>Collection Home</h2>" & vbCrLf))
        End Sub

        ''' <summary>
        ''' MasterPageFile has to be set here, before the control tree is built, because ASP.NET
        ''' fixes the master once initialization has begun; the content name must match a
        ''' placeholder ID in the master.
        ''' </summary>
        <DebuggerNonUserCode()>
        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            Me.MasterPageFile = "~/Collection/CollectionHome.master"
            Me.AddContentTemplate("ContentPlaceHolder1", New CompiledTemplateBuilder(AddressOf __BuildControlContent1))
        End Sub
    End Class
End Namespace
