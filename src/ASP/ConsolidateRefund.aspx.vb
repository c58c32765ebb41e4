' Builds the server control tree and the HTML output for the consolidated refund page at
' ~/OP/ConsolidateRefund.aspx, on top of the OP_ConsolidateRefund base class, whose control fields
' are assigned here. FrameworkInitialize points the page at a shared string resource and calls
' __BuildControlTree, which creates one form holding a ScriptManager, a progress banner,
' UpdatePanel1 and popupdate. UpdatePanel1 holds the bill search, patient details, totals, refund
' listing and cancel-reason controls; popupdate holds the payment-mode popup. Each __BuildControl
' function creates one control, stores it in its field and returns it, and its parent appends it
' in document order between literal markup pieces. At render time __Render__control1 writes
' resource markup with session values placed inside client script, then renders the form and
' closes the document.
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls

Namespace ASP
''' <summary>
''' Page class that serves the request. Every control built below is stored in a field that this
''' class does not declare, so those fields come from OP_ConsolidateRefund, and base-class code
''' works with the same instances. Implementing IRequiresSessionState makes the session available
''' for reading and writing during the request, which __Render__control1 needs because it reads
''' several Session entries while writing the page.
''' </summary>
<System.Runtime.CompilerServices.CompilerGlobalScopeAttribute()>
Public Class op_consolidaterefund_aspx
    Inherits Global.OP_ConsolidateRefund
    Implements System.Web.SessionState.IRequiresSessionState

    ''' <summary>
    ''' Becomes True after the first instance has cached the string resource and the dependency
    ''' list. Every later instance skips that work and reuses the two shared fields below, so the
    ''' values are loaded once per application domain, not once per request.
    ''' </summary>
    Private Shared __initialized As Boolean

    ''' <summary>
    ''' Page-wide string resource, read once in the constructor. FrameworkInitialize passes it to
    ''' SetStringResourcePointer. Every CreateResourceBasedLiteralControl and
    ''' WriteUTF8ResourceString call then reads a slice of it, given as a start offset and a length.
    ''' </summary>
    Private Shared __stringResource As Object

    ''' <summary>
    ''' Wrapped form of the two file paths listed in the constructor. FrameworkInitialize adds it to
    ''' each instance, so the page is tied to its markup file and its code file.
    ''' </summary>
    Private Shared __fileDependencies As Object

    <DebuggerNonUserCode()>
    Public Sub New()
        MyBase.New()
        ' App-relative path of the page. It matches the first dependency path below, and the two
        ' must stay in step if the page moves.
        Me.AppRelativeVirtualPath = "~/OP/ConsolidateRefund.aspx"
        ' The resource and the dependency list are the same for all instances, so only the first
        ' construction builds them. The flag is set last, after both shared fields hold values.
        If Not __initialized Then
            __stringResource = Me.ReadStringResource()
            ' Dim dependencies(1) gives upper bound 1, which means exactly two slots, indexes 0
            ' and 1, for the markup file and its code file. A third dependency would need the
            ' bound raised to 2.
            Dim dependencies(1) As String
            dependencies(0) = "~/OP/ConsolidateRefund.aspx"
            dependencies(1) = "~/OP/ConsolidateRefund.aspx.vb"
            __fileDependencies = Me.GetWrappedFileDependencies(dependencies)
            __initialized = True
        End If
        ' This runs on every construction, outside the one-time block, so each request's
        ' ScriptTimeout is raised. The platform measures the value in seconds and applies it only
        ' when debug compilation is off.
        Me.Server.ScriptTimeout = 30000000
    End Sub

    ''' <summary>
    ''' Returning False turns off name-based wiring of page events such as Page_Load. The base class
    ''' therefore has to attach its handlers explicitly, for example with Handles clauses. A method
    ''' that relies only on its name will not be called.
    ''' </summary>
    Protected Overrides ReadOnly Property SupportAutoEvents() As Boolean
        Get
            ' Changing this to True would let the framework also bind handlers by name, which can
            ' make a handler that is already wired with Handles run twice.
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Creates the ScriptManager that UpdatePanel1, popupdate and divLoadMessage need for partial
    ''' rendering. __BuildControlform1 adds it before those controls, because they look for a
    ''' ScriptManager on the page when they initialize and fail if it has not been added yet.
    ''' DebuggerNonUserCode lets the debugger step over this and the other builders when only user
    ''' code is being debugged.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlScriptManager1() As ScriptManager
        Dim __ctrl As ScriptManager = New ScriptManager()
        Me.ScriptManager1 = __ctrl
        __ctrl.ID = "ScriptManager1"
        Return __ctrl
    End Function

    ''' <summary>
    ''' Fills the progress template of divLoadMessage with a fixed waiting banner. The framework
    ''' passes in the template container and this method adds one literal to it. The content is
    ''' plain markup, with no server controls.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control2(ByVal __ctrl As Control)
        Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                <div class=""divLoadStatus"">" & vbCrLf & "                    Processing.. Please Wait..." & vbCrLf & "                </div>" & vbCrLf & "            "))
    End Sub

    ''' <summary>
    ''' Progress banner for partial postbacks. No AssociatedUpdatePanelID is set, so it reacts to an
    ''' asynchronous postback from either update panel on the page, not just one of them.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControldivLoadMessage() As UpdateProgress
        Dim __ctrl As UpdateProgress = New UpdateProgress()
        Me.divLoadMessage = __ctrl
        ' The template is only a delegate at this point. The framework calls
        ' __BuildControl__control2 when it instantiates the progress template, not while this
        ' function runs.
        __ctrl.ProgressTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control2))
        __ctrl.ID = "divLoadMessage"
        Return __ctrl
    End Function

    ''' <summary>
    ''' Hidden inputs like this one carry values between server code in the base class and client
    ''' script on the page. Assigning the field first lets the base class reach the control by name.
    ''' Setting TemplateControl to the page makes the control resolve relative paths and resources
    ''' against this page.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlhidOpdate() As HtmlInputHidden
        Dim __ctrl As HtmlInputHidden = New HtmlInputHidden()
        Me.hidOpdate = __ctrl
        __ctrl.TemplateControl = Me
        CType(__ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        __ctrl.ID = "hidOpdate"
        Return __ctrl
    End Function

    ''' <summary>
    ''' Same hidden-input pattern as hidOpdate. No initial Value is set here, so whatever it holds
    ''' at render comes from server code or from view state and the posted form.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlhidOpnKey() As HtmlInputHidden
        Dim __ctrl As HtmlInputHidden = New HtmlInputHidden()
        Me.hidOpnKey = __ctrl
        __ctrl.TemplateControl = Me
        CType(__ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        __ctrl.ID = "hidOpnKey"
        Return __ctrl
    End Function

    ''' <summary>
    ''' Hidden input with the same shape as the ones around it. Its id is the key client script uses
    ''' to find it, so renaming it means updating that script as well.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlhidMode() As HtmlInputHidden
        Dim __ctrl As HtmlInputHidden = New HtmlInputHidden()
        Me.hidMode = __ctrl
        __ctrl.TemplateControl = Me
        CType(__ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        __ctrl.ID = "hidMode"
        Return __ctrl
    End Function

    ''' <summary>
    ''' Hidden input whose content is filled in by other code. Nothing in this builder gives it a
    ''' starting value.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlhidDecimal() As HtmlInputHidden
        Dim __ctrl As HtmlInputHidden = New HtmlInputHidden()
        Me.hidDecimal = __ctrl
        __ctrl.TemplateControl = Me
        CType(__ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        __ctrl.ID = "hidDecimal"
        Return __ctrl
    End Function

    ''' <summary>
    ''' Hidden input with no initial value. It is added to UpdatePanel1 in the fixed order set by
    ''' __BuildControl__control3, just after hidDecimal.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlhidMhcGst() As HtmlInputHidden
        Dim __ctrl As HtmlInputHidden = New HtmlInputHidden()
        Me.hidMhcGst = __ctrl
        __ctrl.TemplateControl = Me
        CType(__ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        __ctrl.ID = "hidMhcGst"
        Return __ctrl
    End Function

    ''' <summary>
    ''' Hidden input; __BuildControl__control3 adds it right after hidMhcGst, inside UpdatePanel1,
    ''' so it is re-rendered whenever that panel refreshes.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlhidBilluser() As HtmlInputHidden
        Dim __ctrl As HtmlInputHidden = New HtmlInputHidden()
        Me.hidBilluser = __ctrl
        __ctrl.TemplateControl = Me
        CType(__ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        __ctrl.ID = "hidBilluser"
        Return __ctrl
    End Function

    ''' <summary>
    ''' Last of the first group of hidden inputs; after it, __BuildControl__control3 inserts the
    ''' resource markup that leads into the bill number field.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlhidDelright() As HtmlInputHidden
        Dim __ctrl As HtmlInputHidden = New HtmlInputHidden()
        Me.hidDelright = __ctrl
        __ctrl.TemplateControl = Me
        CType(__ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        __ctrl.ID = "hidDelright"
        Return __ctrl
    End Function

    ''' <summary>
    ''' Bill number entry. The client function NumbersOnly decides which keypresses are accepted,
    ''' and MaxLength 6 is rendered as maxlength, so at most six characters can be typed; for
    ''' example a seven-digit number is cut off at six. autocomplete off stops the browser from
    ''' offering values it has saved before.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControltxtbillno() As HtmlInputText
        Dim __ctrl As HtmlInputText = New HtmlInputText()
        Me.txtbillno = __ctrl
        __ctrl.TemplateControl = Me
        ' Name is set explicitly so that the key of the posted form field equals the id.
        __ctrl.Name = "txtbillno"
        CType(__ctrl, IAttributeAccessor).SetAttribute("type", "text")
        __ctrl.ID = "txtbillno"
        __ctrl.MaxLength = 6
        CType(__ctrl, IAttributeAccessor).SetAttribute("onkeypress", "return NumbersOnly(event);")
        CType(__ctrl, IAttributeAccessor).SetAttribute("tabindex", "1")
        CType(__ctrl, IAttributeAccessor).SetAttribute("placeholder", "Bill #")
        ' The Mandatory class is only a CSS class here. Whether the field is really required is
        ' decided by the script and the code that read it.
        CType(__ctrl, IAttributeAccessor).SetAttribute("class", "Mandatory")
        CType(__ctrl, IAttributeAccessor).SetAttribute("style", "width: 90%;")
        CType(__ctrl, IAttributeAccessor).SetAttribute("autocomplete", "off")
        Return __ctrl
    End Function

    ''' <summary>
    ''' Hidden input whose Value is set to the empty string. The script written by
    ''' __Render__control1 reads it by id as paramData.visitslno, so its id has to stay vscslno.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlvscslno() As HtmlInputHidden
        Dim __ctrl As HtmlInputHidden = New HtmlInputHidden()
        Me.vscslno = __ctrl
        __ctrl.TemplateControl = Me
        CType(__ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        __ctrl.ID = "vscslno"
        __ctrl.Value = ""
        Return __ctrl
    End Function

    ''' <summary>
    ''' Hidden input reset to an empty Value each time the tree is built. Posted or view-state
    ''' values can replace it later in the page life cycle.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlhdnFinYear() As HtmlInputHidden
        Dim __ctrl As HtmlInputHidden = New HtmlInputHidden()
        Me.hdnFinYear = __ctrl
        __ctrl.TemplateControl = Me
        CType(__ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        __ctrl.ID = "hdnFinYear"
        __ctrl.Value = ""
        Return __ctrl
    End Function

    ''' <summary>
    ''' The script in __Render__control1 reads this field by id as paramData.opcslno. Renaming it
    ''' breaks that script without any server-side error.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlhdnopcslno() As HtmlInputHidden
        Dim __ctrl As HtmlInputHidden = New HtmlInputHidden()
        Me.hdnopcslno = __ctrl
        __ctrl.TemplateControl = Me
        CType(__ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        __ctrl.ID = "hdnopcslno"
        __ctrl.Value = ""
        Return __ctrl
    End Function

    ''' <summary>
    ''' Hidden input that starts with an empty Value. It sits among the other hidden inputs that
    ''' follow txtbillno.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlhdnopno() As HtmlInputHidden
        Dim __ctrl As HtmlInputHidden = New HtmlInputHidden()
        Me.hdnopno = __ctrl
        __ctrl.TemplateControl = Me
        CType(__ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        __ctrl.ID = "hdnopno"
        __ctrl.Value = ""
        Return __ctrl
    End Function

    ''' <summary>
    ''' Hidden input that starts with an empty Value, built just before hdnedit in the same block of
    ''' inputs.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlhdncucode() As HtmlInputHidden
        Dim __ctrl As HtmlInputHidden = New HtmlInputHidden()
        Me.hdncucode = __ctrl
        __ctrl.TemplateControl = Me
        CType(__ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        __ctrl.ID = "hdncucode"
        __ctrl.Value = ""
        Return __ctrl
    End Function

    ''' <summary>
    ''' Hidden input that starts with an empty Value. It is re-rendered along with the rest of
    ''' UpdatePanel1 on each asynchronous refresh.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlhdnedit() As HtmlInputHidden
        Dim __ctrl As HtmlInputHidden = New HtmlInputHidden()
        Me.hdnedit = __ctrl
        __ctrl.TemplateControl = Me
        CType(__ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        __ctrl.ID = "hdnedit"
        __ctrl.Value = ""
        Return __ctrl
    End Function

    ''' <summary>
    ''' Hidden input that starts with an empty Value, kept next to hdnroccancel in the rendered
    ''' order.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlhdnrocslno() As HtmlInputHidden
        Dim __ctrl As HtmlInputHidden = New HtmlInputHidden()
        Me.hdnrocslno = __ctrl
        __ctrl.TemplateControl = Me
        CType(__ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        __ctrl.ID = "hdnrocslno"
        __ctrl.Value = ""
        Return __ctrl
    End Function

    ''' <summary>
    ''' Hidden input that starts with an empty Value. Server or client code assigns it later.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlhdnroccancel() As HtmlInputHidden
        Dim __ctrl As HtmlInputHidden = New HtmlInputHidden()
        Me.hdnroccancel = __ctrl
        __ctrl.TemplateControl = Me
        CType(__ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        __ctrl.ID = "hdnroccancel"
        __ctrl.Value = ""
        Return __ctrl
    End Function

    ''' <summary>
    ''' The script in __Render__control1 pushes this field's value into the applog array as
    ''' APC_REASON. Before pushing, it swaps a comma in the text for the marker "$*$", so the reason
    ''' can travel in a comma-separated payload.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlhdnreason() As HtmlInputHidden
        Dim __ctrl As HtmlInputHidden = New HtmlInputHidden()
        Me.hdnreason = __ctrl
        __ctrl.TemplateControl = Me
        CType(__ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        __ctrl.ID = "hdnreason"
        Return __ctrl
    End Function

    ''' <summary>
    ''' The script in __Render__control1 pushes this field's value into applog as DA_CODE. It is
    ''' read when that script runs in the browser, not when the page is rendered.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlhdnauthcode() As HtmlInputHidden
        Dim __ctrl As HtmlInputHidden = New HtmlInputHidden()
        Me.hdnauthcode = __ctrl
        __ctrl.TemplateControl = Me
        CType(__ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        __ctrl.ID = "hdnauthcode"
        Return __ctrl
    End Function

    ''' <summary>
    ''' Hidden input with no initial value. It is built last but one in the hidden block that
    ''' follows txtbillno.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlhdnbillcount() As HtmlInputHidden
        Dim __ctrl As HtmlInputHidden = New HtmlInputHidden()
        Me.hdnbillcount = __ctrl
        __ctrl.TemplateControl = Me
        CType(__ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        __ctrl.ID = "hdnbillcount"
        Return __ctrl
    End Function

    ''' <summary>
    ''' The only hidden input in this block that starts with a non-empty value, "0". Code reading it
    ''' before anything writes it sees that default.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlhdnrefflag() As HtmlInputHidden
        Dim __ctrl As HtmlInputHidden = New HtmlInputHidden()
        Me.hdnrefflag = __ctrl
        __ctrl.TemplateControl = Me
        CType(__ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        __ctrl.ID = "hdnrefflag"
        __ctrl.Value = "0"
        Return __ctrl
    End Function

    ''' <summary>
    ''' Bill date entry. MaxLength 10 matches the length of the 00/00/0000 pattern shown in
    ''' lblrefunddate. Unlike txtbillno it has no keypress filter, so any characters can be typed.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControltxtbilldate() As HtmlInputText
        Dim __ctrl As HtmlInputText = New HtmlInputText()
        Me.txtbilldate = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.Name = "txtbilldate"
        CType(__ctrl, IAttributeAccessor).SetAttribute("type", "text")
        __ctrl.ID = "txtbilldate"
        __ctrl.MaxLength = 10
        CType(__ctrl, IAttributeAccessor).SetAttribute("tabindex", "1")
        CType(__ctrl, IAttributeAccessor).SetAttribute("placeholder", "Bill Date")
        CType(__ctrl, IAttributeAccessor).SetAttribute("class", "Mandatory")
        CType(__ctrl, IAttributeAccessor).SetAttribute("style", "width: 90%;")
        CType(__ctrl, IAttributeAccessor).SetAttribute("autocomplete", "off")
        Return __ctrl
    End Function

    ''' <summary>
    ''' First choice of ddlBill. The value C is what code reading SelectedValue sees when Cash is
    ''' selected.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control5() As ListItem
        Dim __ctrl As ListItem = New ListItem()
        __ctrl.Value = "C"
        __ctrl.Text = "Cash"
        Return __ctrl
    End Function

    ''' <summary>
    ''' Second choice of ddlBill, value R, shown as Credit.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control6() As ListItem
        Dim __ctrl As ListItem = New ListItem()
        __ctrl.Value = "R"
        __ctrl.Text = "Credit"
        Return __ctrl
    End Function

    ''' <summary>
    ''' Adds the two bill choices in order. Index 0 is Cash and index 1 is Credit, which matters for
    ''' code that selects by index.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control4(ByVal __ctrl As ListItemCollection)
        __ctrl.Add(Me.__BuildControl__control5())
        __ctrl.Add(Me.__BuildControl__control6())
    End Sub

    ''' <summary>
    ''' Bill type choice built from __BuildControl__control4. With no selection made, a DropDownList
    ''' selects its first item, so SelectedValue starts as C.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlddlBill() As DropDownList
        Dim __ctrl As DropDownList = New DropDownList()
        Me.ddlBill = __ctrl
        __ctrl.TemplateControl = Me
        ' ApplyStyleSheetSkin runs before the properties below are set, so any CssClass or style
        ' that the skin provides is overridden by the explicit values.
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "ddlBill"
        CType(__ctrl, IAttributeAccessor).SetAttribute("name", "ddlBill")
        __ctrl.CssClass = "chooseCombo"
        CType(__ctrl, IAttributeAccessor).SetAttribute("Style", "width: 90%;")
        Me.__BuildControl__control4(__ctrl.Items)
        Return __ctrl
    End Function

    ''' <summary>
    ''' Photo box that starts with a placeholder image until other code sets Src. Src is relative to
    ''' the page folder, so ../img points one level above ~/OP.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlimgPhoto() As HtmlImage
        Dim __ctrl As HtmlImage = New HtmlImage()
        Me.imgPhoto = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ID = "imgPhoto"
        CType(__ctrl, IAttributeAccessor).SetAttribute("class", "LGBorder")
        __ctrl.Src = "../img/nophoto.png"
        CType(__ctrl, IAttributeAccessor).SetAttribute("style", "padding: 4px; border-color: rgb(168, 168, 168); float: right; margin: 5px 5px; width: 75px;")
        Return __ctrl
    End Function

    ''' <summary>
    ''' Refund number display. It starts with the literal 00000 as its only child, and setting its
    ''' inner text or HTML from code replaces that literal.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControllblrefundno() As HtmlGenericControl
        Dim __ctrl As HtmlGenericControl = New HtmlGenericControl("label")
        Me.lblrefundno = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ID = "lblrefundno"
        CType(__ctrl, IAttributeAccessor).SetAttribute("class", "VDisplay")
        CType(__ctrl, IAttributeAccessor).SetAttribute("style", "width: 30%; overflow: hidden")
        Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                    00000"))
        Return __ctrl
    End Function

    ''' <summary>
    ''' Refund date display. It starts as 00/00/0000, which is ten characters, the same as the
    ''' MaxLength of the date inputs on this page.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControllblrefunddate() As HtmlGenericControl
        Dim __ctrl As HtmlGenericControl = New HtmlGenericControl("label")
        Me.lblrefunddate = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ID = "lblrefunddate"
        CType(__ctrl, IAttributeAccessor).SetAttribute("class", "VDisplay")
        CType(__ctrl, IAttributeAccessor).SetAttribute("style", "width: 30%; overflow: hidden")
        Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                    00/00/0000"))
        Return __ctrl
    End Function

    ''' <summary>
    ''' First refund-type choice, value C.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control8() As ListItem
        Dim __ctrl As ListItem = New ListItem()
        __ctrl.Value = "C"
        __ctrl.Text = "Cash"
        Return __ctrl
    End Function

    ''' <summary>
    ''' Second refund-type choice, value R.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control9() As ListItem
        Dim __ctrl As ListItem = New ListItem()
        __ctrl.Value = "R"
        __ctrl.Text = "Credit"
        Return __ctrl
    End Function

    ''' <summary>
    ''' Fills ddlrefundtype with the same two choices as ddlBill, as separate ListItem objects, so
    ''' changing one list does not affect the other.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control7(ByVal __ctrl As ListItemCollection)
        __ctrl.Add(Me.__BuildControl__control8())
        __ctrl.Add(Me.__BuildControl__control9())
    End Sub

    ''' <summary>
    ''' Refund type choice. The script in __Render__control1 reads its selected option's value, C or
    ''' R, as paramData.refundtype.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlddlrefundtype() As DropDownList
        Dim __ctrl As DropDownList = New DropDownList()
        Me.ddlrefundtype = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "ddlrefundtype"
        CType(__ctrl, IAttributeAccessor).SetAttribute("name", "ddlrefundtype")
        __ctrl.CssClass = "chooseCombo"
        CType(__ctrl, IAttributeAccessor).SetAttribute("Style", "width: 90%;")
        ' A disabled select is not posted by the browser, so the server's SelectedValue comes from
        ' view state or from code, not from the form. Client script can still read the selected
        ' option.
        __ctrl.Enabled = False
        Me.__BuildControl__control7(__ctrl.Items)
        Return __ctrl
    End Function

    ''' <summary>
    ''' Patient number display with no initial content, filled by other code.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControllblpatientno() As HtmlGenericControl
        Dim __ctrl As HtmlGenericControl = New HtmlGenericControl("label")
        Me.lblpatientno = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ID = "lblpatientno"
        CType(__ctrl, IAttributeAccessor).SetAttribute("class", "VDisplays")
        Return __ctrl
    End Function

    ''' <summary>
    ''' Salutation display that sits just before ptname in the rendered markup.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlpt_salutation() As HtmlGenericControl
        Dim __ctrl As HtmlGenericControl = New HtmlGenericControl("label")
        Me.pt_salutation = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ID = "pt_salutation"
        CType(__ctrl, IAttributeAccessor).SetAttribute("class", "VDisplays")
        Return __ctrl
    End Function

    ''' <summary>
    ''' Patient name display, placed directly after pt_salutation with only whitespace between them.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlptname() As HtmlGenericControl
        Dim __ctrl As HtmlGenericControl = New HtmlGenericControl("label")
        Me.ptname = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ID = "ptname"
        CType(__ctrl, IAttributeAccessor).SetAttribute("class", "VDisplays")
        Return __ctrl
    End Function

    ''' <summary>
    ''' Age display that starts with whitespace only. Setting its inner text replaces that literal.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlage() As HtmlGenericControl
        Dim __ctrl As HtmlGenericControl = New HtmlGenericControl("label")
        Me.age = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ID = "age"
        CType(__ctrl, IAttributeAccessor).SetAttribute("class", "VDisplays")
        Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                "))
        Return __ctrl
    End Function

    ''' <summary>
    ''' Gender display that starts with whitespace only, rendered next to age.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlgender() As HtmlGenericControl
        Dim __ctrl As HtmlGenericControl = New HtmlGenericControl("label")
        Me.gender = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ID = "gender"
        CType(__ctrl, IAttributeAccessor).SetAttribute("class", "VDisplays")
        Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                "))
        Return __ctrl
    End Function

    ''' <summary>
    ''' Doctor display. overflow hidden clips long names instead of letting them widen the layout.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControldoctor() As HtmlGenericControl
        Dim __ctrl As HtmlGenericControl = New HtmlGenericControl("label")
        Me.doctor = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ID = "doctor"
        CType(__ctrl, IAttributeAccessor).SetAttribute("class", "VDisplays")
        CType(__ctrl, IAttributeAccessor).SetAttribute("style", "overflow: hidden")
        Return __ctrl
    End Function

    ''' <summary>
    ''' Hidden input rendered right after the doctor label, with an empty starting Value.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlhdndocode() As HtmlInputHidden
        Dim __ctrl As HtmlInputHidden = New HtmlInputHidden()
        Me.hdndocode = __ctrl
        __ctrl.TemplateControl = Me
        CType(__ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        __ctrl.ID = "hdndocode"
        __ctrl.Value = ""
        Return __ctrl
    End Function

    ''' <summary>
    ''' Customer display, clipped like doctor when the text is too long.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlcustomer() As HtmlGenericControl
        Dim __ctrl As HtmlGenericControl = New HtmlGenericControl("label")
        Me.customer = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ID = "customer"
        CType(__ctrl, IAttributeAccessor).SetAttribute("class", "VDisplays")
        CType(__ctrl, IAttributeAccessor).SetAttribute("style", "overflow: hidden")
        Return __ctrl
    End Function

    ''' <summary>
    ''' Insurance display that starts with whitespace. hdninsslno follows it in the same cell.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlInsurance() As HtmlGenericControl
        Dim __ctrl As HtmlGenericControl = New HtmlGenericControl("label")
        Me.Insurance = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ID = "Insurance"
        CType(__ctrl, IAttributeAccessor).SetAttribute("class", "VDisplays")
        CType(__ctrl, IAttributeAccessor).SetAttribute("style", "overflow: hidden")
        Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                "))
        Return __ctrl
    End Function

    ''' <summary>
    ''' Hidden input with an empty starting Value, placed inside the insurance cell before the
    ''' literal that closes the td.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlhdninsslno() As HtmlInputHidden
        Dim __ctrl As HtmlInputHidden = New HtmlInputHidden()
        Me.hdninsslno = __ctrl
        __ctrl.TemplateControl = Me
        CType(__ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        __ctrl.ID = "hdninsslno"
        __ctrl.Value = ""
        Return __ctrl
    End Function

    ''' <summary>
    ''' Hidden input, placed after the insurance cell closes and before the other two hidCopayded
    ''' inputs.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlhidCopaydedslno() As HtmlInputHidden
        Dim __ctrl As HtmlInputHidden = New HtmlInputHidden()
        Me.hidCopaydedslno = __ctrl
        __ctrl.TemplateControl = Me
        CType(__ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        __ctrl.ID = "hidCopaydedslno"
        __ctrl.Value = ""
        Return __ctrl
    End Function

    ''' <summary>
    ''' Hidden input with no initial value, placed between hidCopaydedslno and hidCopaydedCustname.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlhidCopaydedCucode() As HtmlInputHidden
        Dim __ctrl As HtmlInputHidden = New HtmlInputHidden()
        Me.hidCopaydedCucode = __ctrl
        __ctrl.TemplateControl = Me
        CType(__ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        __ctrl.ID = "hidCopaydedCucode"
        Return __ctrl
    End Function

    ''' <summary>
    ''' Hidden input with no initial value, the last of the three hidCopayded inputs.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlhidCopaydedCustname() As HtmlInputHidden
        Dim __ctrl As HtmlInputHidden = New HtmlInputHidden()
        Me.hidCopaydedCustname = __ctrl
        __ctrl.TemplateControl = Me
        CType(__ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        __ctrl.ID = "hidCopaydedCustname"
        Return __ctrl
    End Function

    ''' <summary>
    ''' Scheme display that starts with whitespace. hdnsccode follows it in the same place.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControllblScheme() As HtmlGenericControl
        Dim __ctrl As HtmlGenericControl = New HtmlGenericControl("label")
        Me.lblScheme = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ID = "lblScheme"
        CType(__ctrl, IAttributeAccessor).SetAttribute("class", "VDisplays")
        CType(__ctrl, IAttributeAccessor).SetAttribute("style", "overflow: hidden;")
        Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                "))
        Return __ctrl
    End Function

    ''' <summary>
    ''' Hidden input with an empty starting Value, rendered after lblScheme.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlhdnsccode() As HtmlInputHidden
        Dim __ctrl As HtmlInputHidden = New HtmlInputHidden()
        Me.hdnsccode = __ctrl
        __ctrl.TemplateControl = Me
        CType(__ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        __ctrl.ID = "hdnsccode"
        __ctrl.Value = ""
        Return __ctrl
    End Function

    ''' <summary>
    ''' Red "Cancelled" marker. With Visible False the server renders nothing for it, so client
    ''' script cannot show it; only server code setting Visible to True makes it appear.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControllblcancel() As Label
        Dim __ctrl As Label = New Label()
        Me.lblcancel = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "lblcancel"
        __ctrl.Text = "Cancelled"
        __ctrl.ForeColor = System.Drawing.Color.Red
        CType(__ctrl, IAttributeAccessor).SetAttribute("Style", "margin-top: -5%; font-size: 19px;")
        __ctrl.Visible = False
        Return __ctrl
    End Function

    ''' <summary>
    ''' Back button placed inside BackScreenDiv, which starts with display none. type button means
    ''' the browser does not submit the form when it is clicked, so its action must come from client
    ''' script.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlbtnBack() As HtmlButton
        Dim __ctrl As HtmlButton = New HtmlButton()
        Me.btnBack = __ctrl
        __ctrl.TemplateControl = Me
        CType(__ctrl, IAttributeAccessor).SetAttribute("class", "NewButtonConsoleS SmallButtonConsole MT10")
        __ctrl.ID = "btnBack"
        CType(__ctrl, IAttributeAccessor).SetAttribute("type", "button")
        CType(__ctrl, IAttributeAccessor).SetAttribute("title", "Back to Bill View")
        Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        <img src=""../img/Left.png"" class=""ButtonImg"" />Back" & vbCrLf & "                                    "))
        Return __ctrl
    End Function

    ''' <summary>
    ''' Bill number span that starts as 0000. Its class is BillNo, and opno and optype use the same
    ''' class.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlbillno() As HtmlGenericControl
        Dim __ctrl As HtmlGenericControl = New HtmlGenericControl("span")
        Me.billno = __ctrl
        __ctrl.TemplateControl = Me
        CType(__ctrl, IAttributeAccessor).SetAttribute("class", "BillNo")
        __ctrl.ID = "billno"
        Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
        __parser.AddParsedSubObject(New LiteralControl("0000"))
        Return __ctrl
    End Function

    ''' <summary>
    ''' Search button, accessed with Alt+R. Despite its name it is a button, not a div, so client
    ''' script that selects it by id gets a button element.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControldivSearch() As HtmlButton
        Dim __ctrl As HtmlButton = New HtmlButton()
        Me.divSearch = __ctrl
        __ctrl.TemplateControl = Me
        CType(__ctrl, IAttributeAccessor).SetAttribute("class", "NewButtonConsoleL")
        __ctrl.ID = "divSearch"
        CType(__ctrl, IAttributeAccessor).SetAttribute("type", "button")
        CType(__ctrl, IAttributeAccessor).SetAttribute("title", "Search Consolidated Bills")
        CType(__ctrl, IAttributeAccessor).SetAttribute("style", "margin-top:-3px;")
        CType(__ctrl, IAttributeAccessor).SetAttribute("accesskey", "r")
        Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    <img src=""../img/SearchSmall.png"" class=""ButtonImg"" />Search [Alt+R]" & vbCrLf & "                                "))
        Return __ctrl
    End Function

    ''' <summary>
    ''' Generate-bill button with access key G. type button keeps it from submitting the form, so
    ''' client script drives it.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlbtnGenBills() As HtmlButton
        Dim __ctrl As HtmlButton = New HtmlButton()
        Me.btnGenBills = __ctrl
        __ctrl.TemplateControl = Me
        CType(__ctrl, IAttributeAccessor).SetAttribute("class", "NewButtonConsoleL")
        __ctrl.ID = "btnGenBills"
        CType(__ctrl, IAttributeAccessor).SetAttribute("type", "button")
        CType(__ctrl, IAttributeAccessor).SetAttribute("title", "Generate")
        CType(__ctrl, IAttributeAccessor).SetAttribute("style", "cursor: pointer;")
        CType(__ctrl, IAttributeAccessor).SetAttribute("accesskey", "G")
        Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    <img class="""" src=""../img/Generate.png"" style=""width: 20px; vertical-align: middle;"" />Generate Bill [Alt+G]" & vbCrLf & "                                "))
        Return __ctrl
    End Function

    ''' <summary>
    ''' Grand gross amount display, starting at 0.00. It uses the GTotalAmount class.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControllblGGrossAmt() As HtmlGenericControl
        Dim __ctrl As HtmlGenericControl = New HtmlGenericControl("label")
        Me.lblGGrossAmt = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ID = "lblGGrossAmt"
        CType(__ctrl, IAttributeAccessor).SetAttribute("class", "GTotalAmount")
        Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
        __parser.AddParsedSubObject(New LiteralControl("0.00"))
        Return __ctrl
    End Function

    ''' <summary>
    ''' Discount total, starting at 0.00 and shown in the smaller TotalAmount class.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControllblGDiscount() As HtmlGenericControl
        Dim __ctrl As HtmlGenericControl = New HtmlGenericControl("label")
        Me.lblGDiscount = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ID = "lblGDiscount"
        CType(__ctrl, IAttributeAccessor).SetAttribute("class", "TotalAmount")
        Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
        __parser.AddParsedSubObject(New LiteralControl("0.00"))
        Return __ctrl
    End Function

    ''' <summary>
    ''' Discount percentage, starting at 0.00. It sits in its own narrow right-aligned cell next to
    ''' lblGDiscount.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControllblGDiscPer() As HtmlGenericControl
        Dim __ctrl As HtmlGenericControl = New HtmlGenericControl("label")
        Me.lblGDiscPer = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ID = "lblGDiscPer"
        CType(__ctrl, IAttributeAccessor).SetAttribute("class", "TotalAmount")
        Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
        __parser.AddParsedSubObject(New LiteralControl("0.00"))
        Return __ctrl
    End Function

    ''' <summary>
    ''' Net amount display, starting at 0.00. It is placed in the Net Amount row that
    ''' __BuildControl__control3 writes as literal markup.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControllblGNetAmount() As HtmlGenericControl
        Dim __ctrl As HtmlGenericControl = New HtmlGenericControl("label")
        Me.lblGNetAmount = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ID = "lblGNetAmount"
        CType(__ctrl, IAttributeAccessor).SetAttribute("class", "GTotalAmount")
        Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
        __parser.AddParsedSubObject(New LiteralControl("0.00"))
        Return __ctrl
    End Function

    ''' <summary>
    ''' Tax amount display that starts with a line break and 0.00. The six tax-related hidden inputs
    ''' that follow it are rendered in the same cell.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControllblGTaxAmount() As HtmlGenericControl
        Dim __ctrl As HtmlGenericControl = New HtmlGenericControl("label")
        Me.lblGTaxAmount = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ID = "lblGTaxAmount"
        CType(__ctrl, IAttributeAccessor).SetAttribute("class", "GTotalAmount")
        Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            0.00"))
        Return __ctrl
    End Function

    ''' <summary>
    ''' Hidden input in the tax cell, with no initial value.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlhidGTaxcr() As HtmlInputHidden
        Dim __ctrl As HtmlInputHidden = New HtmlInputHidden()
        Me.hidGTaxcr = __ctrl
        __ctrl.TemplateControl = Me
        CType(__ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        __ctrl.ID = "hidGTaxcr"
        Return __ctrl
    End Function

    ''' <summary>
    ''' Hidden input in the tax cell, next to hidGTaxcr.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlhidGTaxch() As HtmlInputHidden
        Dim __ctrl As HtmlInputHidden = New HtmlInputHidden()
        Me.hidGTaxch = __ctrl
        __ctrl.TemplateControl = Me
        CType(__ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        __ctrl.ID = "hidGTaxch"
        Return __ctrl
    End Function

    ''' <summary>
    ''' Hidden input in the tax cell. It is part of a group of four split inputs, two ending in ch
    ''' and two ending in cr.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlhidGTaxsplit1ch() As HtmlInputHidden
        Dim __ctrl As HtmlInputHidden = New HtmlInputHidden()
        Me.hidGTaxsplit1ch = __ctrl
        __ctrl.TemplateControl = Me
        CType(__ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        __ctrl.ID = "hidGTaxsplit1ch"
        Return __ctrl
    End Function

    ''' <summary>
    ''' Hidden input in the tax cell, paired with hidGTaxsplit1ch.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlhidGTaxsplit2ch() As HtmlInputHidden
        Dim __ctrl As HtmlInputHidden = New HtmlInputHidden()
        Me.hidGTaxsplit2ch = __ctrl
        __ctrl.TemplateControl = Me
        CType(__ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        __ctrl.ID = "hidGTaxsplit2ch"
        Return __ctrl
    End Function

    ''' <summary>
    ''' Hidden input in the tax cell, the first of the two ending in cr.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlhidGTaxsplit1cr() As HtmlInputHidden
        Dim __ctrl As HtmlInputHidden = New HtmlInputHidden()
        Me.hidGTaxsplit1cr = __ctrl
        __ctrl.TemplateControl = Me
        CType(__ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        __ctrl.ID = "hidGTaxsplit1cr"
        Return __ctrl
    End Function

    ''' <summary>
    ''' Hidden input in the tax cell, paired with hidGTaxsplit1cr.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlhidGTaxsplit2cr() As HtmlInputHidden
        Dim __ctrl As HtmlInputHidden = New HtmlInputHidden()
        Me.hidGTaxsplit2cr = __ctrl
        __ctrl.TemplateControl = Me
        CType(__ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        __ctrl.ID = "hidGTaxsplit2cr"
        Return __ctrl
    End Function

    ''' <summary>
    ''' Hidden input, last in the tax cell, separated from the split inputs by a blank line in the
    ''' markup.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlhidNonInsuredTax() As HtmlInputHidden
        Dim __ctrl As HtmlInputHidden = New HtmlInputHidden()
        Me.hidNonInsuredTax = __ctrl
        __ctrl.TemplateControl = Me
        CType(__ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        __ctrl.ID = "hidNonInsuredTax"
        Return __ctrl
    End Function

    ''' <summary>
    ''' Deduction total, starting at 0.00.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControllblGDeduct() As HtmlGenericControl
        Dim __ctrl As HtmlGenericControl = New HtmlGenericControl("label")
        Me.lblGDeduct = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ID = "lblGDeduct"
        CType(__ctrl, IAttributeAccessor).SetAttribute("class", "TotalAmount")
        Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
        __parser.AddParsedSubObject(New LiteralControl("0.00"))
        Return __ctrl
    End Function

    ''' <summary>
    ''' Co-payment total, starting at 0.00.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControllblGCoPayment() As HtmlGenericControl
        Dim __ctrl As HtmlGenericControl = New HtmlGenericControl("label")
        Me.lblGCoPayment = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ID = "lblGCoPayment"
        CType(__ctrl, IAttributeAccessor).SetAttribute("class", "TotalAmount")
        Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
        __parser.AddParsedSubObject(New LiteralControl("0.00"))
        Return __ctrl
    End Function

    ''' <summary>
    ''' Non-insured total, starting at 0.00.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControllblNonInsured() As HtmlGenericControl
        Dim __ctrl As HtmlGenericControl = New HtmlGenericControl("label")
        Me.lblNonInsured = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ID = "lblNonInsured"
        CType(__ctrl, IAttributeAccessor).SetAttribute("class", "TotalAmount")
        Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
        __parser.AddParsedSubObject(New LiteralControl("0.00"))
        Return __ctrl
    End Function

    ''' <summary>
    ''' Patient-payable total, starting at 0.00 in the larger GTotalAmount class.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControllblGPatientPayable() As HtmlGenericControl
        Dim __ctrl As HtmlGenericControl = New HtmlGenericControl("label")
        Me.lblGPatientPayable = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ID = "lblGPatientPayable"
        CType(__ctrl, IAttributeAccessor).SetAttribute("class", "GTotalAmount")
        Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
        __parser.AddParsedSubObject(New LiteralControl("0.00"))
        Return __ctrl
    End Function

    ''' <summary>
    ''' Company credit total, starting at 0.00.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControllblGCoCredit() As HtmlGenericControl
        Dim __ctrl As HtmlGenericControl = New HtmlGenericControl("label")
        Me.lblGCoCredit = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ID = "lblGCoCredit"
        CType(__ctrl, IAttributeAccessor).SetAttribute("class", "TotalAmount")
        Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
        __parser.AddParsedSubObject(New LiteralControl("0.00"))
        Return __ctrl
    End Function

    ''' <summary>
    ''' Label in the top-up section, in a smaller 10px font and starting with whitespace only.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControltxttopcust() As HtmlGenericControl
        Dim __ctrl As HtmlGenericControl = New HtmlGenericControl("label")
        Me.txttopcust = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ID = "txttopcust"
        CType(__ctrl, IAttributeAccessor).SetAttribute("class", "GTotalAmount")
        CType(__ctrl, IAttributeAccessor).SetAttribute("style", "font-size: 10px")
        Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        "))
        Return __ctrl
    End Function

    ''' <summary>
    ''' Top-up deduction display, starting at 0.00.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControltxttopdeduct() As HtmlGenericControl
        Dim __ctrl As HtmlGenericControl = New HtmlGenericControl("label")
        Me.txttopdeduct = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ID = "txttopdeduct"
        CType(__ctrl, IAttributeAccessor).SetAttribute("class", "GTotalAmount")
        Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            0.00"))
        Return __ctrl
    End Function

    ''' <summary>
    ''' Top-up co-pay display, starting at 0.00.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControltxttopcopay() As HtmlGenericControl
        Dim __ctrl As HtmlGenericControl = New HtmlGenericControl("label")
        Me.txttopcopay = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ID = "txttopcopay"
        CType(__ctrl, IAttributeAccessor).SetAttribute("class", "GTotalAmount")
        Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            0.00"))
        Return __ctrl
    End Function

    ''' <summary>
    ''' Top-up tax display, starting at 0.00.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControltxttoptax() As HtmlGenericControl
        Dim __ctrl As HtmlGenericControl = New HtmlGenericControl("label")
        Me.txttoptax = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ID = "txttoptax"
        CType(__ctrl, IAttributeAccessor).SetAttribute("class", "GTotalAmount")
        Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            0.00"))
        Return __ctrl
    End Function

    ''' <summary>
    ''' Top-up credit amount display, starting at 0.00.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControltxttopcreditamnt() As HtmlGenericControl
        Dim __ctrl As HtmlGenericControl = New HtmlGenericControl("label")
        Me.txttopcreditamnt = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ID = "txttopcreditamnt"
        CType(__ctrl, IAttributeAccessor).SetAttribute("class", "GTotalAmount")
        Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            0.00"))
        Return __ctrl
    End Function

    ''' <summary>
    ''' Span that starts as 00000. The literal "Type: " follows it, and then optype.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlopno() As HtmlGenericControl
        Dim __ctrl As HtmlGenericControl = New HtmlGenericControl("span")
        Me.opno = __ctrl
        __ctrl.TemplateControl = Me
        CType(__ctrl, IAttributeAccessor).SetAttribute("class", "BillNo")
        __ctrl.ID = "opno"
        Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
        __parser.AddParsedSubObject(New LiteralControl("00000"))
        Return __ctrl
    End Function

    ''' <summary>
    ''' Span that starts as Cash, the text of the first choice in both drop-down lists.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControloptype() As HtmlGenericControl
        Dim __ctrl As HtmlGenericControl = New HtmlGenericControl("span")
        Me.optype = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ID = "optype"
        CType(__ctrl, IAttributeAccessor).SetAttribute("class", "BillNo")
        Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
        __parser.AddParsedSubObject(New LiteralControl("Cash"))
        Return __ctrl
    End Function

    ''' <summary>
    ''' Remarks entry. MaxLength 99 is rendered as maxlength, so the browser stops at 99 characters.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControltxtremarks() As HtmlInputText
        Dim __ctrl As HtmlInputText = New HtmlInputText()
        Me.txtremarks = __ctrl
        __ctrl.TemplateControl = Me
        CType(__ctrl, IAttributeAccessor).SetAttribute("type", "text")
        __ctrl.ID = "txtremarks"
        CType(__ctrl, IAttributeAccessor).SetAttribute("class", "Mandatory")
        __ctrl.MaxLength = 99
        __ctrl.Value = ""
        CType(__ctrl, IAttributeAccessor).SetAttribute("style", "width: 56%")
        Return __ctrl
    End Function

    ''' <summary>
    ''' Print button with access key P. Like the other action buttons it has type button, so client
    ''' script handles the click.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlbtnprint() As HtmlButton
        Dim __ctrl As HtmlButton = New HtmlButton()
        Me.btnprint = __ctrl
        __ctrl.TemplateControl = Me
        CType(__ctrl, IAttributeAccessor).SetAttribute("class", "NewButtonConsoleL SmallButtonConsole MT10")
        __ctrl.ID = "btnprint"
        CType(__ctrl, IAttributeAccessor).SetAttribute("type", "button")
        CType(__ctrl, IAttributeAccessor).SetAttribute("title", "Print")
        CType(__ctrl, IAttributeAccessor).SetAttribute("accesskey", "P")
        Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                <img src=""../img/print.png"" class=""ButtonImg"" />Print [Alt+P]" & vbCrLf & "                            "))
        Return __ctrl
    End Function

    ''' <summary>
    ''' Button titled Delete, with access key L. Its id is btnCancel, and code refers to it by that
    ''' id.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlbtnCancel() As HtmlButton
        Dim __ctrl As HtmlButton = New HtmlButton()
        Me.btnCancel = __ctrl
        __ctrl.TemplateControl = Me
        CType(__ctrl, IAttributeAccessor).SetAttribute("class", "NewButtonConsoleL SmallButtonConsole MT10")
        __ctrl.ID = "btnCancel"
        CType(__ctrl, IAttributeAccessor).SetAttribute("type", "button")
        CType(__ctrl, IAttributeAccessor).SetAttribute("title", "Delete")
        CType(__ctrl, IAttributeAccessor).SetAttribute("accesskey", "L")
        Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                <img src=""../img/minus.png"" class=""ButtonImg"" />Delete [Alt+L]" & vbCrLf & "                            "))
        Return __ctrl
    End Function

    ''' <summary>
    ''' Save button with access key S. It uses type button, so it is saved through client script
    ''' rather than a plain form submit.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlbtnSave() As HtmlButton
        Dim __ctrl As HtmlButton = New HtmlButton()
        Me.btnSave = __ctrl
        __ctrl.TemplateControl = Me
        CType(__ctrl, IAttributeAccessor).SetAttribute("class", "NewButtonConsoleL")
        __ctrl.ID = "btnSave"
        CType(__ctrl, IAttributeAccessor).SetAttribute("type", "button")
        CType(__ctrl, IAttributeAccessor).SetAttribute("title", "Save")
        CType(__ctrl, IAttributeAccessor).SetAttribute("style", "line-height: 22px;")
        CType(__ctrl, IAttributeAccessor).SetAttribute("accesskey", "S")
        Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                <img src=""../img/Save.png"" class=""ButtonImg"" />Save Bill [Alt+S]" & vbCrLf & "                            "))
        Return __ctrl
    End Function

    ''' <summary>
    ''' Close button with access key O. Its id starts with a capital B, and client script that looks
    ''' it up by id has to match that case.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlBtnClose() As HtmlButton
        Dim __ctrl As HtmlButton = New HtmlButton()
        Me.BtnClose = __ctrl
        __ctrl.TemplateControl = Me
        CType(__ctrl, IAttributeAccessor).SetAttribute("class", "NewButtonConsoleL SmallButtonConsole MT10")
        __ctrl.ID = "BtnClose"
        CType(__ctrl, IAttributeAccessor).SetAttribute("type", "button")
        CType(__ctrl, IAttributeAccessor).SetAttribute("title", "Close")
        CType(__ctrl, IAttributeAccessor).SetAttribute("accesskey", "O")
        Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                <img src=""../img/closeBtn.gif"" class=""ButtonImg"" />Close [Alt+O]" & vbCrLf & "                            "))
        Return __ctrl
    End Function

    ''' <summary>
    ''' Hidden input with an empty starting Value, placed after the action-button block closes.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlhdnisadv() As HtmlInputHidden
        Dim __ctrl As HtmlInputHidden = New HtmlInputHidden()
        Me.hdnisadv = __ctrl
        __ctrl.TemplateControl = Me
        CType(__ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        __ctrl.ID = "hdnisadv"
        __ctrl.Value = ""
        Return __ctrl
    End Function

    ''' <summary>
    ''' Reason entry. It is a server TextBox, so its posted value is read through Text. The client
    ''' function ValidAlphabet filters keypresses.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControltxtreason() As TextBox
        Dim __ctrl As TextBox = New TextBox()
        Me.txtreason = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "txtreason"
        CType(__ctrl, IAttributeAccessor).SetAttribute("class", "Mandatory")
        CType(__ctrl, IAttributeAccessor).SetAttribute("onkeypress", "return ValidAlphabet(event);")
        CType(__ctrl, IAttributeAccessor).SetAttribute("Style", "width: 85%;")
        Return __ctrl
    End Function

    ''' <summary>
    ''' Prompt item with only Text set. A ListItem without a Value reports its Text as Value, so
    ''' SelectedValue reads "--Select--" until other items are added and one of them is chosen.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control11() As ListItem
        Dim __ctrl As ListItem = New ListItem()
        __ctrl.Text = "--Select--"
        Return __ctrl
    End Function

    ''' <summary>
    ''' Adds the single prompt item. Any other authority entries have to be added by other code.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control10(ByVal __ctrl As ListItemCollection)
        __ctrl.Add(Me.__BuildControl__control11())
    End Sub

    ''' <summary>
    ''' Authority choice, sized as a percentage through Width. At build time it holds only the
    ''' prompt item.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlDdlAuthority() As DropDownList
        Dim __ctrl As DropDownList = New DropDownList()
        Me.DdlAuthority = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "DdlAuthority"
        CType(__ctrl, IAttributeAccessor).SetAttribute("class", "chooseCombo Mandatory")
        __ctrl.Width = New Unit(88.0R, UnitType.Percentage)
        Me.__BuildControl__control10(__ctrl.Items)
        Return __ctrl
    End Function

    ''' <summary>
    ''' Hidden Show button. The AsyncPostBackTrigger in __BuildControl__control19 names it, so its
    ''' ServerClick refreshes UpdatePanel1 asynchronously. display none means a user cannot click it
    ''' directly, so script has to activate it.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlbtnView() As HtmlInputButton
        Dim __ctrl As HtmlInputButton = New HtmlInputButton()
        Me.btnView = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ID = "btnView"
        CType(__ctrl, IAttributeAccessor).SetAttribute("type", "button")
        __ctrl.Value = "Show"
        CType(__ctrl, IAttributeAccessor).SetAttribute("style", "display: none;")
        Return __ctrl
    End Function

    ''' <summary>
    ''' Hidden button with the value "cancel", also display none. No trigger names it.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlbtncan() As HtmlInputButton
        Dim __ctrl As HtmlInputButton = New HtmlInputButton()
        Me.btncan = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ID = "btncan"
        CType(__ctrl, IAttributeAccessor).SetAttribute("type", "button")
        __ctrl.Value = "cancel"
        CType(__ctrl, IAttributeAccessor).SetAttribute("style", "display: none;")
        Return __ctrl
    End Function

    ''' <summary>
    ''' Refund date filter for the refund search row. MaxLength 10 matches the other date fields.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControltxtrfddate() As TextBox
        Dim __ctrl As TextBox = New TextBox()
        Me.txtrfddate = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "txtrfddate"
        CType(__ctrl, IAttributeAccessor).SetAttribute("Style", "width: 15%")
        __ctrl.MaxLength = 10
        __ctrl.Text = ""
        Return __ctrl
    End Function

    ''' <summary>
    ''' Refund number filter. It has the same six-character limit and NumbersOnly filter as
    ''' txtbillno.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControltxtrefund() As TextBox
        Dim __ctrl As TextBox = New TextBox()
        Me.txtrefund = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "txtrefund"
        CType(__ctrl, IAttributeAccessor).SetAttribute("Style", "width: 15%")
        __ctrl.MaxLength = 6
        CType(__ctrl, IAttributeAccessor).SetAttribute("onkeypress", "return NumbersOnly(event);")
        __ctrl.Text = ""
        Return __ctrl
    End Function

    ''' <summary>
    ''' Patient ID filter, limited to 10 characters, with keypresses filtered by ValidAlphabet.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControltxtpatient() As TextBox
        Dim __ctrl As TextBox = New TextBox()
        Me.txtpatient = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "txtpatient"
        CType(__ctrl, IAttributeAccessor).SetAttribute("Style", "margin-left: 0%; width: 15%")
        __ctrl.MaxLength = 10
        CType(__ctrl, IAttributeAccessor).SetAttribute("onkeypress", "return ValidAlphabet(event);")
        __ctrl.Text = ""
        Return __ctrl
    End Function

    ''' <summary>
    ''' Server Button that runs the refund search. Because it sits inside UpdatePanel1, a click
    ''' posts back asynchronously by default. The Autopostback attribute is written out as a plain
    ''' markup attribute.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlbtnshow() As Button
        Dim __ctrl As Button = New Button()
        Me.btnshow = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "btnshow"
        __ctrl.CssClass = "NewButton"
        CType(__ctrl, IAttributeAccessor).SetAttribute("Autopostback", "false")
        __ctrl.AccessKey = "H"
        __ctrl.Text = " Show [Alt+H]"
        __ctrl.ToolTip = "Search Refund "
        CType(__ctrl, IAttributeAccessor).SetAttribute("Style", "text-align: left; margin-left: 5%")
        Return __ctrl
    End Function

    ''' <summary>
    ''' Label cell of the summary print row.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control13() As HtmlTableCell
        Dim __ctrl As HtmlTableCell = New HtmlTableCell("td")
        Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
        __parser.AddParsedSubObject(New LiteralControl("Summary Print" & vbCrLf & "                                "))
        Return __ctrl
    End Function

    ''' <summary>
    ''' Action cell of the summary print row. Its markup is the resource slice at offset 0, length
    ''' 264, which ends at 264, where the next cell's slice begins.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control14() As HtmlTableCell
        Dim __ctrl As HtmlTableCell = New HtmlTableCell("td")
        __ctrl.Align = "center"
        __ctrl.VAlign = "middle"
        CType(__ctrl, IAttributeAccessor).SetAttribute("style", "cursor: pointer")
        Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
        __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(0, 264, True))
        Return __ctrl
    End Function

    ''' <summary>
    ''' Adds the label cell, then the action cell, so that they render left to right.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control12(ByVal __ctrl As HtmlTableCellCollection)
        __ctrl.Add(Me.__BuildControl__control13())
        __ctrl.Add(Me.__BuildControl__control14())
    End Sub

    ''' <summary>
    ''' Summary print row. It is a server row with an id, so server code can hide it with Visible
    ''' without touching the topup row.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControltrSum() As HtmlTableRow
        Dim __ctrl As HtmlTableRow = New HtmlTableRow()
        Me.trSum = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ID = "trSum"
        Me.__BuildControl__control12(__ctrl.Cells)
        Return __ctrl
    End Function

    ''' <summary>
    ''' Label cell of the topup detailed-print row.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control16() As HtmlTableCell
        Dim __ctrl As HtmlTableCell = New HtmlTableCell("td")
        Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
        __parser.AddParsedSubObject(New LiteralControl("Detailed Print(Topup)" & vbCrLf & "                                "))
        Return __ctrl
    End Function

    ''' <summary>
    ''' Action cell of the topup row. Its slice starts at 264 and is 267 long, so it ends at 531,
    ''' which is the start of the first slice used by __BuildControl__control3.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control17() As HtmlTableCell
        Dim __ctrl As HtmlTableCell = New HtmlTableCell("td")
        __ctrl.Align = "center"
        __ctrl.VAlign = "middle"
        CType(__ctrl, IAttributeAccessor).SetAttribute("style", "cursor: pointer")
        Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
        __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(264, 267, True))
        Return __ctrl
    End Function

    ''' <summary>
    ''' Adds the topup row's label cell, then its action cell.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control15(ByVal __ctrl As HtmlTableCellCollection)
        __ctrl.Add(Me.__BuildControl__control16())
        __ctrl.Add(Me.__BuildControl__control17())
    End Sub

    ''' <summary>
    ''' Topup print row. It is a separate server row, so it can be shown or hidden independently of
    ''' trSum.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControltrTopup() As HtmlTableRow
        Dim __ctrl As HtmlTableRow = New HtmlTableRow()
        Me.trTopup = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ID = "trTopup"
        Me.__BuildControl__control15(__ctrl.Cells)
        Return __ctrl
    End Function

    ''' <summary>
    ''' Content of UpdatePanel1, called when its template is instantiated. Each AddParsedSubObject
    ''' call appends one child, and the calls run in document order, so moving a call moves that
    ''' element in the rendered page. The resource slices supply the surrounding markup and do not
    ''' overlap.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control3(ByVal __ctrl As Control)
        Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                "))
        ' The first seven hidden inputs come before any visible markup, so they exist in the page
        ' before the form fields that follow.
        __parser.AddParsedSubObject(Me.__BuildControlhidOpdate())
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                "))
        __parser.AddParsedSubObject(Me.__BuildControlhidOpnKey())
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                "))
        __parser.AddParsedSubObject(Me.__BuildControlhidMode())
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                "))
        __parser.AddParsedSubObject(Me.__BuildControlhidDecimal())
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                "))
        __parser.AddParsedSubObject(Me.__BuildControlhidMhcGst())
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                "))
        __parser.AddParsedSubObject(Me.__BuildControlhidBilluser())
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                "))
        __parser.AddParsedSubObject(Me.__BuildControlhidDelright())
        ' Resource slices are used in sequence: this one starts at 531 and runs 1356 characters,
        ' so it ends at 1887, and that is exactly where the slice after hdnrefflag starts. Each
        ' later offset equals the previous offset plus its length.
        __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(531, 1356, True))
        __parser.AddParsedSubObject(Me.__BuildControltxtbillno())
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                "))
        __parser.AddParsedSubObject(Me.__BuildControlvscslno())
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                "))
        __parser.AddParsedSubObject(Me.__BuildControlhdnFinYear())
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                "))
        __parser.AddParsedSubObject(Me.__BuildControlhdnopcslno())
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                "))
        __parser.AddParsedSubObject(Me.__BuildControlhdnopno())
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                "))
        __parser.AddParsedSubObject(Me.__BuildControlhdncucode())
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                "))
        __parser.AddParsedSubObject(Me.__BuildControlhdnedit())
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                "))
        __parser.AddParsedSubObject(Me.__BuildControlhdnrocslno())
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                "))
        __parser.AddParsedSubObject(Me.__BuildControlhdnroccancel())
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                "))
        __parser.AddParsedSubObject(Me.__BuildControlhdnreason())
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                "))
        __parser.AddParsedSubObject(Me.__BuildControlhdnauthcode())
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                "))
        __parser.AddParsedSubObject(Me.__BuildControlhdnbillcount())
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                "))
        __parser.AddParsedSubObject(Me.__BuildControlhdnrefflag())
        ' Slice from 1887, 297 long, ending at 2184, where the next slice begins after
        ' txtbilldate.
        __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(1887, 297, True))
        __parser.AddParsedSubObject(Me.__BuildControltxtbilldate())
        __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(2184, 297, True))
        __parser.AddParsedSubObject(Me.__BuildControlddlBill())
        __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(2481, 277, True))
        __parser.AddParsedSubObject(Me.__BuildControlimgPhoto())
        __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(2758, 421, True))
        __parser.AddParsedSubObject(Me.__BuildControllblrefundno())
        __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(3179, 275, True))
        __parser.AddParsedSubObject(Me.__BuildControllblrefunddate())
        __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(3454, 275, True))
        __parser.AddParsedSubObject(Me.__BuildControlddlrefundtype())
        __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(3729, 379, True))
        __parser.AddParsedSubObject(Me.__BuildControllblpatientno())
        __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(4108, 373, True))
        __parser.AddParsedSubObject(Me.__BuildControlpt_salutation())
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                "))
        __parser.AddParsedSubObject(Me.__BuildControlptname())
        __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(4481, 286, True))
        __parser.AddParsedSubObject(Me.__BuildControlage())
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                "))
        __parser.AddParsedSubObject(Me.__BuildControlgender())
        __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(4767, 375, True))
        __parser.AddParsedSubObject(Me.__BuildControldoctor())
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                "))
        __parser.AddParsedSubObject(Me.__BuildControlhdndocode())
        __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(5142, 289, True))
        __parser.AddParsedSubObject(Me.__BuildControlcustomer())
        __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(5431, 378, True))
        __parser.AddParsedSubObject(Me.__BuildControlInsurance())
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                "))
        __parser.AddParsedSubObject(Me.__BuildControlhdninsslno())
        ' This literal closes the insurance table cell, so the three hidCopayded inputs render
        ' outside that cell.
        __parser.AddParsedSubObject(New LiteralControl("</td>" & vbCrLf & "                                            "))
        __parser.AddParsedSubObject(Me.__BuildControlhidCopaydedslno())
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            "))
        __parser.AddParsedSubObject(Me.__BuildControlhidCopaydedCucode())
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            "))
        __parser.AddParsedSubObject(Me.__BuildControlhidCopaydedCustname())
        __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(5809, 282, True))
        __parser.AddParsedSubObject(Me.__BuildControllblScheme())
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                "))
        __parser.AddParsedSubObject(Me.__BuildControlhdnsccode())
        __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(6091, 313, True))
        __parser.AddParsedSubObject(Me.__BuildControllblcancel())
        ' Opens BackScreenDiv hidden with display none. btnBack sits inside it and is shown only
        ' when script changes the style.
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                <br />" & vbCrLf & "                                <div id=""BackScreenDiv"" style=""width: 58%; float: left; height: 100px; margin-top: 3%; display: none;"">" & vbCrLf & "                                    "))
        __parser.AddParsedSubObject(Me.__BuildControlbtnBack())
        __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(6404, 1520, True))
        __parser.AddParsedSubObject(Me.__BuildControlbillno())
        ' Slice from 7924, 2051 long, which leads into the search and generate buttons.
        __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(7924, 2051, True))
        __parser.AddParsedSubObject(Me.__BuildControldivSearch())
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                "))
        __parser.AddParsedSubObject(Me.__BuildControlbtnGenBills())
        __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(9975, 882, True))
        __parser.AddParsedSubObject(Me.__BuildControllblGGrossAmt())
        __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(10857, 312, True))
        __parser.AddParsedSubObject(Me.__BuildControllblGDiscount())
        ' Literal that closes the discount cell and opens a narrow right-aligned cell for the
        ' discount percentage.
        __parser.AddParsedSubObject(New LiteralControl("</td>" & vbCrLf & "                                    <td class=""W10 TAR"">" & vbCrLf & "                                        "))
        __parser.AddParsedSubObject(Me.__BuildControllblGDiscPer())
        ' Literal markup that ends the discount row and opens the Net Amount row, where
        ' lblGNetAmount goes.
        __parser.AddParsedSubObject(New LiteralControl("</td>" & vbCrLf & "                                </tr>" & vbCrLf & "                                <tr>" & vbCrLf & "                                    <td class=""W60"">Net Amount</td>" & vbCrLf & "                                    <td class=""W30 TAR"">" & vbCrLf & "                                        "))
        __parser.AddParsedSubObject(Me.__BuildControllblGNetAmount())
        __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(11169, 371, True))
        ' The tax label and the hidden tax inputs that follow share one cell. The blank-line
        ' literals only separate groups in the markup.
        __parser.AddParsedSubObject(Me.__BuildControllblGTaxAmount())
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        "))
        __parser.AddParsedSubObject(Me.__BuildControlhidGTaxcr())
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        "))
        __parser.AddParsedSubObject(Me.__BuildControlhidGTaxch())
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf & "                                        "))
        __parser.AddParsedSubObject(Me.__BuildControlhidGTaxsplit1ch())
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        "))
        __parser.AddParsedSubObject(Me.__BuildControlhidGTaxsplit2ch())
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        "))
        __parser.AddParsedSubObject(Me.__BuildControlhidGTaxsplit1cr())
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        "))
        __parser.AddParsedSubObject(Me.__BuildControlhidGTaxsplit2cr())
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf & "                                        "))
        __parser.AddParsedSubObject(Me.__BuildControlhidNonInsuredTax())
        __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(11540, 359, True))
        __parser.AddParsedSubObject(Me.__BuildControllblGDeduct())
        __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(11899, 314, True))
        __parser.AddParsedSubObject(Me.__BuildControllblGCoPayment())
        __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(12213, 315, True))
        __parser.AddParsedSubObject(Me.__BuildControllblNonInsured())
        __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(12528, 322, True))
        __parser.AddParsedSubObject(Me.__BuildControllblGPatientPayable())
        __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(12850, 320, True))
        __parser.AddParsedSubObject(Me.__BuildControllblGCoCredit())
        __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(13170, 646, True))
        __parser.AddParsedSubObject(Me.__BuildControltxttopcust())
        __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(13816, 346, True))
        __parser.AddParsedSubObject(Me.__BuildControltxttopdeduct())
        __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(14162, 410, True))
        __parser.AddParsedSubObject(Me.__BuildControltxttopcopay())
        __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(14572, 403, True))
        __parser.AddParsedSubObject(Me.__BuildControltxttoptax())
        __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(14975, 412, True))
        __parser.AddParsedSubObject(Me.__BuildControltxttopcreditamnt())
        __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(15387, 734, True))
        __parser.AddParsedSubObject(Me.__BuildControlopno())
        ' The fixed text "Type: " sits between the opno and optype spans.
        __parser.AddParsedSubObject(New LiteralControl("Type: "))
        __parser.AddParsedSubObject(Me.__BuildControloptype())
        ' The largest slice in the tree, from 16121, 8958 long, ending at 25079, where the slice
        ' after txtremarks starts.
        __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(16121, 8958, True))
        __parser.AddParsedSubObject(Me.__BuildControltxtremarks())
        __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(25079, 364, True))
        __parser.AddParsedSubObject(Me.__BuildControlbtnprint())
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            "))
        __parser.AddParsedSubObject(Me.__BuildControlbtnCancel())
        __parser.AddParsedSubObject(New LiteralControl("                            " & vbCrLf & "                            "))
        __parser.AddParsedSubObject(Me.__BuildControlbtnSave())
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            "))
        __parser.AddParsedSubObject(Me.__BuildControlBtnClose())
        ' Literal that closes the action-button container and the outer div before hdnisadv.
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        </div>" & vbCrLf & vbCrLf & vbCrLf & "                    </div>" & vbCrLf & vbCrLf & "                    "))
        __parser.AddParsedSubObject(Me.__BuildControlhdnisadv())
        __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(25443, 1732, True))
        __parser.AddParsedSubObject(Me.__BuildControltxtreason())
        __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(27175, 286, True))
        __parser.AddParsedSubObject(Me.__BuildControlDdlAuthority())
        ' Closes the reason and authority table and its div, then continues with the two hidden
        ' buttons.
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                </td>" & vbCrLf & vbCrLf & "                            </tr>" & vbCrLf & "                        </table>" & vbCrLf & vbCrLf & "                    </div>" & vbCrLf & "                    "))
        __parser.AddParsedSubObject(Me.__BuildControlbtnView())
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
        __parser.AddParsedSubObject(Me.__BuildControlbtncan())
        ' Slice from 27461, 558 long, which opens the refund search row that holds txtrfddate,
        ' txtrefund and txtpatient.
        __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(27461, 558, True))
        __parser.AddParsedSubObject(Me.__BuildControltxtrfddate())
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            <label style=""margin-left: 2%;"">Refund #</label>" & vbCrLf & "                            "))
        __parser.AddParsedSubObject(Me.__BuildControltxtrefund())
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            <label style=""margin-left: 2%;"" >Patient ID</label>" & vbCrLf & "                            "))
        __parser.AddParsedSubObject(Me.__BuildControltxtpatient())
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            "))
        __parser.AddParsedSubObject(Me.__BuildControlbtnshow())
        ' Slice from 28019, 848 long, which leads into the print-options table rows.
        __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(28019, 848, True))
        __parser.AddParsedSubObject(Me.__BuildControltrSum())
        __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(28867, 550, True))
        __parser.AddParsedSubObject(Me.__BuildControltrTopup())
        ' Closes the print-options table and its container. This is the last child of
        ' UpdatePanel1.
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        </table>" & vbCrLf & "                    </div>" & vbCrLf & "            "))
    End Sub

    ''' <summary>
    ''' Names btnView by its id string and its ServerClick event. The id is resolved at run time, so
    ''' renaming btnView without updating this string breaks the trigger.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control19() As AsyncPostBackTrigger
        Dim __ctrl As AsyncPostBackTrigger = New AsyncPostBackTrigger()
        __ctrl.ControlID = "btnView"
        __ctrl.EventName = "ServerClick"
        Return __ctrl
    End Function

    ''' <summary>
    ''' Adds the single trigger, so btnView's ServerClick becomes an asynchronous postback for
    ''' UpdatePanel1.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control18(ByVal __ctrl As UpdatePanelTriggerCollection)
        __ctrl.Add(Me.__BuildControl__control19())
    End Sub

    ''' <summary>
    ''' Main update panel. No UpdateMode is set, so with the default of Always it re-renders on
    ''' every asynchronous postback on the page, including ones that start from popupdate.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlUpdatePanel1() As UpdatePanel
        Dim __ctrl As UpdatePanel = New UpdatePanel()
        Me.UpdatePanel1 = __ctrl
        ' The content is supplied as a template delegate, so __BuildControl__control3 runs when
        ' the panel instantiates its template, not at this line.
        __ctrl.ContentTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control3))
        __ctrl.ID = "UpdatePanel1"
        Me.__BuildControl__control18(__ctrl.Triggers)
        Return __ctrl
    End Function

    ''' <summary>
    ''' Patient refundable amount box. readonly stops editing but still posts the value, unlike the
    ''' disabled settlement fields below, whose values are not posted.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControltxtpatpayPOP() As HtmlInputText
        Dim __ctrl As HtmlInputText = New HtmlInputText()
        Me.txtpatpayPOP = __ctrl
        __ctrl.TemplateControl = Me
        CType(__ctrl, IAttributeAccessor).SetAttribute("type", "text")
        __ctrl.ID = "txtpatpayPOP"
        CType(__ctrl, IAttributeAccessor).SetAttribute("readonly", "readonly")
        CType(__ctrl, IAttributeAccessor).SetAttribute("style", "text-align: right; width: 30%")
        CType(__ctrl, IAttributeAccessor).SetAttribute("class", "txtreadonly Dtxt")
        Return __ctrl
    End Function

    ''' <summary>
    ''' Cash amount entry in the popup, with keypresses filtered by NumbersOnly.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControltxtcashPOP() As HtmlInputText
        Dim __ctrl As HtmlInputText = New HtmlInputText()
        Me.txtcashPOP = __ctrl
        __ctrl.TemplateControl = Me
        CType(__ctrl, IAttributeAccessor).SetAttribute("type", "text")
        __ctrl.ID = "txtcashPOP"
        CType(__ctrl, IAttributeAccessor).SetAttribute("onkeypress", "return NumbersOnly(event);")
        CType(__ctrl, IAttributeAccessor).SetAttribute("class", "Dtxt")
        CType(__ctrl, IAttributeAccessor).SetAttribute("style", "text-align: right")
        Return __ctrl
    End Function

    ''' <summary>
    ''' Cheque amount entry in the popup, filtered the same way as the cash entry.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControltxtcheqPOP() As HtmlInputText
        Dim __ctrl As HtmlInputText = New HtmlInputText()
        Me.txtcheqPOP = __ctrl
        __ctrl.TemplateControl = Me
        CType(__ctrl, IAttributeAccessor).SetAttribute("type", "text")
        __ctrl.ID = "txtcheqPOP"
        CType(__ctrl, IAttributeAccessor).SetAttribute("onkeypress", "return NumbersOnly(event);")
        CType(__ctrl, IAttributeAccessor).SetAttribute("class", "Dtxt")
        CType(__ctrl, IAttributeAccessor).SetAttribute("style", "text-align: right")
        Return __ctrl
    End Function

    ''' <summary>
    ''' Credit amount entry in the popup, filtered like the other two amount boxes.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControltxtcreditPOP() As HtmlInputText
        Dim __ctrl As HtmlInputText = New HtmlInputText()
        Me.txtcreditPOP = __ctrl
        __ctrl.TemplateControl = Me
        CType(__ctrl, IAttributeAccessor).SetAttribute("type", "text")
        __ctrl.ID = "txtcreditPOP"
        CType(__ctrl, IAttributeAccessor).SetAttribute("onkeypress", "return NumbersOnly(event);")
        CType(__ctrl, IAttributeAccessor).SetAttribute("class", "Dtxt")
        CType(__ctrl, IAttributeAccessor).SetAttribute("style", "text-align: right")
        Return __ctrl
    End Function

    ''' <summary>
    ''' Disabled cash settlement box. Disabled inputs are not posted, so its value is for display
    ''' only unless script enables it.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControltxtcashsettle() As HtmlInputText
        Dim __ctrl As HtmlInputText = New HtmlInputText()
        Me.txtcashsettle = __ctrl
        __ctrl.TemplateControl = Me
        CType(__ctrl, IAttributeAccessor).SetAttribute("type", "text")
        __ctrl.ID = "txtcashsettle"
        __ctrl.Disabled = True
        CType(__ctrl, IAttributeAccessor).SetAttribute("style", "text-align: right")
        Return __ctrl
    End Function

    ''' <summary>
    ''' Cheque or DD number, limited to 20 characters. It starts disabled, so script has to enable
    ''' it before it is posted.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControltxtchqnoPOP() As HtmlInputText
        Dim __ctrl As HtmlInputText = New HtmlInputText()
        Me.txtchqnoPOP = __ctrl
        __ctrl.TemplateControl = Me
        CType(__ctrl, IAttributeAccessor).SetAttribute("type", "text")
        __ctrl.ID = "txtchqnoPOP"
        __ctrl.Disabled = True
        CType(__ctrl, IAttributeAccessor).SetAttribute("onkeypress", "return NumbersOnly(event);")
        CType(__ctrl, IAttributeAccessor).SetAttribute("class", " Mandatory")
        __ctrl.MaxLength = 20
        Return __ctrl
    End Function

    ''' <summary>
    ''' Card number, limited to 30 characters. It starts disabled.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlcardnoPOP() As HtmlInputText
        Dim __ctrl As HtmlInputText = New HtmlInputText()
        Me.cardnoPOP = __ctrl
        __ctrl.TemplateControl = Me
        CType(__ctrl, IAttributeAccessor).SetAttribute("type", "text")
        __ctrl.ID = "cardnoPOP"
        __ctrl.Disabled = True
        CType(__ctrl, IAttributeAccessor).SetAttribute("onkeypress", "return NumbersOnly(event);")
        __ctrl.MaxLength = 30
        Return __ctrl
    End Function

    ''' <summary>
    ''' Total settlement box. It is disabled, so it is shown but not posted.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControltxttotalsettle() As HtmlInputText
        Dim __ctrl As HtmlInputText = New HtmlInputText()
        Me.txttotalsettle = __ctrl
        __ctrl.TemplateControl = Me
        CType(__ctrl, IAttributeAccessor).SetAttribute("type", "text")
        __ctrl.ID = "txttotalsettle"
        __ctrl.Disabled = True
        CType(__ctrl, IAttributeAccessor).SetAttribute("style", "text-align: right")
        Return __ctrl
    End Function

    ''' <summary>
    ''' Cheque date. On focus it opens NewCal with its own id and the ddmmyyyy pattern, so the id
    ''' string passed to NewCal must stay equal to this control's id.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControltxtchqdatePOP() As HtmlInputText
        Dim __ctrl As HtmlInputText = New HtmlInputText()
        Me.txtchqdatePOP = __ctrl
        __ctrl.TemplateControl = Me
        CType(__ctrl, IAttributeAccessor).SetAttribute("type", "text")
        __ctrl.ID = "txtchqdatePOP"
        __ctrl.Disabled = True
        CType(__ctrl, IAttributeAccessor).SetAttribute("class", " Mandatory")
        CType(__ctrl, IAttributeAccessor).SetAttribute("onfocus", "javascript:NewCal('txtchqdatePOP','ddmmyyyy')")
        Return __ctrl
    End Function

    ''' <summary>
    ''' Card holder name, limited to 30 characters. It starts disabled.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControltxtcardnmPOP() As HtmlInputText
        Dim __ctrl As HtmlInputText = New HtmlInputText()
        Me.txtcardnmPOP = __ctrl
        __ctrl.TemplateControl = Me
        CType(__ctrl, IAttributeAccessor).SetAttribute("type", "text")
        __ctrl.ID = "txtcardnmPOP"
        __ctrl.Disabled = True
        __ctrl.MaxLength = 30
        Return __ctrl
    End Function

    ''' <summary>
    ''' Return Amount caption. It is a server label, so code can hide or reword it.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControllblretnamt() As HtmlGenericControl
        Dim __ctrl As HtmlGenericControl = New HtmlGenericControl("label")
        Me.lblretnamt = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ID = "lblretnamt"
        Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        Return Amount"))
        Return __ctrl
    End Function

    ''' <summary>
    ''' Return amount box. It is disabled, so it is not posted.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControltxtreturnamt() As HtmlInputText
        Dim __ctrl As HtmlInputText = New HtmlInputText()
        Me.txtreturnamt = __ctrl
        __ctrl.TemplateControl = Me
        CType(__ctrl, IAttributeAccessor).SetAttribute("type", "text")
        __ctrl.ID = "txtreturnamt"
        __ctrl.Disabled = True
        CType(__ctrl, IAttributeAccessor).SetAttribute("style", "text-align: right")
        Return __ctrl
    End Function

    ''' <summary>
    ''' Account number, limited to 20 characters. It starts disabled.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControltxtaccnoPOP() As HtmlInputText
        Dim __ctrl As HtmlInputText = New HtmlInputText()
        Me.txtaccnoPOP = __ctrl
        __ctrl.TemplateControl = Me
        CType(__ctrl, IAttributeAccessor).SetAttribute("type", "text")
        __ctrl.ID = "txtaccnoPOP"
        __ctrl.Disabled = True
        __ctrl.MaxLength = 20
        Return __ctrl
    End Function

    ''' <summary>
    ''' Expiry date. It opens NewCal on focus in the same way as txtchqdatePOP, using its own id.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControltxtexpdatePOP() As HtmlInputText
        Dim __ctrl As HtmlInputText = New HtmlInputText()
        Me.txtexpdatePOP = __ctrl
        __ctrl.TemplateControl = Me
        CType(__ctrl, IAttributeAccessor).SetAttribute("type", "text")
        __ctrl.ID = "txtexpdatePOP"
        __ctrl.Disabled = True
        CType(__ctrl, IAttributeAccessor).SetAttribute("onfocus", "javascript:NewCal('txtexpdatePOP','ddmmyyyy')")
        Return __ctrl
    End Function

    ''' <summary>
    ''' Bank name, limited to 30 characters. It starts disabled.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControltxtbanknmPOP() As HtmlInputText
        Dim __ctrl As HtmlInputText = New HtmlInputText()
        Me.txtbanknmPOP = __ctrl
        __ctrl.TemplateControl = Me
        CType(__ctrl, IAttributeAccessor).SetAttribute("type", "text")
        __ctrl.ID = "txtbanknmPOP"
        __ctrl.Disabled = True
        __ctrl.MaxLength = 30
        Return __ctrl
    End Function

    ''' <summary>
    ''' Authorisation code, limited to 30 characters. It starts disabled.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControltxtauthcodePOP() As HtmlInputText
        Dim __ctrl As HtmlInputText = New HtmlInputText()
        Me.txtauthcodePOP = __ctrl
        __ctrl.TemplateControl = Me
        CType(__ctrl, IAttributeAccessor).SetAttribute("type", "text")
        __ctrl.ID = "txtauthcodePOP"
        __ctrl.Disabled = True
        __ctrl.MaxLength = 30
        Return __ctrl
    End Function

    ''' <summary>
    ''' Swipe choice that has no items at build time and starts disabled, so other code has to fill
    ''' and enable it.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlddlSwipePOP() As DropDownList
        Dim __ctrl As DropDownList = New DropDownList()
        Me.ddlSwipePOP = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "ddlSwipePOP"
        __ctrl.Enabled = False
        __ctrl.Width = New Unit(98.0R, UnitType.Percentage)
        Return __ctrl
    End Function

    ''' <summary>
    ''' OK button of the payment popup. Its type is button, so closing or confirming the popup is
    ''' left to script.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlbtnok() As HtmlButton
        Dim __ctrl As HtmlButton = New HtmlButton()
        Me.btnok = __ctrl
        __ctrl.TemplateControl = Me
        CType(__ctrl, IAttributeAccessor).SetAttribute("class", "NewButtonConsoleS AddButtonConsole")
        __ctrl.ID = "btnok"
        CType(__ctrl, IAttributeAccessor).SetAttribute("type", "button")
        CType(__ctrl, IAttributeAccessor).SetAttribute("title", "OK")
        CType(__ctrl, IAttributeAccessor).SetAttribute("style", "width: 20%; margin-left: 40%;")
        Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            OK" & vbCrLf & "                        "))
        Return __ctrl
    End Function

    ''' <summary>
    ''' Content of popupdate. It lays out the payment popup as a table: amount entries first, then
    ''' settlement, cheque, card and bank details, then the OK button. Because the children are
    ''' appended in order, each input lands in the cell that the literal before it opens.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control20(ByVal __ctrl As Control)
        Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    Patient Refundable :" & vbCrLf & "                "))
        __parser.AddParsedSubObject(Me.__BuildControltxtpatpayPOP())
        __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(29417, 881, True))
        __parser.AddParsedSubObject(Me.__BuildControltxtcashPOP())
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                </td>" & vbCrLf & "                                <td></td>" & vbCrLf & "                                <td>" & vbCrLf & "                                    "))
        __parser.AddParsedSubObject(Me.__BuildControltxtcheqPOP())
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                </td>" & vbCrLf & "                                <td></td>" & vbCrLf & "                                <td>" & vbCrLf & "                                    "))
        __parser.AddParsedSubObject(Me.__BuildControltxtcreditPOP())
        __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(30298, 273, True))
        __parser.AddParsedSubObject(Me.__BuildControltxtcashsettle())
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                </td>" & vbCrLf & "                                <td>Cheque/DD No." & vbCrLf & "                                </td>" & vbCrLf & "                                <td>" & vbCrLf & "                                    "))
        __parser.AddParsedSubObject(Me.__BuildControltxtchqnoPOP())
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                </td>" & vbCrLf & "                                <td>Card No." & vbCrLf & "                                </td>" & vbCrLf & "                                <td>" & vbCrLf & "                                    "))
        __parser.AddParsedSubObject(Me.__BuildControlcardnoPOP())
        __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(30571, 274, True))
        __parser.AddParsedSubObject(Me.__BuildControltxttotalsettle())
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                </td>" & vbCrLf & "                                <td>Date" & vbCrLf & "                                </td>" & vbCrLf & "                                <td>" & vbCrLf & "                                    "))
        __parser.AddParsedSubObject(Me.__BuildControltxtchqdatePOP())
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                </td>" & vbCrLf & "                                <td>Name" & vbCrLf & "                                </td>" & vbCrLf & "                                <td>" & vbCrLf & "                                    "))
        __parser.AddParsedSubObject(Me.__BuildControltxtcardnmPOP())
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                </td>" & vbCrLf & "                            </tr>" & vbCrLf & "                            <tr>" & vbCrLf & "                                <td>" & vbCrLf & "                                    "))
        __parser.AddParsedSubObject(Me.__BuildControllblretnamt())
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                </td>" & vbCrLf & "                                <td>" & vbCrLf & "                                    "))
        __parser.AddParsedSubObject(Me.__BuildControltxtreturnamt())
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                </td>" & vbCrLf & "                                <td>Account No." & vbCrLf & "                                </td>" & vbCrLf & "                                <td>" & vbCrLf & "                                    "))
        __parser.AddParsedSubObject(Me.__BuildControltxtaccnoPOP())
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                </td>" & vbCrLf & "                                <td>Expiry Date" & vbCrLf & "                                </td>" & vbCrLf & "                                <td>" & vbCrLf & "                                    "))
        __parser.AddParsedSubObject(Me.__BuildControltxtexpdatePOP())
        __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(30845, 351, True))
        __parser.AddParsedSubObject(Me.__BuildControltxtbanknmPOP())
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                </td>" & vbCrLf & "                                <td>Auth. Code" & vbCrLf & "                                </td>" & vbCrLf & "                                <td>" & vbCrLf & "                                    "))
        __parser.AddParsedSubObject(Me.__BuildControltxtauthcodePOP())
        __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(31196, 446, True))
        __parser.AddParsedSubObject(Me.__BuildControlddlSwipePOP())
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                </td>" & vbCrLf & "                            </tr>" & vbCrLf & "                        </tbody>" & vbCrLf & "                    </table>" & vbCrLf & "                    <div align=""center"" style=""margin-top: 10px;"">" & vbCrLf & "                        "))
        __parser.AddParsedSubObject(Me.__BuildControlbtnok())
        ' hdnHideBillDetails is plain markup inside a literal, not a server control, so server
        ' code cannot read or set it; only client script and the posted form see it.
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        <div class=""Clear"">" & vbCrLf & "                        </div>" & vbCrLf & "                    </div>" & vbCrLf & "                    <input type=""hidden"" id=""hdnHideBillDetails"" value=""N"" />" & vbCrLf & "                "))
    End Sub

    ''' <summary>
    ''' Popup update panel. It sets no triggers of its own, so with the default UpdateMode it
    ''' re-renders with every asynchronous postback on the page.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlpopupdate() As UpdatePanel
        Dim __ctrl As UpdatePanel = New UpdatePanel()
        Me.popupdate = __ctrl
        __ctrl.ContentTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control20))
        __ctrl.ID = "popupdate"
        Return __ctrl
    End Function

    ''' <summary>
    ''' Single server form that holds everything. The ScriptManager comes first, then the progress
    ''' banner, UpdatePanel1, and popupdate wrapped in the divpaymode div.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlform1() As HtmlForm
        Dim __ctrl As HtmlForm = New HtmlForm()
        Me.form1 = __ctrl
        __ctrl.ID = "form1"
        Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        "))
        __parser.AddParsedSubObject(Me.__BuildControlScriptManager1())
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf & "        "))
        __parser.AddParsedSubObject(Me.__BuildControldivLoadMessage())
        ' LoadingImage and divMessage are plain divs that start hidden. They are not server
        ' controls, so only client script can show them or fill them.
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        <div id=""LoadingImage"" style=""display: none"">" & vbCrLf & "            <img src=""../img/ILoad.GIF"" alt=""Loading..."" />             " & vbCrLf & "        </div>" & vbCrLf & "        <div id=""divMessage"" class=""divNormalMessage"" style=""display: none"">" & vbCrLf & "        </div>" & vbCrLf & "        "))
        __parser.AddParsedSubObject(Me.__BuildControlUpdatePanel1())
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        " & vbCrLf & "        <div title=""Payment Mode"" id=""divpaymode"" style=""background-color:White;"">" & vbCrLf & "            "))
        __parser.AddParsedSubObject(Me.__BuildControlpopupdate())
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        </div>" & vbCrLf & "        " & vbCrLf & "    "))
        Return __ctrl
    End Function

    ''' <summary>
    ''' Builds the tree for the page passed in. InitializeCulture runs first, so any culture it sets
    ''' is in place before controls are created.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Sub __BuildControlTree(ByVal __ctrl As op_consolidaterefund_aspx)
        Me.InitializeCulture()
        Dim __form As HtmlForm = Me.__BuildControlform1()
        Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
        ' The form is the page's only parsed child. __Render__control1 relies on that when it
        ' renders Controls(0).
        __parser.AddParsedSubObject(__form)
        ' Replaces default child rendering with __Render__control1, so the page's own markup and
        ' script are written around the form.
        __ctrl.SetRenderMethodDelegate(New RenderMethod(AddressOf Me.__Render__control1))
    End Sub

    ''' <summary>
    ''' Writes the full document. Resource slices carry the static markup and script, and session
    ''' values and one request value are inserted between them. The first offset, 31642, is where
    ''' the control tree's last slice ends: 31196 plus 446. The offsets then continue in sequence,
    ''' for example 31642 plus 15642 gives 47284.
    ''' </summary>
    Private Sub __Render__control1(ByVal __w As HtmlTextWriter, ByVal parameterContainer As Control)
        Me.WriteUTF8ResourceString(__w, 31642, 15642, True)
        ' Session values are written as their string form inside a quoted script literal that the
        ' slice before them opens. If the session entry is missing, Write receives Nothing and
        ' writes nothing.
        __w.Write(Session("BLCode"))
        Me.WriteUTF8ResourceString(__w, 47284, 56934, True)
        __w.Write(Session("OpCounter"))
        ' This literal closes the preceding push, marked CN_CODE, and opens a consolref.push for
        ' the user code.
        __w.Write("'); //CN_CODE" & vbCrLf & "            consolref.push('")
        __w.Write(Session("UserCode"))
        Me.WriteUTF8ResourceString(__w, 104218, 673, True)
        __w.Write(Session("BLCode"))
        Me.WriteUTF8ResourceString(__w, 104891, 908, True)
        __w.Write(Session("HoCode"))
        Me.WriteUTF8ResourceString(__w, 105799, 3183, True)
        __w.Write(Session("UserCode"))
        ' Builds the applog entries. hdnreason and hdnauthcode are read by id when the script runs
        ' in the browser, so they hold what the user entered, not their values at render time.
        __w.Write("'); //US_CODE" & vbCrLf & "        applog.push($(""#hdnreason"").val().replace("","",""$*$"")); //APC_REASON" & vbCrLf & "        applog.push($(""#hdnauthcode"").val()); //DA_CODE" & vbCrLf & "        applog.push('")
        __w.Write(Session("UserCode"))
        __w.Write("'); //CREATED_US_CODE" & vbCrLf & "            applog.push('")
        __w.Write(Session("HoCode"))
        Me.WriteUTF8ResourceString(__w, 108982, 2312, True)
        __w.Write(Session("BLCode"))
        ' Fills paramData from the selected refund type option, C or R, and from the vscslno and
        ' hdnopcslno hidden inputs, then starts the mhcode string that the next Write completes.
        __w.Write("'" & vbCrLf & "                paramData.refundtype = $('#ddlrefundtype option:selected').val();" & vbCrLf & "                paramData.visitslno = $(""#vscslno"").val();" & vbCrLf & "                paramData.opcslno = $(""#hdnopcslno"").val();" & vbCrLf & "                paramData.mhcode = '")
        __w.Write(Session("HoCode"))
        Me.WriteUTF8ResourceString(__w, 111294, 638, True)
        ' Request("from") is JavaScript-string-encoded before it is placed in script, so a quote
        ' in it, as in from=a'b, is written as an escape sequence and cannot end the surrounding
        ' string. A missing value is written as the empty string.
        __w.Write(System.Web.HttpUtility.JavaScriptStringEncode(Request("from")))
        Me.WriteUTF8ResourceString(__w, 111932, 35126, True)
        ' Renders the form, the page's only child, after the script and head markup, so the form
        ' ends up inside the body that the resource slices open.
        parameterContainer.Controls(0).RenderControl(__w)
        ' Closes body and html after the form. Nothing else follows the form.
        __w.Write(vbCrLf & "</body>" & vbCrLf & "</html>" & vbCrLf)
    End Sub

    ''' <summary>
    ''' Runs before the page life cycle. The string resource pointer has to be set before the tree
    ''' is built, because CreateResourceBasedLiteralControl reads from it while the controls are
    ''' created.
    ''' </summary>
    <DebuggerNonUserCode()>
    Protected Overrides Sub FrameworkInitialize()
        MyBase.FrameworkInitialize()
        Me.SetStringResourcePointer(__stringResource, 0)
        Me.__BuildControlTree(Me)
        ' Ties this instance to the markup file and code file cached in __fileDependencies.
        Me.AddWrappedFileDependencies(__fileDependencies)
        ' Marks the request collections for validation. Input that the platform considers
        ' potentially dangerous then raises an exception when the form, query string or cookies
        ' are first read, for example by Request("from") during rendering.
        Me.Request.ValidateInput()
    End Sub

    ''' <summary>
    ''' Returns a fixed value that the framework uses to identify this page type.
    ''' </summary>
    <DebuggerNonUserCode()>
    Public Overrides Function GetTypeHashCode() As Integer
        Return -1387495887
    End Function

    ''' <summary>
    ''' Passes the request straight to the base Page processing, which runs the whole life cycle,
    ''' including FrameworkInitialize and rendering.
    ''' </summary>
    <DebuggerNonUserCode()>
    Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
        MyBase.ProcessRequest(context)
    End Sub
End Class
End Namespace
