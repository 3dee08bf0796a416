' Builds the control tree for the master page at ~/Collection/CollectionHome.master and writes the
' markup around the form's child controls when the page renders. The constructor reads a shared
' string resource once and registers the two placeholder names. FrameworkInitialize then points
' this instance at that resource and calls __BuildControlTree, which lays out the doctype literal,
' the head from __BuildControl__control2, and the form from __BuildControlform1. The form's
' children are added in a fixed order, and __Renderform1 renders them back by index, mixed with
' literal markup, slices of the resource, session values and the server's date and time.
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls

Namespace ASP
    <System.Runtime.CompilerServices.CompilerGlobalScope()>
    Public Class collection_collectionhome_master
        Inherits Global.Collection_CollectionHome

        ''' <summary>
        ''' Holds the content page's template for the "head" placeholder; it can be set through
        ''' Template_head, but __BuildControlhead replaces it with the ContentTemplates entry
        ''' whenever ContentTemplates exists.
        ''' </summary>
        Private __Template_head As ITemplate
        Private __Template_ContentPlaceHolder1 As ITemplate
        ''' <summary>
        ''' Shared by every instance, so the resource is read only by the first instance constructed
        ''' in the application domain.
        ''' </summary>
        Private Shared __initialized As Boolean
        Private Shared __stringResource As Object

        <DebuggerNonUserCode()>
        Public Sub New()
            ' Relative URLs such as "../css/EMRStyle.css" in the head links are resolved against
            ' the folder of this path.
            Me.AppRelativeVirtualPath = "~/Collection/CollectionHome.master"
            If Not __initialized Then
                __stringResource = Me.ReadStringResource()
                __initialized = True
            End If
            ' Registers the placeholder names that content pages may fill; they must match the IDs
            ' given to the two ContentPlaceHolder controls built below.
            ContentPlaceHolders.Add("head")
            ContentPlaceHolders.Add("contentplaceholder1")
        End Sub

        ''' <summary>
        ''' Single instance means the template's controls are created once and can be reached as
        ''' fields.
        ''' </summary>
        <TemplateContainer(GetType(MasterPage))>
        <TemplateInstanceAttribute(TemplateInstance.Single)>
        Public Overridable Property Template_head() As ITemplate
            Get
                Return __Template_head
            End Get
            Set(ByVal value As ITemplate)
                __Template_head = value
            End Set
        End Property

        <TemplateContainer(GetType(MasterPage))>
        <TemplateInstanceAttribute(TemplateInstance.Single)>
        Public Overridable Property Template_ContentPlaceHolder1() As ITemplate
            Get
                Return __Template_ContentPlaceHolder1
            End Get
            Set(ByVal value As ITemplate)
                __Template_ContentPlaceHolder1 = value
            End Set
        End Property

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control3() As HtmlTitle
            Dim titleCtrl As New HtmlTitle()
            Dim parser As IParserAccessor = titleCtrl
            parser.AddParsedSubObject(New LiteralControl("Ellíder Collection - Easy to Use HIS Enquiry and Patient Care requirements."))
            Return titleCtrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control4() As HtmlLink
            Dim link As New HtmlLink()
            ' HtmlLink has no property for rel, so it goes into the attribute bag and is written
            ' out as given.
            DirectCast(link, IAttributeAccessor).SetAttribute("rel", "shortcut icon")
            link.Href = "../Img/favicon.ico"
            Return link
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control5() As HtmlLink
            Dim link As New HtmlLink()
            link.Href = "../css/EMRStyle.css"
            DirectCast(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            DirectCast(link, IAttributeAccessor).SetAttribute("type", "text/css")
            Return link
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control6() As HtmlLink
            Dim link As New HtmlLink()
            link.Href = "../css/FDStyle.css"
            DirectCast(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            DirectCast(link, IAttributeAccessor).SetAttribute("type", "text/css")
            Return link
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control7() As HtmlLink
            Dim link As New HtmlLink()
            link.Href = "../jqueryui/css/cupertino/jquery-ui-1.10.0.custom.css"
            DirectCast(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            Return link
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control8() As HtmlLink
            Dim link As New HtmlLink()
            link.Href = "../jqueryui/css/ClockStyle.css"
            DirectCast(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            DirectCast(link, IAttributeAccessor).SetAttribute("type", "text/css")
            Return link
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlhead() As ContentPlaceHolder
            Dim holder As New ContentPlaceHolder()
            ' The field is assigned before the ID is set so that the base class's head reference
            ' points at this exact instance.
            head = holder
            holder.ID = "head"
            ' A content page supplies its markup through ContentTemplates under the placeholder
            ' ID; without it, the value set through Template_head stays in place.
            If ContentTemplates IsNot Nothing Then
                __Template_head = CType(ContentTemplates("head"), ITemplate)
            End If
            ' With no template from either source, the placeholder holds only whitespace and
            ' renders nothing visible.
            If __Template_head IsNot Nothing Then
                InstantiateInContentPlaceHolder(holder, __Template_head)
            Else
                Dim parser As IParserAccessor = holder
                parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    "))
            End If
            Return holder
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control2() As HtmlHead
            Dim headCtrl As New HtmlHead("head")
            Dim parser As IParserAccessor = headCtrl
            ' The order of these adds is the order of tags inside head: title, icon, two
            ' stylesheets, jQuery UI CSS, resource slice 0–6, the clock CSS, slice 6–12, and last
            ' the content page's head placeholder, so its styles come after all shared ones.
            parser.AddParsedSubObject(__BuildControl__control3())
            parser.AddParsedSubObject(__BuildControl__control4())
            parser.AddParsedSubObject(__BuildControl__control5())
            parser.AddParsedSubObject(__BuildControl__control6())
            parser.AddParsedSubObject(__BuildControl__control7())
            ' Takes 6 characters from offset 0 of the shared resource as a literal; this works
            ' only after FrameworkInitialize has set the resource pointer.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(0, 6, True))
            parser.AddParsedSubObject(__BuildControl__control8())
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(6, 6, True))
            parser.AddParsedSubObject(__BuildControlhead())
            Return headCtrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlalert1() As uicomponents_alerts_ascx
            Dim alertControl As New uicomponents_alerts_ascx()
            alert1 = alertControl
            ' The user control is attached to the page before its ID and properties are set, so it
            ' initialises as part of this page.
            alertControl.InitializeAsUserControl(Me.Page)
            alertControl.ID = "alert1"
            alertControl.CurrentModule = "CL"
            Return alertControl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControllblHospital() As HtmlGenericControl
            Dim ctrl As New HtmlGenericControl("h1")
            ' The h1 holds only a whitespace literal; whatever is shown in it has to be added
            ' through the lblHospital field.
            lblHospital = ctrl
            DirectCast(ctrl, IAttributeAccessor).SetAttribute("class", "HospName")
            ctrl.ID = "lblHospital"
            DirectCast(ctrl, IAttributeAccessor).SetAttribute("style", "margin-top: 5px;")
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                "))
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControllblHospitalAddress() As HtmlGenericControl
            Dim ctrl As New HtmlGenericControl("h2")
            lblHospitalAddress = ctrl
            DirectCast(ctrl, IAttributeAccessor).SetAttribute("class", "HospAddress")
            ctrl.ID = "lblHospitalAddress"
            DirectCast(ctrl, IAttributeAccessor).SetAttribute("style", "margin-left: 10px;")
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                "))
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlDivTopMenu() As HtmlGenericControl
            Dim ctrl As New HtmlGenericControl("div")
            DivTopMenu = ctrl
            ctrl.ID = "DivTopMenu"
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        "))
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlhdnUserCode() As HtmlInputHidden
            ' The value of this hidden input posts back with the form and can be read through the
            ' hdnUserCode field.
            Dim ctrl As New HtmlInputHidden()
            hdnUserCode = ctrl
            DirectCast(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hdnUserCode"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlmenuContainer() As HtmlGenericControl
            Dim ctrl As New HtmlGenericControl("section")
            menuContainer = ctrl
            DirectCast(ctrl, IAttributeAccessor).SetAttribute("class", "ac-container")
            ctrl.ID = "menuContainer"
            DirectCast(ctrl, IAttributeAccessor).SetAttribute("style", "margin-top: 0px;")
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbTab & vbTab))
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlToolBar1() As uicomponents_toolbar_ascx
            Dim toolBar As New uicomponents_toolbar_ascx()
            ToolBar1 = toolBar
            ' It is attached to the page before Autohide and ShowCaption are given their fixed
            ' values.
            toolBar.InitializeAsUserControl(Me.Page)
            toolBar.ID = "ToolBar1"
            toolBar.Autohide = True
            toolBar.ShowCaption = True
            Return toolBar
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlContentPlaceHolder1() As ContentPlaceHolder
            Dim holder As New ContentPlaceHolder()
            ContentPlaceHolder1 = holder
            holder.ID = "ContentPlaceHolder1"
            ' Works the same way as the head placeholder, but looks up the key
            ' "ContentPlaceHolder1".
            If ContentTemplates IsNot Nothing Then
                __Template_ContentPlaceHolder1 = CType(ContentTemplates("ContentPlaceHolder1"), ITemplate)
            End If
            If __Template_ContentPlaceHolder1 IsNot Nothing Then
                InstantiateInContentPlaceHolder(holder, __Template_ContentPlaceHolder1)
            Else
                Dim parser As IParserAccessor = holder
                parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        "))
            End If
            Return holder
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlform1() As HtmlForm
            Dim formCtrl As New HtmlForm()
            form1 = formCtrl
            formCtrl.ID = "form1"
            ' The alert is added first and becomes child 0.
            Dim alertControl As uicomponents_alerts_ascx = __BuildControlalert1()
            Dim hospital, hospitalAddress, topMenu As HtmlGenericControl
            Dim userCode As HtmlInputHidden
            Dim menu As HtmlGenericControl
            Dim toolBar As uicomponents_toolbar_ascx
            Dim contentHolder As ContentPlaceHolder
            ' The add order fixes the indices that __Renderform1 uses: 0 alert, 1 hospital h1, 2
            ' address h2, 3 top menu, 4 hidden user code, 5 menu section, 6 toolbar, 7 content
            ' placeholder. Inserting a child moves every later index, so both methods must change
            ' together.
            Dim parser As IParserAccessor = formCtrl
            parser.AddParsedSubObject(alertControl)
            hospital = __BuildControllblHospital()
            parser.AddParsedSubObject(hospital)
            hospitalAddress = __BuildControllblHospitalAddress()
            parser.AddParsedSubObject(hospitalAddress)
            topMenu = __BuildControlDivTopMenu()
            parser.AddParsedSubObject(topMenu)
            userCode = __BuildControlhdnUserCode()
            parser.AddParsedSubObject(userCode)
            menu = __BuildControlmenuContainer()
            parser.AddParsedSubObject(menu)
            toolBar = __BuildControlToolBar1()
            parser.AddParsedSubObject(toolBar)
            contentHolder = __BuildControlContentPlaceHolder1()
            parser.AddParsedSubObject(contentHolder)
            ' With this delegate set, the form renders only through __Renderform1, so a child that
            ' method never renders by index does not appear in the output.
            formCtrl.SetRenderMethodDelegate(New RenderMethod(AddressOf __Renderform1))
            Return formCtrl
        End Function

        ''' <summary>
        ''' Writes the form body in one pass, switching between literal markup, resource slices and
        ''' child controls, and relies on the child order fixed in __BuildControlform1.
        ''' </summary>
        Private Sub __Renderform1(ByVal __w As HtmlTextWriter, ByVal parameterContainer As Control)
            __w.Write(vbCrLf & "    ")
            ' Index 0 is the alert control, rendered ahead of all other markup in the form.
            parameterContainer.Controls(0).RenderControl(__w)
            ' The resource pieces sit end to end: 0+6, 6+6=12, 12+78=90, 90+92=182, 182+72=254,
            ' 254+43=297, 297+32=329. Changing one length means moving every later offset.
            Me.WriteUTF8ResourceString(__w, 12, 78, True)
            ' The literal that follows opens by closing a quoted attribute, so the logo text is
            ' written inside an attribute that the slice just before it opened.
            __w.Write(Global.AssemblyInfo.GetProductLogo())
            __w.Write(""" border=""0"" style=""height: 57px; padding: 3px 8px;""" & vbCrLf & "                alt="""" />" & vbCrLf & "        </div>" & vbCrLf & "        <div id=""DivHospitalInfo"">" & vbCrLf & "            ")
            ' Indices 1 and 2 are the hospital name and address headings inside DivHospitalInfo.
            parameterContainer.Controls(1).RenderControl(__w)
            __w.Write(vbCrLf & "            ")
            parameterContainer.Controls(2).RenderControl(__w)
            __w.Write(vbCrLf & "            <h1 class=""ModuleName"" style=""margin: 0;"">" & vbCrLf & "                Collection</h1>" & vbCrLf & "        </div>" & vbCrLf & "        ")
            ' Index 3 is DivTopMenu.
            parameterContainer.Controls(3).RenderControl(__w)
            __w.Write(vbCrLf & "        <div class=""fnnav"">" & vbCrLf & "        </div>" & vbCrLf & "    </div>" & vbCrLf & "    <div id=""DivDashBoardInfo"" class=""LGShadow"">" & vbCrLf & "        &nbsp;&nbsp;&nbsp;" & vbCrLf & "     " & vbCrLf & "        <div id=""DivServerTime"" style=""right:15%;"">" & vbCrLf & "            <span id='spnServerDate' class='ServerDate'>")
            ' Invariant culture keeps the weekday and month names in English whatever the request
            ' culture is; the pattern gives a two-digit day, the full weekday, the short month and
            ' a four-digit year.
            __w.Write(DateTime.Today.ToString("dd dddd, MMM yyyy", System.Globalization.CultureInfo.InvariantCulture))
            __w.Write("  </span>        " & vbCrLf & "            <span id='spnServerTime' class='ServerTime'>")
            ' Gives a 12-hour time with AM or PM. Now is read separately from Today above, so a
            ' render that runs across midnight can show the new time beside the old date.
            __w.Write(DateTime.Now.ToString("hh:mm tt", System.Globalization.CultureInfo.InvariantCulture))
            Me.WriteUTF8ResourceString(__w, 90, 92, True)
            ' Session("UserRealName") must exist, because its ToString is called before the choice
            ' is made. If its trimmed text is empty, UserName is used instead. Proper case turns
            ' "ADMIN USER" into "Admin User".
            __w.Write(StrConv(CStr(IIf(Me.Session("UserRealName").ToString().Trim().Length > 0, Me.Session("UserRealName"), Me.Session("UserName"))), VbStrConv.ProperCase, 0))
            Me.WriteUTF8ResourceString(__w, 182, 72, True)
            ' The same name is written a second time, after slice 182–254.
            __w.Write(StrConv(CStr(IIf(Me.Session("UserRealName").ToString().Trim().Length > 0, Me.Session("UserRealName"), Me.Session("UserName"))), VbStrConv.ProperCase, 0))
            __w.Write("</span><br />" & vbCrLf & "                    <span class=""TextNormal"">" & vbCrLf & "                        ")
            ' Designation is proper-cased in the same way, with no fallback.
            __w.Write(StrConv(CStr(Me.Session("Designation")), VbStrConv.ProperCase, 0))
            Me.WriteUTF8ResourceString(__w, 254, 43, True)
            ' Index 4 is the hidden user-code input, placed after slice 254–297.
            parameterContainer.Controls(4).RenderControl(__w)
            __w.Write(vbCrLf & "        </div>" & vbCrLf & "    </div>" & vbCrLf & "         <div id=""divLeftMenu"" data-out=""0"" style=""width: 20%; float: left"">" & vbCrLf & "        ")
            ' Index 5 is the menu section, rendered inside divLeftMenu.
            parameterContainer.Controls(5).RenderControl(__w)
            __w.Write(vbCrLf & "    </div>" & vbCrLf & "    <input id=""hidoutCode"" type=""hidden"" />" & vbCrLf & "    <div>" & vbCrLf & "    ")
            ' Index 6 is the toolbar and index 7 is the content page's main placeholder, both
            ' inside the same div.
            parameterContainer.Controls(6).RenderControl(__w)
            __w.Write(vbCrLf & "        ")
            parameterContainer.Controls(7).RenderControl(__w)
            __w.Write(vbCrLf & "    </div>" & vbCrLf & "    <div id=""FooterDiv"" class='")
            ' The license type becomes the footer div's CSS class, so its text must be a valid
            ' class name.
            __w.Write(Global.AssemblyInfo.GetLicenseType())
            __w.Write("'>" & vbCrLf & "        <p>" & vbCrLf & "            ")
            __w.Write(Global.AssemblyInfo.GetApplicationFooterNote())
            ' The last slice, 297–329, follows the footer note and finishes the form's markup.
            Me.WriteUTF8ResourceString(__w, 297, 32, True)
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControlTree(ByVal __ctrl As collection_collectionhome_master)
            Dim parser As IParserAccessor = __ctrl
            ' The doctype and the opening html tag are plain literals outside the form; the
            ' closing tags come from the literal added last.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "<!DOCTYPE html PUBLIC ""-//W3C//DTD XHTML 1.0 Transitional//EN"" ""http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd"">" & vbCrLf & vbCrLf & "<html xmlns=""http://www.w3.org/1999/xhtml"">" & vbCrLf))
            parser.AddParsedSubObject(__BuildControl__control2())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "<body>" & vbCrLf & "    "))
            parser.AddParsedSubObject(__BuildControlform1())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "</body>" & vbCrLf & "</html>" & vbCrLf & vbCrLf))
        End Sub

        <DebuggerNonUserCode()>
        Protected Overrides Sub FrameworkInitialize()
            ' The resource pointer has to be set before the tree is built, because building the
            ' head reads resource slices and rendering later reads more of them.
            MyBase.FrameworkInitialize()
            Me.SetStringResourcePointer(__stringResource, 0)
            __BuildControlTree(Me)
        End Sub
    End Class
End Namespace
