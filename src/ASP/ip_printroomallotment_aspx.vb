Namespace ASP
    Public Class ip_printroomallotment_aspx
        Inherits Global.IP_PrintRoomAllotment

        ''' <summary>
        ''' Shared by every instance of the page class, so the resource read and dependency setup in
        ''' the constructor are done once and then reused by later requests.
        ''' </summary>
        Private Shared __initialized As Boolean
        ''' <summary>
        ''' Holds the page's string resource block; FrameworkInitialize points each new instance at
        ''' it so literal markup and script can be written straight from it.
        ''' </summary>
        Private Shared __stringResource As Object
        ''' <summary>
        ''' Wrapped list of the markup file and its code-behind, registered on every instance so
        ''' that both are tracked as file dependencies of the page.
        ''' </summary>
        Private Shared __fileDependencies As Object

        <System.Diagnostics.DebuggerNonUserCode()>
        Public Sub New()
            Me.AppRelativeVirtualPath = "~/IP/PrintRoomAllotment.aspx"
            ' Only the first construction fills the shared fields; later instances skip this block
            ' and reuse what was stored.
            If Not __initialized Then
                __stringResource = Me.ReadStringResource()
                ' An upper bound of 1 gives two slots, one for the markup file and one for the
                ' code-behind.
                Dim dependencies(1) As String
                dependencies(0) = "~/IP/PrintRoomAllotment.aspx"
                dependencies(1) = "~/IP/PrintRoomAllotment.aspx.vb"
                __fileDependencies = GetWrappedFileDependencies(dependencies)
                __initialized = True
            End If
        End Sub

        ''' <summary>
        ''' Returning False turns off name-based event wiring; the code-behind's Page_Load still
        ''' runs because it is bound with Handles Me.Load.
        ''' </summary>
        Protected Overrides ReadOnly Property SupportAutoEvents As Boolean
            Get
                Return False
            End Get
        End Property

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function BuildViewportMeta() As System.Web.UI.HtmlControls.HtmlMeta
            Dim meta As New System.Web.UI.HtmlControls.HtmlMeta()
            ' maximum-scale=1.0 together with user-scalable=0 keeps mobile browsers at the device
            ' width without letting the user zoom.
            meta.Content = "width=device-width, initial-scale=1.0, maximum-scale=1.0, user-scalable=0"
            meta.Name = "viewport"
            Return meta
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function BuildBlueStyleLink() As System.Web.UI.HtmlControls.HtmlLink
            Dim link As New System.Web.UI.HtmlControls.HtmlLink()
            ' The relative href goes up one folder from the page's own folder to reach the shared
            ' CSS folder.
            link.Href = "../CSS/bluestyle.css"
            ' HtmlLink exposes only Href as a property, so rel and type are written as raw
            ' attributes through IAttributeAccessor.
            DirectCast(link, System.Web.UI.IAttributeAccessor).SetAttribute("rel", "stylesheet")
            DirectCast(link, System.Web.UI.IAttributeAccessor).SetAttribute("type", "text/css")
            Return link
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function BuildReportStyleLink() As System.Web.UI.HtmlControls.HtmlLink
            Dim link As New System.Web.UI.HtmlControls.HtmlLink()
            link.Href = "../CSS/StyleReport.css"
            DirectCast(link, System.Web.UI.IAttributeAccessor).SetAttribute("rel", "stylesheet")
            DirectCast(link, System.Web.UI.IAttributeAccessor).SetAttribute("type", "text/css")
            Return link
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function BuildPatientRecordStyleLink() As System.Web.UI.HtmlControls.HtmlLink
            Dim link As New System.Web.UI.HtmlControls.HtmlLink()
            link.Href = "../CSS/EMRPatientRecord.css"
            DirectCast(link, System.Web.UI.IAttributeAccessor).SetAttribute("rel", "Stylesheet")
            DirectCast(link, System.Web.UI.IAttributeAccessor).SetAttribute("type", "text/css")
            Return link
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function BuildFaviconLink() As System.Web.UI.HtmlControls.HtmlLink
            Dim link As New System.Web.UI.HtmlControls.HtmlLink()
            ' The favicon link sets rel but no type attribute, unlike the stylesheet links.
            DirectCast(link, System.Web.UI.IAttributeAccessor).SetAttribute("rel", "shortcut icon")
            link.Href = "../img/favicon.ico"
            Return link
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function BuildTitle() As System.Web.UI.HtmlControls.HtmlTitle
            Dim title As New System.Web.UI.HtmlControls.HtmlTitle()
            Return title
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlHead1() As System.Web.UI.HtmlControls.HtmlHead
            Dim head As New System.Web.UI.HtmlControls.HtmlHead("head")
            ' Stores the control in the inherited Head1 field so the code-behind can reach the
            ' head after the tree is built.
            Head1 = head
            head.ID = "Head1"
            Dim viewportMeta As System.Web.UI.HtmlControls.HtmlMeta = BuildViewportMeta()
            Dim blueStyleLink, reportStyleLink, recordStyleLink, faviconLink As System.Web.UI.HtmlControls.HtmlLink
            Dim title As System.Web.UI.HtmlControls.HtmlTitle
            ' Children are added in a fixed order (0 viewport, 1 blue style, 2 report style, 3
            ' record style, 4 favicon, 5 title), and __RenderHead1 renders them by those indexes,
            ' so reordering or inserting here shifts what each index writes.
            Dim parser As System.Web.UI.IParserAccessor = head
            parser.AddParsedSubObject(viewportMeta)
            blueStyleLink = BuildBlueStyleLink()
            parser.AddParsedSubObject(blueStyleLink)
            reportStyleLink = BuildReportStyleLink()
            parser.AddParsedSubObject(reportStyleLink)
            recordStyleLink = BuildPatientRecordStyleLink()
            parser.AddParsedSubObject(recordStyleLink)
            faviconLink = BuildFaviconLink()
            parser.AddParsedSubObject(faviconLink)
            title = BuildTitle()
            parser.AddParsedSubObject(title)
            ' Replaces the head's normal child rendering with __RenderHead1, which interleaves raw
            ' script markup between the child controls.
            head.SetRenderMethodDelegate(New System.Web.UI.RenderMethod(AddressOf __RenderHead1))
            Return head
        End Function

        ''' <summary>
        ''' Writes the head by child index: the jQuery script tag goes between the last stylesheet
        ''' and the favicon, and the inline ready handler comes after the title.
        ''' </summary>
        Private Sub __RenderHead1(ByVal __w As System.Web.UI.HtmlTextWriter, ByVal parameterContainer As System.Web.UI.Control)
            parameterContainer.Controls(0).RenderControl(__w)
            parameterContainer.Controls(1).RenderControl(__w)
            parameterContainer.Controls(2).RenderControl(__w)
            parameterContainer.Controls(3).RenderControl(__w)
            __w.Write(vbCrLf & "   <script type=""text/javascript"" src=""../jqueryui/js/jquery-1.9.0.js""></script>" & vbCrLf & "    ")
            parameterContainer.Controls(4).RenderControl(__w)
            parameterContainer.Controls(5).RenderControl(__w)
            __w.Write(vbCrLf & "    <script type=""text/javascript"">" & vbCrLf & "        $(document).ready(function () {" & vbCrLf & "            //////////////Close dialogbox /////////////////////" & vbCrLf & "            $('body').on('click', '#imgbtnclose,#btnDialogClose', '', function () {" & vbCrLf & "                if ('")
            ' The Page query-string value is placed inside the single-quoted string that the
            ' previous write opens, and JavaScriptStringEncode escapes quotes, backslashes and
            ' line breaks so the value cannot end that string early.
            __w.Write(System.Web.HttpUtility.JavaScriptStringEncode(Request("Page")))
            ' The rest of the inline script, including the quote that closes the string opened
            ' above, comes from the shared string resource and not from a literal in this class.
            Me.WriteUTF8ResourceString(__w, 0, 1015, True)
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlspTitle() As System.Web.UI.HtmlControls.HtmlGenericControl
            Dim span As New System.Web.UI.HtmlControls.HtmlGenericControl("span")
            spTitle = span
            span.ID = "spTitle"
            Dim parser As System.Web.UI.IParserAccessor = span
            ' The fixed text is overwritten with an empty string when the code-behind builds the
            ' report, and its enclosing div is hidden by display:none in any case.
            parser.AddParsedSubObject(New System.Web.UI.LiteralControl("Print Preview"))
            Return span
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlPrintAreaDiv() As System.Web.UI.HtmlControls.HtmlGenericControl
            Dim div As New System.Web.UI.HtmlControls.HtmlGenericControl("div")
            ' The code-behind sets InnerHtml on this div to the finished report, which replaces
            ' the whitespace literal added below.
            PrintAreaDiv = div
            div.ID = "PrintAreaDiv"
            DirectCast(div, System.Web.UI.IAttributeAccessor).SetAttribute("style", "display:block; width:100%")
            Dim parser As System.Web.UI.IParserAccessor = div
            parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & "            "))
            Return div
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlform1() As System.Web.UI.HtmlControls.HtmlForm
            Dim form As New System.Web.UI.HtmlControls.HtmlForm()
            form1 = form
            form.ID = "form1"
            Dim titleSpan, printDiv As System.Web.UI.HtmlControls.HtmlGenericControl
            Dim parser As System.Web.UI.IParserAccessor = form
            ' Opens two divs, the inner one being the hidden title block; both are closed by the
            ' literal added after the print div.
            parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & "    <div>" & vbCrLf & "        <div class=""TitleDisplay"" style=""display:none"">"))
            titleSpan = __BuildControlspTitle()
            parser.AddParsedSubObject(titleSpan)
            ' The markup between the title span and the print area is taken from the shared string
            ' resource that FrameworkInitialize set.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(1015, 625, True))
            printDiv = __BuildControlPrintAreaDiv()
            parser.AddParsedSubObject(printDiv)
            parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & "        </div>" & vbCrLf & "    </div>" & vbCrLf & "    "))
            Return form
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControlTree(ByVal __ctrl As ip_printroomallotment_aspx)
            ' Culture is initialized before any control is created, so controls built below see
            ' the request's culture.
            InitializeCulture()
            Dim head As System.Web.UI.HtmlControls.HtmlHead
            Dim form As System.Web.UI.HtmlControls.HtmlForm
            Dim parser As System.Web.UI.IParserAccessor = __ctrl
            ' Top-level literals, the head and the form are added in document order, and the page
            ' renders its children in that same order.
            parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & vbCrLf & "<!DOCTYPE html PUBLIC ""-//W3C//DTD XHTML 1.0 Transitional//EN"" ""http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd"">" & vbCrLf & vbCrLf & "<html xmlns=""http://www.w3.org/1999/xhtml"">" & vbCrLf & vbCrLf))
            head = __BuildControlHead1()
            parser.AddParsedSubObject(head)
            parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & "<body>" & vbCrLf & "    "))
            form = __BuildControlform1()
            parser.AddParsedSubObject(form)
            parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & "</body>" & vbCrLf & "</html>" & vbCrLf))
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            ' The resource pointer must be set before the tree is built, because the
            ' resource-based literal and the head's render method read from it.
            Me.SetStringResourcePointer(__stringResource, 0)
            __BuildControlTree(Me)
            AddWrappedFileDependencies(__fileDependencies)
            ' Turns on validation for request collections, so later reads such as Request("Page")
            ' in the head script and the query values in the code-behind are checked as they are
            ' read.
            Request.ValidateInput()
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Public Overrides Function GetTypeHashCode() As Integer
            Return 307210593
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
            MyBase.ProcessRequest(context)
        End Sub
    End Class
End Namespace
