' Builds and renders a patient view page whose main area is one iframe, with the iframe's content
' page chosen in the browser from request values. The constructor fills the shared string resource
' and file-dependency fields once. FrameworkInitialize then points the page at that resource,
' builds the control tree and registers the dependencies. The tree is a single form holding the
' script manager, patient labels, progress panel, hidden field and iframe. At render time
' __Render__control1 writes all page text before the form, including its script, as resource
' slices with request values passed through JsValue spliced in; it then renders the form.
Imports System.Web.UI
Imports System.Web.UI.HtmlControls

Namespace ASP
    <System.Runtime.CompilerServices.CompilerGlobalScope()>
    Public Class emr_patientsinglepageview_aspx
        Inherits Global.EMR_PatientSingleView
        Implements System.Web.SessionState.IRequiresSessionState

        ''' <summary>
        ''' Shared by every instance in the app domain; it turns True after the first constructor
        ''' fills the two fields below, so later instances reuse them instead of reading them again.
        ''' </summary>
        Private Shared __initialized As Boolean
        ''' <summary>
        ''' Holds the page text that CreateResourceBasedLiteralControl and WriteUTF8ResourceString
        ''' cut into slices by offset and length, so it must be loaded before any control tree is
        ''' built.
        ''' </summary>
        Private Shared __stringResource As Object
        Private Shared __fileDependencies As Object

        <DebuggerNonUserCode()>
        Public Sub New()
            Me.AppRelativeVirtualPath = "~/EMR/PatientSinglePageView.aspx"
            If Not __initialized Then
                __stringResource = Me.ReadStringResource()
                ' Dim dependencies(1) gives two slots, indexes 0 and 1, for the markup file and
                ' its code file.
                Dim dependencies(1) As String
                dependencies(0) = "~/EMR/PatientSinglePageView.aspx"
                dependencies(1) = "~/EMR/PatientSinglePageView.aspx.vb"
                __fileDependencies = GetWrappedFileDependencies(dependencies)
                __initialized = True
            End If
            Server.ScriptTimeout = 30000000
        End Sub

        ''' <summary>
        ''' Returning False means handlers are not hooked up by name, so a method such as Page_Load
        ''' runs only if it is attached explicitly.
        ''' </summary>
        Protected Overrides ReadOnly Property SupportAutoEvents As Boolean
            Get
                Return False
            End Get
        End Property

        <DebuggerNonUserCode()>
        Private Function __BuildControlScriptManager1() As ScriptManager
            Dim ctrl As New ScriptManager()
            ScriptManager1 = ctrl
            ctrl.ID = "ScriptManager1"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControllblid() As HtmlGenericControl
            Dim ctrl As New HtmlGenericControl("label")
            ' The field is set before returning, so page code can reach the label once the tree is
            ' built.
            lblid = ctrl
            ctrl.ID = "lblid"
            ' The class attribute is written straight into the rendered tag, and the label renders
            ' as a <label> element.
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "BlueRoundBox")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControllblname() As HtmlGenericControl
            Dim ctrl As New HtmlGenericControl("label")
            lblname = ctrl
            ctrl.ID = "lblname"
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "RedRoundBox")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControllbldob() As HtmlGenericControl
            Dim ctrl As New HtmlGenericControl("label")
            lbldob = ctrl
            ctrl.ID = "lbldob"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControllblAge() As HtmlGenericControl
            Dim ctrl As New HtmlGenericControl("label")
            lblAge = ctrl
            ctrl.ID = "lblAge"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control2(ByVal __ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            ' The literal is the whole progress template, so this "Working...Please Wait..." div
            ' is what the UpdateProgress shows during an asynchronous postback.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "            <div class=""divLoadStatus"" style=""top: 40px"">" & vbCrLf & "                Working...Please Wait...</div>" & vbCrLf & "        "))
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControlupdateProgress1() As UpdateProgress
            Dim ctrl As New UpdateProgress()
            updateProgress1 = ctrl
            ' The template is wrapped in a delegate, so its content is created only when the
            ' UpdateProgress instantiates the template, not while this tree is built.
            ctrl.ProgressTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control2))
            ctrl.ID = "updateProgress1"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlhdnRadPrintOpt() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            hdnRadPrintOpt = ctrl
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hdnRadPrintOpt"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlDivMainPage() As HtmlGenericControl
            ' Despite its ID the control is an iframe; the script's switch sets its src to load
            ' the chosen content page, so the ID "DivMainPage" must stay as it is for those
            ' selectors to match.
            Dim ctrl As New HtmlGenericControl("iframe")
            DivMainPage = ctrl
            ctrl.ID = "DivMainPage"
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "width: 100%;left:0px;")
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "LGShadow")
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf))
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlOpConsult() As HtmlForm
            Dim form As New HtmlForm()
            OpConsult = form
            form.ID = "OpConsult"
            Dim parser As IParserAccessor = form
            parser.AddParsedSubObject(New LiteralControl(vbCrLf))
            ' The ScriptManager goes in before the UpdateProgress because AJAX controls need a
            ' ScriptManager placed ahead of them in the page.
            parser.AddParsedSubObject(__BuildControlScriptManager1())
            ' The ID, name, gender and age labels sit inside this div, which starts hidden.
            ' The script shows it only for ToolType 5 and 8.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "<div id=""divPantientInfoTop"" " & vbCrLf & "style=""position: absolute;top: 10px;left: 35%;z-index: 30;font-size: 14px;display: none;"">" & vbCrLf))
            parser.AddParsedSubObject(__BuildControllblid())
            parser.AddParsedSubObject(New LiteralControl("&nbsp;" & vbCrLf))
            parser.AddParsedSubObject(__BuildControllblname())
            parser.AddParsedSubObject(New LiteralControl("&nbsp;" & vbCrLf))
            parser.AddParsedSubObject(__BuildControllbldob())
            parser.AddParsedSubObject(New LiteralControl("&nbsp;" & vbCrLf))
            parser.AddParsedSubObject(__BuildControllblAge())
            ' Emits resource characters 0 to 424 (offset 0, length 425); the render method starts
            ' its first slice at offset 425 for this reason.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(0, 425, True))
            parser.AddParsedSubObject(__BuildControlupdateProgress1())
            ' divSaveMessage and divErrorMessage are fixed markup with no server control behind
            ' them, so server code cannot set their text directly.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf & vbCrLf & "</div>" & vbCrLf & vbCrLf & "<div id=""divSaveMessage"" style="""">Data saved successfully</div>" & vbCrLf))
            parser.AddParsedSubObject(__BuildControlhdnRadPrintOpt())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "<div id=""divErrorMessage"" style=""""></div>" & vbCrLf))
            parser.AddParsedSubObject(__BuildControlDivMainPage())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "<iframe id=""divTreatmentprint"" style=""display:none"">" & vbCrLf & vbCrLf & "</iframe>" & vbCrLf & "<div id=""divPageLoad"" style=""display: none;""></div>" & vbCrLf))
            Return form
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControlTree(ByVal __ctrl As emr_patientsinglepageview_aspx)
            ' Culture is set first, so anything built below that formats text uses the request's
            ' culture.
            InitializeCulture()
            Dim parser As IParserAccessor = __ctrl
            ' The form is the only parsed child of the page, and __Render__control1 relies on this
            ' when it renders Controls(0).
            parser.AddParsedSubObject(__BuildControlOpConsult())
            ' With this delegate set, the page's output comes from __Render__control1 rather than
            ' from rendering children in order.
            __ctrl.SetRenderMethodDelegate(New RenderMethod(AddressOf __Render__control1))
        End Sub

        Private Function JsValue(ByVal name As String) As String
            ' Request(name) looks the name up across the request's collections. The result is
            ' JavaScript-string-encoded because every caller writes it between single quotes in
            ' the script, and escaping its quotes and backslashes keeps it inside that literal.
            Return System.Web.HttpUtility.JavaScriptStringEncode(Request(name))
        End Function

        Private Sub __Render__control1(ByVal __w As HtmlTextWriter, ByVal parameterContainer As Control)
            ' The resource slices are contiguous: each offset is the previous offset plus its
            ' length, e.g. 425 + 1039 = 1464 and 1464 + 449 = 1913, ending at 5997 + 1356 = 7353.
            ' Changing one slice's length shifts every later offset.
            Me.WriteUTF8ResourceString(__w, 425, 1039, False)
            ' The value lands inside a quoted JavaScript string that the preceding resource text
            ' opens, and the next literal closes it.
            __w.Write(JsValue("PT_NO"))
            __w.Write("');" & vbCrLf & "        switch ('")
            ' ToolType is written as a quoted string, so the switch matches the text values '2',
            ' '5' and '8' rather than numbers.
            __w.Write(JsValue("ToolType"))
            __w.Write("') {" & vbCrLf & "            case '2':" & vbCrLf & "                if ('")
            __w.Write(JsValue("HideTitle"))
            Me.WriteUTF8ResourceString(__w, 1464, 449, True)
            __w.Write(JsValue("From"))
            ' In case '2', when From is "OPpatientsearch" the close button is hidden and the
            ' iframe gets PrintPreview.aspx with Hidval=1 added; otherwise the same URL is used
            ' without Hidval.
            __w.Write("' == ""OPpatientsearch"") {" & vbCrLf & "                    $('#DivRightCloseButton').css('display', 'none');" & vbCrLf & "                    $(""#DivMainPage"").attr(""src"", ""PrintPreview.aspx?Page=PATIENTINFOFROM&PT_NO="" + '")
            __w.Write(JsValue("PT_NO"))
            __w.Write("' + '&Hidval=1&DoCode=' + '")
            __w.Write(JsValue("DoCode"))
            __w.Write("' + '&Popup=' + '")
            __w.Write(JsValue("Popup"))
            __w.Write("');" & vbCrLf & "                }" & vbCrLf & "                else {" & vbCrLf & "                    $(""#DivMainPage"").attr(""src"", ""PrintPreview.aspx?Page=PATIENTINFOFROM&PT_NO="" + '")
            __w.Write(JsValue("PT_NO"))
            __w.Write("' + '&DoCode=' + '")
            __w.Write(JsValue("DoCode"))
            __w.Write("' + '&Popup=' + '")
            __w.Write(JsValue("Popup"))
            Me.WriteUTF8ResourceString(__w, 1913, 281, True)
            __w.Write(JsValue("PT_NO"))
            __w.Write("' + '&DoCode=' + '")
            __w.Write(JsValue("DoCode"))
            __w.Write("' + '&VisitNo=' + '")
            __w.Write(JsValue("VisitNo"))
            __w.Write("' + '&VisitDate=' + '")
            __w.Write(JsValue("VisitDate"))
            Me.WriteUTF8ResourceString(__w, 2194, 338, True)
            __w.Write(JsValue("PT_NO"))
            __w.Write("' + '&DoCode=' + '")
            __w.Write(JsValue("DoCode"))
            ' Along this path the iframe loads LabResults.aspx with FromLabModule=Y; in the else
            ' branch it loads the same page with Page=home.
            __w.Write("' + '&FromLabModule=Y&Cmodule=WE&ViewType=D');" & vbCrLf & "                } else {" & vbCrLf & "                    $(""#DivMainPage"").attr(""src"", ""LabResults.aspx?Page=home&PT_NO="" + '")
            __w.Write(JsValue("PT_NO"))
            __w.Write("' + '&DoCode=' + '")
            __w.Write(JsValue("DoCode"))
            ' Case '5' shows the close button and the patient info strip, then hides the button
            ' again when From is "OPpatientsearch" or "CAS" before loading PatientLogDetails.aspx.
            __w.Write("' + '&Cmodule=WE&ViewType=D');" & vbCrLf & "                }" & vbCrLf & "                break;" & vbCrLf & "            case '5':" & vbCrLf & "                $('#DivRightCloseButton').css('display', 'block');" & vbCrLf & "                $('#divPantientInfoTop').css('display', 'block');" & vbCrLf & "                if ('")
            __w.Write(JsValue("From"))
            __w.Write("' == ""OPpatientsearch"") {" & vbCrLf & "                    $('#DivRightCloseButton').css('display', 'none');" & vbCrLf & vbCrLf & "                }" & vbCrLf & "                if ('")
            __w.Write(JsValue("From"))
            __w.Write("' == ""CAS"") {" & vbCrLf & "                    $('#DivRightCloseButton').css('display', 'none');" & vbCrLf & "                }" & vbCrLf & "                $(""#DivMainPage"").attr(""src"", ""PatientLogDetails.aspx?PT_NO="" + '")
            __w.Write(JsValue("PT_NO"))
            __w.Write("' + '&Popup=' + '")
            __w.Write(JsValue("Popup"))
            Me.WriteUTF8ResourceString(__w, 2532, 398, True)
            __w.Write(JsValue("PT_NO"))
            __w.Write("' + '&DoCode=' + '")
            __w.Write(JsValue("DoCode"))
            __w.Write("' + '&VisitNo=' + '")
            __w.Write(JsValue("VisitNo"))
            Me.WriteUTF8ResourceString(__w, 2930, 322, True)
            __w.Write(JsValue("PT_NO"))
            __w.Write("' + '&DoCode=' + '")
            __w.Write(JsValue("DoCode"))
            __w.Write("' + '&CallFrom=' + '")
            __w.Write(JsValue("CallFrom"))
            ' Case '8' chooses by IPOP: "IP" loads IPTreatmentSummary.aspx, and any other value
            ' loads TreatmentSummary.aspx.
            __w.Write("' + '&Popup=C');" & vbCrLf & "                break;" & vbCrLf & "            case '8':" & vbCrLf & "                $('#DivRightCloseButton').css('display', 'block');" & vbCrLf & "                $('#divPantientInfoTop').css('display', 'block');" & vbCrLf & "                if ('")
            __w.Write(JsValue("IPOP"))
            __w.Write("' == ""IP"") {" & vbCrLf & "                    $(""#DivMainPage"").attr(""src"", ""IPTreatmentSummary.aspx?PT_NO="" + '")
            __w.Write(JsValue("PT_NO"))
            __w.Write("' + '&DoCode=' + '")
            __w.Write(JsValue("DoCode"))
            __w.Write("' + '&IpNo=' + '")
            ' For the inpatient summary, the VisitNo request value is sent under the name IpNo.
            __w.Write(JsValue("VisitNo"))
            ' AdmitDate is read in the browser from the #VisitDate element's current value, not
            ' from the request like the other parameters.
            __w.Write("' + '&AdmitDate=' + $(""#VisitDate"").val() + '&TrSlno=' + '")
            __w.Write(JsValue("TrSlno"))
            __w.Write("');" & vbCrLf & "                } else {" & vbCrLf & "                    $(""#DivMainPage"").attr(""src"", ""TreatmentSummary.aspx?PT_NO="" + '")
            __w.Write(JsValue("PT_NO"))
            __w.Write("' + '&DoCode=' + '")
            __w.Write(JsValue("DoCode"))
            __w.Write("' + '&VisitNo=' + '")
            __w.Write(JsValue("VisitNo"))
            Me.WriteUTF8ResourceString(__w, 3252, 430, True)
            __w.Write(JsValue("PT_NO"))
            __w.Write("' + '&DoCode=' + '")
            __w.Write(JsValue("DoCode"))
            __w.Write("' + '&VisitNo=' + '")
            __w.Write(JsValue("VisitNo"))
            Me.WriteUTF8ResourceString(__w, 3682, 270, True)
            __w.Write(JsValue("PT_NO"))
            __w.Write("' + '&DoCode=' + '")
            __w.Write(JsValue("DoCode"))
            __w.Write("' + '&VisitNo=' + '")
            __w.Write(JsValue("VisitNo"))
            Me.WriteUTF8ResourceString(__w, 3952, 365, True)
            __w.Write(JsValue("PT_NO"))
            Me.WriteUTF8ResourceString(__w, 4317, 281, True)
            __w.Write(JsValue("PT_NO"))
            __w.Write("' + '&DoCode=' + '")
            __w.Write(JsValue("DoCode"))
            __w.Write("' + '&VisitNo=' + '")
            __w.Write(JsValue("VisitNo"))
            Me.WriteUTF8ResourceString(__w, 4598, 350, True)
            __w.Write(JsValue("PT_NO"))
            __w.Write("' + '&DoCode=' + '")
            __w.Write(JsValue("DoCode"))
            __w.Write("' + '&VisitNo=' + '")
            __w.Write(JsValue("VisitNo"))
            Me.WriteUTF8ResourceString(__w, 4948, 331, True)
            __w.Write(JsValue("PT_NO"))
            __w.Write("');" & vbCrLf & "                break;" & vbCrLf & "        }" & vbCrLf & vbCrLf & vbCrLf & "        //$(""#DivMainPage"").attr(""src"", ""PatientLogDetails.aspx?PT_NO="" + '")
            __w.Write(JsValue("PT_NO"))
            ' The close handler is bound through $('body').on, so it also fires for a
            ' #btnDialogClose element added after page load.
            __w.Write("');" & vbCrLf & "        //////////////Close dialogbox /////////////////////" & vbCrLf & vbCrLf & "        $('body').on('click', '#btnDialogClose', '', function () {" & vbCrLf & "            " & vbCrLf & "            if ('")
            __w.Write(JsValue("CallFrom"))
            Me.WriteUTF8ResourceString(__w, 5279, 381, True)
            __w.Write(JsValue("ToolType"))
            Me.WriteUTF8ResourceString(__w, 5660, 337, True)
            __w.Write(JsValue("Page"))
            ' When Page is "PATIENTINFO", the parent window shows its own DivMainPage, and its
            ' divTreatmentprint iframe is emptied and hidden.
            __w.Write("' == ""PATIENTINFO"") {" & vbCrLf & "                window.parent.$(""#DivMainPage"").show();" & vbCrLf & "                window.parent.$(""#divTreatmentprint"").attr(""src"", """");" & vbCrLf & "                window.parent.$(""#divTreatmentprint"").hide();" & vbCrLf & vbCrLf & "            }" & vbCrLf & "            else if ('")
            __w.Write(JsValue("From"))
            ' When From is "OPCONSULT", closing steps back one entry in the browser history
            ' instead of touching the parent window.
            __w.Write("' == ""OPCONSULT"") {" & vbCrLf & "                window.history.go(-1);" & vbCrLf & "            }" & vbCrLf & "            else if ('")
            __w.Write(JsValue("From"))
            ' When From is "OPpatientsearch", closing calls the jQuery UI dialog close on the
            ' parent's CallingPageDiv.
            __w.Write("' == ""OPpatientsearch"") {" & vbCrLf & "                window.parent.$('#CallingPageDiv').dialog('close');" & vbCrLf & vbCrLf & "            }" & vbCrLf & "            else if ('")
            __w.Write(JsValue("Page"))
            Me.WriteUTF8ResourceString(__w, 5997, 1356, True)
            ' Controls(0) is the OpConsult form added in __BuildControlTree, so all server
            ' controls render here, after the script text above.
            parameterContainer.Controls(0).RenderControl(__w)
            __w.Write(vbCrLf & "</body>" & vbCrLf & "</html>" & vbCrLf)
        End Sub

        <DebuggerNonUserCode()>
        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            ' The resource pointer must be set before the tree is built, because the builders and
            ' the render delegate read slices of it.
            Me.SetStringResourcePointer(__stringResource, 0)
            __BuildControlTree(Me)
            ' Registers the two files listed in the constructor as file dependencies of this
            ' page's response.
            AddWrappedFileDependencies(__fileDependencies)
            ' Turns on request validation for the form, query string and cookie values that later
            ' reads, including every JsValue call, will touch.
            Request.ValidateInput()
        End Sub

        <DebuggerNonUserCode()>
        Public Overrides Function GetTypeHashCode() As Integer
            ' Returns a fixed value for this page type, which the page framework uses when
            ' validating view state.
            Return 970411725
        End Function

        <DebuggerNonUserCode()>
        Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
            MyBase.ProcessRequest(context)
        End Sub
    End Class
End Namespace
