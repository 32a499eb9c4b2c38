' Builds the control tree for a theatre page that registers a new patient: an HTML head with a
' title and stylesheet links, and a form holding a script manager, a progress message and an
' update panel. The update panel contains the patient entry fields, a hidden popup with a repeater
' listing matching patient rows, and the action buttons. The constructor sets the page path and,
' on the first instance only, loads the shared string resource and file dependencies.
' FrameworkInitialize then builds the tree top-down: each __BuildControl method creates and
' configures one control, stores it in the page member of the same name where there is one, and
' returns it so that its parent can add it in document order. Static markup between controls comes
' from inline literals or from slices of the shared string resource, each slice starting where the
' previous one ends. Repeater rows get their values in DataBinding handlers that read PT_NO,
' PTC_PTNAME, PTD_DOB, GENDER and PTC_PRADD1 from each data item.
Imports System.Globalization
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls

Namespace ASP
''' <summary>
''' Page type served for this URL. It takes the page's logic from
''' PharmacyStore_TheatreNewPatientRegistration, and because it implements IRequiresSessionState,
''' each request gets read-write session state.
''' </summary>
<System.Runtime.CompilerServices.CompilerGlobalScope()> _
Public Class theatre_theatrenewpatientregistration_aspx
    Inherits Global.PharmacyStore_TheatreNewPatientRegistration
    Implements System.Web.SessionState.IRequiresSessionState

    ''' <summary>
    ''' Turns true once the first instance has filled the two shared fields below. Later instances
    ''' skip that work and reuse the same objects.
    ''' </summary>
    Private Shared __initialized As Boolean
    ''' <summary>
    ''' Every resource-based literal on the page reads its text from this object by offset and
    ''' length. FrameworkInitialize must hand it to the page before any such literal is created.
    ''' </summary>
    Private Shared __stringResource As Object
    ''' <summary>
    ''' Wrapped list of the page's markup file and code file. Each instance adds it to itself in
    ''' FrameworkInitialize so that the framework links the page to those two files.
    ''' </summary>
    Private Shared __fileDependencies As Object

    <DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        ' App-relative location of the page. The framework resolves the page's relative URLs, such
        ' as ../Img/favicon.ico, against it, so it is set before anything else.
        Me.AppRelativeVirtualPath = "~/Theatre/TheatreNewPatientRegistration.aspx"
        ' Runs on the first construction only. The flag is set last, so it becomes true only after
        ' both shared fields hold their values.
        If Not __initialized Then
            __stringResource = Me.ReadStringResource()
            ' New String(1) allocates two slots, at indexes 0 and 1: one for the markup file and
            ' one for its code file.
            Dim dependencies As String() = New String(1) {}
            dependencies(0) = "~/Theatre/TheatreNewPatientRegistration.aspx"
            dependencies(1) = "~/Theatre/TheatreNewPatientRegistration.aspx.vb"
            __fileDependencies = GetWrappedFileDependencies(dependencies)
            __initialized = True
        End If
        ' ScriptTimeout is measured in seconds, so 30,000,000 is about 347 days (30,000,000 /
        ' 86,400). It is set on every construction, not only the first.
        Me.Server.ScriptTimeout = 30000000
    End Sub

    Protected Overrides ReadOnly Property SupportAutoEvents() As Boolean
        Get
            ' False turns off automatic event wiring. Handlers named after page events are not
            ' hooked up by name, so any page handler has to be attached explicitly.
            Return False
        End Get
    End Property

    ''' <summary>
    ''' The title gets a single literal child, so its text is exactly what is passed here.
    ''' </summary>
    <DebuggerNonUserCode()> _
    Private Function __BuildControl__control3() As HtmlTitle
        Dim titleControl As HtmlTitle = New HtmlTitle()
        Dim parser As IParserAccessor = titleControl
        parser.AddParsedSubObject(New LiteralControl("New Registration"))
        Return titleControl
    End Function

    ''' <summary>
    ''' HtmlLink has a property only for Href, so rel goes through the attribute accessor, as it
    ''' does in every link below.
    ''' </summary>
    <DebuggerNonUserCode()> _
    Private Function __BuildControl__control4() As HtmlLink
        Dim link As HtmlLink = New HtmlLink()
        CType(link, IAttributeAccessor).SetAttribute("rel", "shortcut icon")
        link.Href = "../Img/favicon.ico"
        Return link
    End Function

    ''' <summary>
    ''' The stylesheet links from here through control12 are added to the head in order, control5
    ''' first and control12 last. On equal selectors a later sheet overrides an earlier one, so
    ''' reordering these links can change how the page looks.
    ''' </summary>
    <DebuggerNonUserCode()> _
    Private Function __BuildControl__control5() As HtmlLink
        Dim link As HtmlLink = New HtmlLink()
        link.Href = "../css/EMRStyle.css"
        CType(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
        CType(link, IAttributeAccessor).SetAttribute("type", "text/css")
        Return link
    End Function

    <DebuggerNonUserCode()> _
    Private Function __BuildControl__control6() As HtmlLink
        Dim link As HtmlLink = New HtmlLink()
        link.Href = "../CSS/EMRPatientRecord.css"
        CType(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
        CType(link, IAttributeAccessor).SetAttribute("type", "text/css")
        Return link
    End Function

    <DebuggerNonUserCode()> _
    Private Function __BuildControl__control7() As HtmlLink
        Dim link As HtmlLink = New HtmlLink()
        link.Href = "../css/NSStyle.css"
        CType(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
        CType(link, IAttributeAccessor).SetAttribute("type", "text/css")
        Return link
    End Function

    ''' <summary>
    ''' This jQuery UI theme sheet sets no type attribute, unlike most of its neighbours; browsers
    ''' do not need one for stylesheets.
    ''' </summary>
    <DebuggerNonUserCode()> _
    Private Function __BuildControl__control8() As HtmlLink
        Dim link As HtmlLink = New HtmlLink()
        link.Href = "../jqueryui/css/cupertino/jquery-ui-1.10.0.custom.css"
        CType(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
        Return link
    End Function

    <DebuggerNonUserCode()> _
    Private Function __BuildControl__control9() As HtmlLink
        Dim link As HtmlLink = New HtmlLink()
        CType(link, IAttributeAccessor).SetAttribute("type", "text/css")
        link.Href = "../css/basic.css"
        CType(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
        CType(link, IAttributeAccessor).SetAttribute("media", "screen")
        Return link
    End Function

    <DebuggerNonUserCode()> _
    Private Function __BuildControl__control10() As HtmlLink
        Dim link As HtmlLink = New HtmlLink()
        CType(link, IAttributeAccessor).SetAttribute("type", "text/css")
        ' The capital S in Stylesheet is harmless, because browsers compare rel values without
        ' regard to case.
        CType(link, IAttributeAccessor).SetAttribute("rel", "Stylesheet")
        link.Href = "../CSS/bluestyle.css"
        Return link
    End Function

    <DebuggerNonUserCode()> _
    Private Function __BuildControl__control11() As HtmlLink
        Dim link As HtmlLink = New HtmlLink()
        link.Href = "../CSS/StyleForms.css"
        CType(link, IAttributeAccessor).SetAttribute("type", "text/css")
        CType(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
        Return link
    End Function

    <DebuggerNonUserCode()> _
    Private Function __BuildControl__control12() As HtmlLink
        Dim link As HtmlLink = New HtmlLink()
        ' This is the only href without a leading ../, so it resolves inside the page's own
        ' Theatre folder, to ~/Theatre/css/TheatreStyle.css.
        link.Href = "css/TheatreStyle.css"
        CType(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
        CType(link, IAttributeAccessor).SetAttribute("type", "text/css")
        Return link
    End Function

    ''' <summary>
    ''' Assembles the head in this order: title, favicon, four links, a 512-character resource slice
    ''' at offset 0, four more links, then a 14,651-character slice at offset 512. The second slice
    ''' starts exactly where the first ends (0 + 512), and the next slice, in the repeater header,
    ''' starts at 512 + 14,651 = 15,163.
    ''' </summary>
    <DebuggerNonUserCode()> _
    Private Function __BuildControl__control2() As HtmlHead
        ' The string argument sets the tag name that the head control renders.
        Dim headControl As HtmlHead = New HtmlHead("head")
        Dim titleControl As HtmlTitle = Me.__BuildControl__control3()
        Dim theatreLink, iconLink, emrLink, recordLink, nsLink, jqueryLink, basicLink, blueLink, formsLink As HtmlLink
        Dim parser As IParserAccessor = headControl
        parser.AddParsedSubObject(titleControl)
        iconLink = Me.__BuildControl__control4()
        parser.AddParsedSubObject(iconLink)
        emrLink = Me.__BuildControl__control5()
        parser.AddParsedSubObject(emrLink)
        recordLink = Me.__BuildControl__control6()
        parser.AddParsedSubObject(recordLink)
        nsLink = Me.__BuildControl__control7()
        parser.AddParsedSubObject(nsLink)
        jqueryLink = Me.__BuildControl__control8()
        parser.AddParsedSubObject(jqueryLink)
        ' Raw markup slice placed between the jQuery UI sheet and the remaining links. Moving it
        ' changes where that markup falls relative to the stylesheets.
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(0, 512, True))
        basicLink = Me.__BuildControl__control9()
        parser.AddParsedSubObject(basicLink)
        blueLink = Me.__BuildControl__control10()
        parser.AddParsedSubObject(blueLink)
        formsLink = Me.__BuildControl__control11()
        parser.AddParsedSubObject(formsLink)
        theatreLink = Me.__BuildControl__control12()
        parser.AddParsedSubObject(theatreLink)
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(512, 14651, True))
        Return headControl
    End Function

    ''' <summary>
    ''' The update panel and the update progress both need a script manager on the page. The form
    ''' builder adds this one first, ahead of both.
    ''' </summary>
    <DebuggerNonUserCode()> _
    Private Function __BuildControlScriptManager1() As ScriptManager
        Dim control As ScriptManager = New ScriptManager()
        ScriptManager1 = control
        control.ID = "ScriptManager1"
        Return control
    End Function

    ''' <summary>
    ''' Content of the progress template: a fixed wait message inside a divLoadStatus block, created
    ''' each time the template is instantiated.
    ''' </summary>
    <DebuggerNonUserCode()> _
    Private Sub __BuildControl__control13(ByVal __ctrl As Control)
        Dim parser As IParserAccessor = __ctrl
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                <div class=""divLoadStatus"" style=""top: 4px"">" & vbCrLf & "                    Processing.. Please Wait..." & vbCrLf & "                </div>" & vbCrLf & "            "))
    End Sub

    <DebuggerNonUserCode()> _
    Private Function __BuildControlUpdateProgress1() As UpdateProgress
        Dim control As UpdateProgress = New UpdateProgress()
        UpdateProgress1 = control
        control.ProgressTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control13))
        control.ID = "UpdateProgress1"
        ' Ties the wait message to partial postbacks from UpdParameter only. The string must match
        ' the ID set in __BuildControlUpdParameter, or the message will not show for that panel.
        control.AssociatedUpdatePanelID = "UpdParameter"
        Return control
    End Function

    ''' <summary>
    ''' The title list starts with no items. AutoPostBack is off, so a change runs the browser
    ''' function GetSex and does not post back to the server.
    ''' </summary>
    <DebuggerNonUserCode()> _
    Private Function __BuildControlcmbtitle() As DropDownList
        Dim control As DropDownList = New DropDownList()
        cmbtitle = control
        control.TemplateControl = Me
        ' The theme's stylesheet skin is applied first, so the explicit settings that follow win
        ' over it.
        control.ApplyStyleSheetSkin(Me)
        control.ID = "cmbtitle"
        control.AutoPostBack = False
        CType(control, IAttributeAccessor).SetAttribute("name", "cmbtitle")
        CType(control, IAttributeAccessor).SetAttribute("onchange", "GetSex()")
        CType(control, IAttributeAccessor).SetAttribute("size", "1")
        CType(control, IAttributeAccessor).SetAttribute("Style", "width: 75px;")
        control.CssClass = "Mandatory"
        Return control
    End Function

    ''' <summary>
    ''' text-transform changes only how the text is displayed; the posted value keeps the case that
    ''' was typed. MaxLength 35 limits typing in the browser.
    ''' </summary>
    <DebuggerNonUserCode()> _
    Private Function __BuildControltxtFirstName() As HtmlInputText
        Dim control As HtmlInputText = New HtmlInputText()
        txtFirstName = control
        control.TemplateControl = Me
        CType(control, IAttributeAccessor).SetAttribute("type", "text")
        control.ID = "txtFirstName"
        control.Name = "txtFirstName"
        CType(control, IAttributeAccessor).SetAttribute("placeholder", "Patient Name")
        CType(control, IAttributeAccessor).SetAttribute("style", "width: 63.4%; text-transform: uppercase;")
        CType(control, IAttributeAccessor).SetAttribute("autocomplete", "off")
        control.MaxLength = 35
        CType(control, IAttributeAccessor).SetAttribute("class", "NewText Mandatory")
        Return control
    End Function

    ''' <summary>
    ''' This item has no Value, and a ListItem without one reports its Text as its value, so
    ''' choosing it posts "Select", not an empty string.
    ''' </summary>
    <DebuggerNonUserCode()> _
    Private Function __BuildControl__control16() As ListItem
        Dim item As ListItem = New ListItem()
        item.Text = "Select"
        Return item
    End Function

    ''' <summary>
    ''' Gender codes are the single letters M, F, T and O. Code that reads the selected value gets
    ''' these letters, not the display text.
    ''' </summary>
    <DebuggerNonUserCode()> _
    Private Function __BuildControl__control17() As ListItem
        Dim item As ListItem = New ListItem()
        item.Value = "M"
        item.Text = "Male"
        Return item
    End Function

    <DebuggerNonUserCode()> _
    Private Function __BuildControl__control18() As ListItem
        Dim item As ListItem = New ListItem()
        item.Value = "F"
        item.Text = "Female"
        Return item
    End Function

    <DebuggerNonUserCode()> _
    Private Function __BuildControl__control19() As ListItem
        Dim item As ListItem = New ListItem()
        item.Value = "T"
        item.Text = "Transgender"
        Return item
    End Function

    <DebuggerNonUserCode()> _
    Private Function __BuildControl__control20() As ListItem
        Dim item As ListItem = New ListItem()
        item.Value = "O"
        item.Text = "Others"
        Return item
    End Function

    ''' <summary>
    ''' Adds the gender entries in display order with Select first. With nothing else selected, a
    ''' DropDownList renders its first item as selected, so Select shows by default.
    ''' </summary>
    <DebuggerNonUserCode()> _
    Private Sub __BuildControl__control15(ByVal __ctrl As ListItemCollection)
        Dim selectItem As ListItem = Me.__BuildControl__control16()
        __ctrl.Add(selectItem)
        Dim maleItem As ListItem = Me.__BuildControl__control17()
        __ctrl.Add(maleItem)
        Dim femaleItem As ListItem = Me.__BuildControl__control18()
        __ctrl.Add(femaleItem)
        Dim transgenderItem As ListItem = Me.__BuildControl__control19()
        __ctrl.Add(transgenderItem)
        Dim othersItem As ListItem = Me.__BuildControl__control20()
        __ctrl.Add(othersItem)
    End Sub

    <DebuggerNonUserCode()> _
    Private Function __BuildControlcmbGender() As DropDownList
        Dim control As DropDownList = New DropDownList()
        cmbGender = control
        control.TemplateControl = Me
        control.ApplyStyleSheetSkin(Me)
        CType(control, IAttributeAccessor).SetAttribute("name", "cmbGender")
        CType(control, IAttributeAccessor).SetAttribute("size", "1")
        control.ID = "cmbGender"
        control.CssClass = "Mandatory"
        CType(control, IAttributeAccessor).SetAttribute("Style", "width: 100px;")
        ' Fills the list's own Items collection after its ID and styling are set.
        Me.__BuildControl__control15(control.Items)
        Return control
    End Function

    ''' <summary>
    ''' The readonly attribute blocks typing, but the browser still posts the field's value.
    ''' SetDateFormat runs on focus. MaxLength 10 fits the DD/MM/YYYY pattern exactly; for example,
    ''' 05/11/1990 is 10 characters.
    ''' </summary>
    <DebuggerNonUserCode()> _
    Private Function __BuildControltxtDOB() As HtmlInputText
        Dim control As HtmlInputText = New HtmlInputText()
        txtDOB = control
        control.TemplateControl = Me
        CType(control, IAttributeAccessor).SetAttribute("type", "text")
        control.ID = "txtDOB"
        CType(control, IAttributeAccessor).SetAttribute("readonly", "readonly")
        CType(control, IAttributeAccessor).SetAttribute("placeholder", "DD/MM/YYYY")
        control.MaxLength = 10
        CType(control, IAttributeAccessor).SetAttribute("class", "NewText Mandatory ")
        CType(control, IAttributeAccessor).SetAttribute("style", "width: 93px")
        CType(control, IAttributeAccessor).SetAttribute("onfocus", "javascript:SetDateFormat()")
        Return control
    End Function

    ''' <summary>
    ''' The three age fields hold years, months and days. The return value of each field's keypress
    ''' handler decides whether a key is accepted. MaxLength allows 3 digits for years and 2 each
    ''' for months and days, so 999 is the largest year count that can be typed.
    ''' </summary>
    <DebuggerNonUserCode()> _
    Private Function __BuildControltxtAgeYears() As HtmlInputText
        Dim control As HtmlInputText = New HtmlInputText()
        txtAgeYears = control
        control.TemplateControl = Me
        CType(control, IAttributeAccessor).SetAttribute("type", "text")
        control.ID = "txtAgeYears"
        CType(control, IAttributeAccessor).SetAttribute("onkeypress", "return NumbersOnly(event);")
        CType(control, IAttributeAccessor).SetAttribute("autocomplete", "off")
        CType(control, IAttributeAccessor).SetAttribute("placeholder", "YY")
        control.MaxLength = 3
        CType(control, IAttributeAccessor).SetAttribute("class", "AppSearchText Mandatory")
        CType(control, IAttributeAccessor).SetAttribute("style", "width: 25px; padding-left: 3px;")
        Return control
    End Function

    <DebuggerNonUserCode()> _
    Private Function __BuildControltxtAgeMonths() As HtmlInputText
        Dim control As HtmlInputText = New HtmlInputText()
        txtAgeMonths = control
        control.TemplateControl = Me
        CType(control, IAttributeAccessor).SetAttribute("type", "text")
        control.ID = "txtAgeMonths"
        CType(control, IAttributeAccessor).SetAttribute("onkeypress", "return NumbersOnly(event);")
        CType(control, IAttributeAccessor).SetAttribute("autocomplete", "off")
        CType(control, IAttributeAccessor).SetAttribute("placeholder", "MM")
        control.MaxLength = 2
        CType(control, IAttributeAccessor).SetAttribute("class", "AppSearchText Mandatory")
        CType(control, IAttributeAccessor).SetAttribute("style", "width: 25px; padding-left: 3px;")
        Return control
    End Function

    <DebuggerNonUserCode()> _
    Private Function __BuildControltxtAgeDays() As HtmlInputText
        Dim control As HtmlInputText = New HtmlInputText()
        txtAgeDays = control
        control.TemplateControl = Me
        CType(control, IAttributeAccessor).SetAttribute("type", "text")
        control.ID = "txtAgeDays"
        CType(control, IAttributeAccessor).SetAttribute("onkeypress", "return NumbersOnly(event);")
        CType(control, IAttributeAccessor).SetAttribute("autocomplete", "off")
        CType(control, IAttributeAccessor).SetAttribute("placeholder", "DD")
        control.MaxLength = 2
        CType(control, IAttributeAccessor).SetAttribute("class", "AppSearchText Mandatory")
        CType(control, IAttributeAccessor).SetAttribute("style", "width: 25px; padding-left: 3px;")
        Return control
    End Function

    ''' <summary>
    ''' Address line capped at 40 characters. As with the name field, upper case is for display
    ''' only.
    ''' </summary>
    <DebuggerNonUserCode()> _
    Private Function __BuildControltxtAdd1() As HtmlInputText
        Dim control As HtmlInputText = New HtmlInputText()
        txtAdd1 = control
        control.TemplateControl = Me
        CType(control, IAttributeAccessor).SetAttribute("type", "text")
        control.ID = "txtAdd1"
        control.Name = "txtAdd1"
        CType(control, IAttributeAccessor).SetAttribute("placeholder", "Address")
        CType(control, IAttributeAccessor).SetAttribute("class", "NewText Mandatory")
        CType(control, IAttributeAccessor).SetAttribute("style", "width: 90%; text-transform: uppercase;")
        CType(control, IAttributeAccessor).SetAttribute("autocomplete", "off")
        control.MaxLength = 40
        Return control
    End Function

    ''' <summary>
    ''' Unlike the other entry fields, it has no Mandatory class. Keys go through numPlusOnly, and
    ''' up to 25 characters fit.
    ''' </summary>
    <DebuggerNonUserCode()> _
    Private Function __BuildControltxtMobile() As HtmlInputText
        Dim control As HtmlInputText = New HtmlInputText()
        txtMobile = control
        control.TemplateControl = Me
        CType(control, IAttributeAccessor).SetAttribute("type", "text")
        control.ID = "txtMobile"
        CType(control, IAttributeAccessor).SetAttribute("onkeypress", "return numPlusOnly(event);")
        control.Name = "txtMobile"
        CType(control, IAttributeAccessor).SetAttribute("placeholder", "MOBILE")
        CType(control, IAttributeAccessor).SetAttribute("style", "width: 90%;")
        CType(control, IAttributeAccessor).SetAttribute("autocomplete", "off")
        control.MaxLength = 25
        CType(control, IAttributeAccessor).SetAttribute("class", "clsDictList NewText")
        Return control
    End Function

    ''' <summary>
    ''' Hidden field inside the update panel. Its value round-trips with each postback, and nothing
    ''' on this page sets it at build time.
    ''' </summary>
    <DebuggerNonUserCode()> _
    Private Function __BuildControlhidPatNo() As HtmlInputHidden
        Dim control As HtmlInputHidden = New HtmlInputHidden()
        hidPatNo = control
        control.TemplateControl = Me
        CType(control, IAttributeAccessor).SetAttribute("type", "hidden")
        control.ID = "hidPatNo"
        Return control
    End Function

    ''' <summary>
    ''' The repeater's header is a single 1,424-character resource slice starting at 15,163. The
    ''' next slice, the first piece of the panel content, starts at 15,163 + 1,424 = 16,587.
    ''' </summary>
    <DebuggerNonUserCode()> _
    Private Sub __BuildControl__control21(ByVal __ctrl As Control)
        Dim parser As IParserAccessor = __ctrl
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(15163, 1424, True))
    End Sub

    <DebuggerNonUserCode()> _
    Private Function __BuildControl__control23() As DataBoundLiteralControl
        ' Three fixed strings and two bound slots render interleaved: static 0, bound 0, static 1,
        ' bound 1, static 2. Together they open the row and its first two cells.
        Dim literal As DataBoundLiteralControl = New DataBoundLiteralControl(3, 2)
        literal.TemplateControl = Me
        literal.SetStaticString(0, vbCrLf & "                                <tr>" & vbCrLf & "                                    <td>" & vbCrLf & "                                        ")
        literal.SetStaticString(1, vbCrLf & "                                    </td>" & vbCrLf & "                                    <td>" & vbCrLf & "                                        ")
        literal.SetStaticString(2, vbCrLf & "                                        ")
        AddHandler literal.DataBinding, AddressOf Me.__DataBind__control23
        Return literal
    End Function

    ''' <summary>
    ''' Fills the slots for one row at bind time. Slot 0 is the 1-based row number (ItemIndex 0
    ''' shows 1), and slot 1 is the HTML-encoded PT_NO. BindingContainer must be a RepeaterItem, and
    ''' DataItem must accept a column name, as a DataRowView does.
    ''' </summary>
    Public Sub __DataBind__control23(ByVal sender As Object, ByVal e As EventArgs)
        Dim container As RepeaterItem
        Dim literal As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
        container = CType(literal.BindingContainer, RepeaterItem)
        literal.SetDataBoundString(0, System.Convert.ToString(container.ItemIndex + 1, CultureInfo.CurrentCulture))
        literal.SetDataBoundString(1, System.Web.HttpUtility.HtmlEncode(System.Convert.ToString(container.DataItem("PT_NO"), CultureInfo.CurrentCulture)))
    End Sub

    ''' <summary>
    ''' Gives each row a posted hidden field holding that row's PT_NO. The ID repeats in every row,
    ''' but each RepeaterItem is a naming container, so each copy gets a distinct client name. It is
    ''' not stored in a page member; reach it through the row's controls.
    ''' </summary>
    <DebuggerNonUserCode()> _
    Private Function __BuildControl__control24() As HtmlInputHidden
        Dim control As HtmlInputHidden = New HtmlInputHidden()
        control.TemplateControl = Me
        CType(control, IAttributeAccessor).SetAttribute("type", "hidden")
        control.ID = "hidPtNo"
        AddHandler control.DataBinding, AddressOf Me.__DataBinding__control24
        Return control
    End Function

    Public Sub __DataBinding__control24(ByVal sender As Object, ByVal e As EventArgs)
        Dim container As RepeaterItem
        Dim control As HtmlInputHidden = CType(sender, HtmlInputHidden)
        container = CType(control.BindingContainer, RepeaterItem)
        ' Set from the same PT_NO column that the row's visible cell shows.
        control.Value = System.Convert.ToString(container.DataItem("PT_NO"), CultureInfo.CurrentCulture)
    End Sub

    <DebuggerNonUserCode()> _
    Private Function __BuildControl__control25() As DataBoundLiteralControl
        ' Five fixed strings and four bound slots. Between values they close the current cell and
        ' open the next, giving the cells name, date of birth, gender and address; the last string
        ' opens the cell that holds the checkbox.
        Dim literal As DataBoundLiteralControl = New DataBoundLiteralControl(5, 4)
        literal.TemplateControl = Me
        literal.SetStaticString(0, vbCrLf & vbCrLf & "                                    </td>" & vbCrLf & "                                    <td>" & vbCrLf & "                                        ")
        literal.SetStaticString(1, vbCrLf & "                                    </td>" & vbCrLf & "                                    <td>" & vbCrLf & "                                        ")
        literal.SetStaticString(2, vbCrLf & "                                    </td>" & vbCrLf & "                                    <td>" & vbCrLf & "                                        ")
        literal.SetStaticString(3, vbCrLf & "                                    </td>" & vbCrLf & "                                    <td>" & vbCrLf & "                                        ")
        literal.SetStaticString(4, vbCrLf & "                                    </td>" & vbCrLf & "                                    <td>" & vbCrLf & "                                        ")
        AddHandler literal.DataBinding, AddressOf Me.__DataBind__control25
        Return literal
    End Function

    ''' <summary>
    ''' The name, gender and address are HTML-encoded; the date is not, since it comes from
    ''' GetDateString with the dd/MM/yyyy format. CDate needs PTD_DOB to convert to a date, and a
    ''' DBNull or non-date value throws during binding, which stops the whole bind.
    ''' </summary>
    Public Sub __DataBind__control25(ByVal sender As Object, ByVal e As EventArgs)
        Dim container As RepeaterItem
        Dim literal As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
        container = CType(literal.BindingContainer, RepeaterItem)
        literal.SetDataBoundString(0, System.Web.HttpUtility.HtmlEncode(System.Convert.ToString(container.DataItem("PTC_PTNAME"), CultureInfo.CurrentCulture)))
        literal.SetDataBoundString(1, System.Convert.ToString(New Global.GenFunction().GetDateString(CDate(container.DataItem("PTD_DOB")), "dd/MM/yyyy"), CultureInfo.CurrentCulture))
        literal.SetDataBoundString(2, System.Web.HttpUtility.HtmlEncode(System.Convert.ToString(container.DataItem("GENDER"), CultureInfo.CurrentCulture)))
        literal.SetDataBoundString(3, System.Web.HttpUtility.HtmlEncode(System.Convert.ToString(container.DataItem("PTC_PRADD1"), CultureInfo.CurrentCulture)))
    End Sub

    ''' <summary>
    ''' Row selection box. Every row passes itself to CheckUncheckAll on click, and all rows share
    ''' the class chksel.
    ''' </summary>
    <DebuggerNonUserCode()> _
    Private Function __BuildControl__control26() As HtmlInputCheckBox
        Dim control As HtmlInputCheckBox = New HtmlInputCheckBox()
        control.TemplateControl = Me
        CType(control, IAttributeAccessor).SetAttribute("type", "checkbox")
        control.ID = "chkSelect"
        CType(control, IAttributeAccessor).SetAttribute("class", "chksel")
        CType(control, IAttributeAccessor).SetAttribute("onclick", "CheckUncheckAll(this);")
        Return control
    End Function

    ''' <summary>
    ''' Builds one row in this order: the number and patient number cells, the hidden PT_NO, the
    ''' name, date of birth, gender and address cells, the checkbox, then the tags that close the
    ''' cell and the row. The literals' fixed strings supply the td boundaries, so moving a control
    ''' without its strings breaks the table layout.
    ''' </summary>
    <DebuggerNonUserCode()> _
    Private Sub __BuildControl__control22(ByVal __ctrl As Control)
        Dim indexLiteral As DataBoundLiteralControl = Me.__BuildControl__control23()
        Dim patientNoField As HtmlInputHidden
        Dim detailsLiteral As DataBoundLiteralControl
        Dim selectBox As HtmlInputCheckBox
        Dim parser As IParserAccessor = __ctrl
        parser.AddParsedSubObject(indexLiteral)
        patientNoField = Me.__BuildControl__control24()
        parser.AddParsedSubObject(patientNoField)
        detailsLiteral = Me.__BuildControl__control25()
        parser.AddParsedSubObject(detailsLiteral)
        selectBox = Me.__BuildControl__control26()
        parser.AddParsedSubObject(selectBox)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    </td>" & vbCrLf & "                                </tr>" & vbCrLf & "                            "))
    End Sub

    ''' <summary>
    ''' The footer only emits the closing tags for the table body and the table that the rows sit
    ''' in.
    ''' </summary>
    <DebuggerNonUserCode()> _
    Private Sub __BuildControl__control27(ByVal __ctrl As Control)
        Dim parser As IParserAccessor = __ctrl
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                </tbody>" & vbCrLf & "                                </table>" & vbCrLf & "                            "))
    End Sub

    ''' <summary>
    ''' The three templates are kept as builders, and the repeater instantiates them when it binds:
    ''' the header once, the item once per data row, the footer once.
    ''' </summary>
    <DebuggerNonUserCode()> _
    Private Function __BuildControlRptPatientData() As Repeater
        Dim control As Repeater = New Repeater()
        RptPatientData = control
        control.TemplateControl = Me
        control.HeaderTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control21))
        control.ItemTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control22))
        control.FooterTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control27))
        control.ID = "RptPatientData"
        Return control
    End Function

    ''' <summary>
    ''' Of the four action buttons, only Register and Close start visible; the two Register Now
    ''' buttons start with display: none.
    ''' </summary>
    <DebuggerNonUserCode()> _
    Private Function __BuildControlbtnRegister() As HtmlInputSubmit
        Dim control As HtmlInputSubmit = New HtmlInputSubmit()
        btnRegister = control
        control.TemplateControl = Me
        control.ID = "btnRegister"
        CType(control, IAttributeAccessor).SetAttribute("type", "submit")
        control.Value = "Register[Alt+S]"
        CType(control, IAttributeAccessor).SetAttribute("class", "NewButton nd")
        CType(control, IAttributeAccessor).SetAttribute("style", "height: 30px; width: 110px;")
        Return control
    End Function

    <DebuggerNonUserCode()> _
    Private Function __BuildControlbtnRegistration() As HtmlInputSubmit
        Dim control As HtmlInputSubmit = New HtmlInputSubmit()
        btnRegistration = control
        control.TemplateControl = Me
        control.ID = "btnRegistration"
        CType(control, IAttributeAccessor).SetAttribute("type", "submit")
        control.Value = "Register Now"
        CType(control, IAttributeAccessor).SetAttribute("class", "NewButton nd")
        CType(control, IAttributeAccessor).SetAttribute("style", "height: 30px; width: 110px; display: none")
        Return control
    End Function

    ''' <summary>
    ''' Plain button type, so clicking it does not submit the form on its own, unlike the three
    ''' submit buttons.
    ''' </summary>
    <DebuggerNonUserCode()> _
    Private Function __BuildControlbtnContinueReg() As HtmlInputButton
        Dim control As HtmlInputButton = New HtmlInputButton()
        btnContinueReg = control
        control.TemplateControl = Me
        control.ID = "btnContinueReg"
        CType(control, IAttributeAccessor).SetAttribute("type", "button")
        control.Value = "Register Now"
        CType(control, IAttributeAccessor).SetAttribute("class", "NewButton nd")
        CType(control, IAttributeAccessor).SetAttribute("style", "height: 30px; width: 110px; display: none;")
        Return control
    End Function

    <DebuggerNonUserCode()> _
    Private Function __BuildControlbtnRegClose() As HtmlInputSubmit
        Dim control As HtmlInputSubmit = New HtmlInputSubmit()
        btnRegClose = control
        control.TemplateControl = Me
        control.ID = "btnRegClose"
        CType(control, IAttributeAccessor).SetAttribute("type", "submit")
        CType(control, IAttributeAccessor).SetAttribute("class", "NewButton nd")
        control.Value = "Close[Alt+O]"
        CType(control, IAttributeAccessor).SetAttribute("style", "height: 30px; width: 110px;")
        Return control
    End Function

    ''' <summary>
    ''' Starts empty each time the tree is built; after that its value round-trips with postbacks.
    ''' </summary>
    <DebuggerNonUserCode()> _
    Private Function __BuildControlhidDataSavedFlag() As HtmlInputHidden
        Dim control As HtmlInputHidden = New HtmlInputHidden()
        hidDataSavedFlag = control
        control.TemplateControl = Me
        CType(control, IAttributeAccessor).SetAttribute("type", "hidden")
        control.ID = "hidDataSavedFlag"
        control.Value = ""
        Return control
    End Function

    ''' <summary>
    ''' Lays out the whole panel in document order: inputs alternate with resource slices whose
    ''' offsets chain (16,587 + 1,273 = 17,860, then 17,860 + 705 = 18,565, and so on up to 22,754 +
    ''' 300 = 23,054), followed by the popup holding the repeater, then the buttons and the saved
    ''' flag. Every input sits inside UpdParameter, so their postbacks can run as partial updates.
    ''' </summary>
    <DebuggerNonUserCode()> _
    Private Sub __BuildControl__control14(ByVal __ctrl As Control)
        Dim titleList As DropDownList
        Dim patNoField As HtmlInputHidden
        Dim patientRepeater As Repeater
        Dim registerButton, registrationButton As HtmlInputSubmit
        Dim continueButton As HtmlInputButton
        Dim closeButton As HtmlInputSubmit
        Dim savedFlagField As HtmlInputHidden
        Dim firstNameBox As HtmlInputText
        Dim genderList As DropDownList
        Dim dobBox, ageYearsBox, ageMonthsBox, ageDaysBox, addressBox, mobileBox As HtmlInputText
        Dim parser As IParserAccessor = __ctrl
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(16587, 1273, True))
        titleList = Me.__BuildControlcmbtitle()
        parser.AddParsedSubObject(titleList)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                "))
        firstNameBox = Me.__BuildControltxtFirstName()
        parser.AddParsedSubObject(firstNameBox)
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(17860, 705, True))
        genderList = Me.__BuildControlcmbGender()
        parser.AddParsedSubObject(genderList)
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(18565, 1020, True))
        dobBox = Me.__BuildControltxtDOB()
        parser.AddParsedSubObject(dobBox)
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(19585, 373, True))
        ageYearsBox = Me.__BuildControltxtAgeYears()
        parser.AddParsedSubObject(ageYearsBox)
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(19958, 373, True))
        ageMonthsBox = Me.__BuildControltxtAgeMonths()
        parser.AddParsedSubObject(ageMonthsBox)
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(20331, 374, True))
        ageDaysBox = Me.__BuildControltxtAgeDays()
        parser.AddParsedSubObject(ageDaysBox)
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(20705, 1071, True))
        addressBox = Me.__BuildControltxtAdd1()
        parser.AddParsedSubObject(addressBox)
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(21776, 676, True))
        mobileBox = Me.__BuildControltxtMobile()
        parser.AddParsedSubObject(mobileBox)
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(22452, 302, True))
        patNoField = Me.__BuildControlhidPatNo()
        parser.AddParsedSubObject(patNoField)
        ' Opens the popup that holds the matching-record list. It starts hidden with display:
        ' none, and the repeater and the slice after it go inside it.
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    <div id=""divpopup"" style=""display: none;"">" & vbCrLf & "                        <b>Matching records found. Select a patient or click continue for registration. </b>" & vbCrLf & "                        <br />" & vbCrLf & "                        "))
        patientRepeater = Me.__BuildControlRptPatientData()
        parser.AddParsedSubObject(patientRepeater)
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(22754, 300, True))
        registerButton = Me.__BuildControlbtnRegister()
        parser.AddParsedSubObject(registerButton)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
        registrationButton = Me.__BuildControlbtnRegistration()
        parser.AddParsedSubObject(registrationButton)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
        continueButton = Me.__BuildControlbtnContinueReg()
        parser.AddParsedSubObject(continueButton)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
        closeButton = Me.__BuildControlbtnRegClose()
        parser.AddParsedSubObject(closeButton)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
        savedFlagField = Me.__BuildControlhidDataSavedFlag()
        parser.AddParsedSubObject(savedFlagField)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                </div>" & vbCrLf & "            "))
    End Sub

    <DebuggerNonUserCode()> _
    Private Function __BuildControlUpdParameter() As UpdatePanel
        Dim control As UpdatePanel = New UpdatePanel()
        UpdParameter = control
        ' The content template is instantiated when the panel builds its children. UpdateProgress1
        ' watches this panel through the ID set on the next line.
        control.ContentTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control14))
        control.ID = "UpdParameter"
        Return control
    End Function

    ''' <summary>
    ''' Adds the script manager, then the update progress, then the update panel, separated by
    ''' whitespace literals. The script manager has to come first.
    ''' </summary>
    <DebuggerNonUserCode()> _
    Private Function __BuildControlform1() As HtmlForm
        Dim formControl As HtmlForm = New HtmlForm()
        form1 = formControl
        formControl.ID = "form1"
        Dim scriptManagerControl As ScriptManager
        Dim progressControl As UpdateProgress
        Dim panelControl As UpdatePanel
        Dim parser As IParserAccessor = formControl
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        "))
        scriptManagerControl = Me.__BuildControlScriptManager1()
        parser.AddParsedSubObject(scriptManagerControl)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        "))
        progressControl = Me.__BuildControlUpdateProgress1()
        parser.AddParsedSubObject(progressControl)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        "))
        panelControl = Me.__BuildControlUpdParameter()
        parser.AddParsedSubObject(panelControl)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    "))
        Return formControl
    End Function

    ''' <summary>
    ''' Builds the full page: the doctype and opening html tag, the head, the body with the form,
    ''' then the closing tags.
    ''' </summary>
    <DebuggerNonUserCode()> _
    Private Sub __BuildControlTree(ByVal __ctrl As theatre_theatrenewpatientregistration_aspx)
        ' With event validation off, posted values are not checked against what was rendered.
        ' Values that browser script puts into a list such as cmbtitle are therefore accepted on
        ' postback.
        __ctrl.EnableEventValidation = False
        ' Culture is set before any control is built.
        Me.InitializeCulture()
        Dim headControl As HtmlHead
        Dim formControl As HtmlForm
        Dim parser As IParserAccessor = __ctrl
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf & "<!DOCTYPE html PUBLIC ""-//W3C//DTD XHTML 1.0 Transitional//EN"" ""http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd"">" & vbCrLf & "<html xmlns=""http://www.w3.org/1999/xhtml"">" & vbCrLf))
        headControl = Me.__BuildControl__control2()
        parser.AddParsedSubObject(headControl)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "<body>" & vbCrLf & "    "))
        formControl = Me.__BuildControlform1()
        parser.AddParsedSubObject(formControl)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "</body>" & vbCrLf & "</html>" & vbCrLf))
    End Sub

    <DebuggerNonUserCode()> _
    Protected Overrides Sub FrameworkInitialize()
        MyBase.FrameworkInitialize()
        ' Must come before the tree is built, because every resource-based literal reads from this
        ' pointer. The file dependencies are added afterwards.
        Me.SetStringResourcePointer(__stringResource, 0)
        Me.__BuildControlTree(Me)
        Me.AddWrappedFileDependencies(__fileDependencies)
    End Sub

    <DebuggerNonUserCode()> _
    Public Overrides Function GetTypeHashCode() As Integer
        ' Fixed value that the framework uses to identify this page type, for example when
        ' checking view state. It is the same on every request.
        Return -121331041
    End Function

    <DebuggerNonUserCode()> _
    Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
        ' Hands the request straight to the base page, which runs the page life cycle.
        MyBase.ProcessRequest(context)
    End Sub
End Class
End Namespace
