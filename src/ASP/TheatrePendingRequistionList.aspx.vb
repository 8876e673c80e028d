' Builds the server control tree for the theatre pending requisition page: a head with title, icon
' and stylesheet links, and a form holding a script manager, a progress indicator and an update
' panel. FrameworkInitialize sets the shared string resource pointer, then __BuildControlTree
' works down through the form and panel builders, and each caller adds the returned control as a
' parsed child in markup order. Inside the panel, a repeater renders one table row per pending
' request, and data-binding handlers fill each cell from columns of the row's data item. Static
' text and file dependencies are read once per type into shared fields on first construction.
Imports System.Globalization
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls

Namespace ASP
''' <summary>
''' Page class derived from Theatre_TheatrePendingRequistionList. The control fields it assigns,
''' such as scripmanager1, rptPendingData and hidSearchType, are not declared here, so they belong
''' to that base, and base code can reach these controls once the tree is built.
''' </summary>
Public Class theatre_theatrependingrequistionlist_aspx
    Inherits Global.Theatre_TheatrePendingRequistionList

    ''' <summary>
    ''' Shared across all requests. It becomes True after the first constructor run, so later
    ''' instances skip reading the string resource and building the dependency list.
    ''' </summary>
    Private Shared __initialized As Boolean

    ''' <summary>
    ''' Holds the page's static text block from ReadStringResource. FrameworkInitialize points each
    ''' instance at it so CreateResourceBasedLiteralControl can cut text out by offset and length.
    ''' </summary>
    Private Shared __stringResource As Object

    ''' <summary>
    ''' Wrapped list of the markup file and its code file, built once and attached to each instance
    ''' in FrameworkInitialize.
    ''' </summary>
    Private Shared __fileDependencies As Object

    <DebuggerNonUserCode()>
    Public Sub New()
        MyBase.New()
        ' Set outside the first-time check, so every instance gets its own virtual path whether or
        ' not it did the shared load.
        Me.AppRelativeVirtualPath = "~/Theatre/TheatrePendingRequistionList.aspx"
        If Not __initialized Then
            __stringResource = Me.ReadStringResource()
            ' Dim dependencies(1) declares two slots, indices 0 and 1, one for each file listed
            ' below.
            Dim dependencies(1) As String
            dependencies(0) = "~/Theatre/TheatrePendingRequistionList.aspx"
            dependencies(1) = "~/Theatre/TheatrePendingRequistionList.aspx.vb"
            __fileDependencies = GetWrappedFileDependencies(dependencies)
            ' The flag is set last, after both shared fields are assigned, so it only turns True
            ' once both loads have returned without throwing.
            __initialized = True
        End If
    End Sub

    ''' <summary>
    ''' Returning False turns off automatic binding of Page_ methods by name, so handlers for page
    ''' events must be attached explicitly.
    ''' </summary>
    Protected Overrides ReadOnly Property SupportAutoEvents() As Boolean
        Get
            Return False
        End Get
    End Property

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control3() As HtmlTitle
        Dim ctrl As HtmlTitle = New HtmlTitle()
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control4() As HtmlLink
        Dim ctrl As HtmlLink = New HtmlLink()
        ' HtmlLink exposes Href as a property but not rel, so rel goes through IAttributeAccessor
        ' and renders exactly as written.
        CType(ctrl, IAttributeAccessor).SetAttribute("rel", "shortcut icon")
        ' Relative to the page's folder under ~/Theatre, so ../ climbs to the site-level Img
        ' folder.
        ctrl.Href = "../Img/favicon.ico"
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control5() As HtmlLink
        Dim ctrl As HtmlLink = New HtmlLink()
        ctrl.Href = "../css/EMRStyle.css"
        CType(ctrl, IAttributeAccessor).SetAttribute("rel", "stylesheet")
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "text/css")
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control6() As HtmlLink
        Dim ctrl As HtmlLink = New HtmlLink()
        ctrl.Href = "../CSS/EMRPatientRecord.css"
        CType(ctrl, IAttributeAccessor).SetAttribute("rel", "stylesheet")
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "text/css")
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control7() As HtmlLink
        Dim ctrl As HtmlLink = New HtmlLink()
        ctrl.Href = "../css/NSStyle.css"
        CType(ctrl, IAttributeAccessor).SetAttribute("rel", "stylesheet")
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "text/css")
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control8() As HtmlLink
        Dim ctrl As HtmlLink = New HtmlLink()
        ctrl.Href = "../jqueryui/css/cupertino/jquery-ui-1.10.0.custom.css"
        CType(ctrl, IAttributeAccessor).SetAttribute("rel", "stylesheet")
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control9() As HtmlLink
        Dim ctrl As HtmlLink = New HtmlLink()
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "text/css")
        ctrl.Href = "../css/basic.css"
        CType(ctrl, IAttributeAccessor).SetAttribute("rel", "stylesheet")
        CType(ctrl, IAttributeAccessor).SetAttribute("media", "screen")
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control10() As HtmlLink
        Dim ctrl As HtmlLink = New HtmlLink()
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "text/css")
        CType(ctrl, IAttributeAccessor).SetAttribute("rel", "Stylesheet")
        ctrl.Href = "../CSS/bluestyle.css"
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control11() As HtmlLink
        Dim ctrl As HtmlLink = New HtmlLink()
        ctrl.Href = "../CSS/StyleForms.css"
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "text/css")
        CType(ctrl, IAttributeAccessor).SetAttribute("rel", "stylesheet")
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control12() As HtmlLink
        Dim ctrl As HtmlLink = New HtmlLink()
        ' This is the only link without ../, so it resolves to a css folder beneath the Theatre
        ' folder itself.
        ctrl.Href = "css/TheatreStyle.css"
        CType(ctrl, IAttributeAccessor).SetAttribute("rel", "stylesheet")
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "text/css")
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control2() As HtmlHead
        ' The head gets the ID "head". Children render in the order they are added below, and
        ' browsers apply stylesheets in that order, so later sheets win on equal specificity.
        Dim ctrl As HtmlHead = New HtmlHead("head")
        Dim title As HtmlTitle = Me.__BuildControl__control3()
        Dim theatreStyleLink, iconLink, emrStyleLink, patientRecordLink, nsStyleLink, jqueryUiLink, basicLink, blueStyleLink, formsLink As HtmlLink
        Dim parser As IParserAccessor = CType(ctrl, IParserAccessor)
        parser.AddParsedSubObject(title)
        iconLink = Me.__BuildControl__control4()
        parser.AddParsedSubObject(iconLink)
        emrStyleLink = Me.__BuildControl__control5()
        parser.AddParsedSubObject(emrStyleLink)
        patientRecordLink = Me.__BuildControl__control6()
        parser.AddParsedSubObject(patientRecordLink)
        nsStyleLink = Me.__BuildControl__control7()
        parser.AddParsedSubObject(nsStyleLink)
        ' Script tags are plain literal text rather than controls. The jQuery core script comes
        ' before the jQuery UI script because the UI script needs the core loaded first.
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    <script type=""text/javascript"" src=""../jqueryui/js/jquery-1.9.0.js""></script>" & vbCrLf & "    <script type=""text/javascript"" src=""../jqueryui/js/jquery-ui-1.10.0.custom.js""></script>" & vbCrLf & "    "))
        jqueryUiLink = Me.__BuildControl__control8()
        parser.AddParsedSubObject(jqueryUiLink)
        ' Static markup from the shared resource, starting at offset 0 with length 340. The next
        ' slice starts at 340, so the resource is consumed in back-to-back runs.
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(0, 340, True))
        basicLink = Me.__BuildControl__control9()
        parser.AddParsedSubObject(basicLink)
        blueStyleLink = Me.__BuildControl__control10()
        parser.AddParsedSubObject(blueStyleLink)
        formsLink = Me.__BuildControl__control11()
        parser.AddParsedSubObject(formsLink)
        theatreStyleLink = Me.__BuildControl__control12()
        parser.AddParsedSubObject(theatreStyleLink)
        ' Offset 340 plus length 3574 ends at 3914, which is exactly where the repeater header
        ' slice in __BuildControl__control15 begins.
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(340, 3574, True))
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlscripmanager1() As ScriptManager
        Dim ctrl As ScriptManager = New ScriptManager()
        ' The field is assigned before any other setup, so base-class code sees the same instance
        ' the tree holds. This control must come before UpdateProgress and UpdatePanel in the
        ' form, because those controls require a ScriptManager that appears ahead of them.
        Me.scripmanager1 = ctrl
        ctrl.ID = "scripmanager1"
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control13(ByVal container As Control)
        Dim parser As IParserAccessor = CType(container, IParserAccessor)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    <div class=""divNormalMessage"">" & vbCrLf & "                        Processing.. Please Wait..." & vbCrLf & "                    </div>" & vbCrLf & "                "))
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControlUpdateProgress1() As UpdateProgress
        Dim ctrl As UpdateProgress = New UpdateProgress()
        Me.UpdateProgress1 = ctrl
        ' The template is a delegate, so the message content is built only when the progress
        ' control instantiates it, not while the tree is built.
        ctrl.ProgressTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control13))
        ctrl.ID = "UpdateProgress1"
        ' Must match the ID given to the panel in __BuildControlUpdParameter. The message is tied
        ' to asynchronous postbacks of that panel.
        ctrl.AssociatedUpdatePanelID = "UpdParameter"
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlhidSearchType() As HtmlInputHidden
        Dim ctrl As HtmlInputHidden = New HtmlInputHidden()
        Me.hidSearchType = ctrl
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        ctrl.ID = "hidSearchType"
        ' Starts as "B" unless view state restores another value. hidBackDays gets no initial
        ' value and renders empty.
        ctrl.Value = "B"
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlhidBackDays() As HtmlInputHidden
        Dim ctrl As HtmlInputHidden = New HtmlInputHidden()
        Me.hidBackDays = ctrl
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        ctrl.ID = "hidBackDays"
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControltxtFromDate() As HtmlInputText
        Dim ctrl As HtmlInputText = New HtmlInputText()
        Me.txtFromDate = ctrl
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
        ctrl.ID = "txtFromDate"
        ' readonly blocks direct typing in the browser. The dd/MM/yyyy placeholder is only a hint,
        ' and nothing in this class checks the value's format.
        CType(ctrl, IAttributeAccessor).SetAttribute("readonly", "readonly")
        CType(ctrl, IAttributeAccessor).SetAttribute("placeholder", "dd/MM/yyyy")
        ' Only the From box has margin-right, which spaces it from the "To Date" label that
        ' follows.
        CType(ctrl, IAttributeAccessor).SetAttribute("style", "width: 110px; margin-right: 10px;")
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControltxtToDate() As HtmlInputText
        Dim ctrl As HtmlInputText = New HtmlInputText()
        Me.txtToDate = ctrl
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
        ctrl.ID = "txtToDate"
        CType(ctrl, IAttributeAccessor).SetAttribute("readonly", "readonly")
        CType(ctrl, IAttributeAccessor).SetAttribute("placeholder", "dd/MM/yyyy")
        CType(ctrl, IAttributeAccessor).SetAttribute("style", "width: 110px;")
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControldivDate() As HtmlGenericControl
        Dim ctrl As HtmlGenericControl = New HtmlGenericControl("div")
        Me.divDate = ctrl
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("style", "float: left; position: relative; width: 90%; text-align: right; margin-right: 10px; display: inline;")
        ctrl.ID = "divDate"
        Dim fromDate, toDate As HtmlInputText
        Dim parser As IParserAccessor = CType(ctrl, IParserAccessor)
        ' Labels are literal text placed between the inputs, giving the order: label, From box,
        ' label, To box.
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                From Date" & vbCrLf & "                            "))
        fromDate = Me.__BuildControltxtFromDate()
        parser.AddParsedSubObject(fromDate)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                To Date" & vbCrLf & "                            "))
        toDate = Me.__BuildControltxtToDate()
        parser.AddParsedSubObject(toDate)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            "))
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlbtnrefresh() As HtmlInputButton
        Dim ctrl As HtmlInputButton = New HtmlInputButton()
        Me.btnrefresh = ctrl
        ctrl.TemplateControl = Me
        ' type=button keeps a click from submitting the form on its own, and this builder sets no
        ' onclick.
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "button")
        ctrl.ID = "btnrefresh"
        CType(ctrl, IAttributeAccessor).SetAttribute("title", "Click to search")
        ' "[Alt+R]" is caption text only; this builder sets no accesskey attribute.
        ctrl.Value = "Search [Alt+R]"
        CType(ctrl, IAttributeAccessor).SetAttribute("class", "NewButton")
        CType(ctrl, IAttributeAccessor).SetAttribute("style", "margin-top: -1px; width: 102px;")
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control15(ByVal container As Control)
        Dim parser As IParserAccessor = CType(container, IParserAccessor)
        ' The whole header template is one resource slice: offset 3914, length 1419, ending at
        ' 5333, where the next slice in __BuildControl__control14 starts.
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(3914, 1419, True))
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control17() As DataBoundLiteralControl
        ' Holds two static strings and one bound string, which render in the order static 0, bound
        ' 0, static 1.
        Dim ctrl As DataBoundLiteralControl = New DataBoundLiteralControl(2, 1)
        ctrl.TemplateControl = Me
        ' Opens the row. Its onclick passes the row element itself to BookTheatre.
        ctrl.SetStaticString(0, vbCrLf & vbCrLf & "                                    <tr bgcolor=""#f4f4f4"" onclick=""BookTheatre(this);"">" & vbCrLf & "                                        <td style=""text-align: center;"">" & vbCrLf & "                                            ")
        ctrl.SetStaticString(1, vbCrLf & "                                            ")
        AddHandler ctrl.DataBinding, AddressOf Me.__DataBind__control17
        Return ctrl
    End Function

    Public Sub __DataBind__control17(ByVal sender As Object, ByVal e As EventArgs)
        Dim target As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
        ' BindingContainer is cast to RepeaterItem. This handler is only attached to a control
        ' built inside the repeater's item template, where that cast holds.
        Dim Container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
        ' ItemIndex is zero-based, so the first row shows "1" and the tenth shows "10".
        target.SetDataBoundString(0, Convert.ToString(Container.ItemIndex + 1, CultureInfo.CurrentCulture))
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control18() As HtmlInputHidden
        Dim ctrl As HtmlInputHidden = New HtmlInputHidden()
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        ' Every row gets the same ID. This works because each RepeaterItem is a naming container,
        ' which prefixes the rendered IDs per item.
        ctrl.ID = "hidSrcslno"
        AddHandler ctrl.DataBinding, AddressOf Me.__DataBinding__control18
        Return ctrl
    End Function

    Public Sub __DataBinding__control18(ByVal sender As Object, ByVal e As EventArgs)
        Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
        Dim Container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
        ' Copies the row's SR_SLNO column. Convert.ToString turns a DBNull into an empty string,
        ' so a null column gives an empty hidden value.
        target.Value = Convert.ToString(Container.DataItem("SR_SLNO"), CultureInfo.CurrentCulture)
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control19() As HtmlInputHidden
        Dim ctrl As HtmlInputHidden = New HtmlInputHidden()
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        ctrl.ID = "hidPtno"
        AddHandler ctrl.DataBinding, AddressOf Me.__DataBinding__control19
        Return ctrl
    End Function

    Public Sub __DataBinding__control19(ByVal sender As Object, ByVal e As EventArgs)
        Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
        Dim Container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
        ' Same pattern as hidSrcslno, so each row carries both its SR_SLNO and PT_NO in hidden
        ' inputs.
        target.Value = Convert.ToString(Container.DataItem("PT_NO"), CultureInfo.CurrentCulture)
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control20() As DataBoundLiteralControl
        ' Eleven static strings interleave with ten bound strings: static 0, bound 0, static 1 and
        ' so on up to bound 9, static 10. Bound 0, 1, 2, 4 and 5 are cell text; bound 3, 7, 8 and
        ' 9 fill style attributes opened by the preceding static string; bound 6 is raw HTML.
        Dim ctrl As DataBoundLiteralControl = New DataBoundLiteralControl(11, 10)
        ctrl.TemplateControl = Me
        ctrl.SetStaticString(0, vbCrLf & "                                        </td>" & vbCrLf & "                                        <td>" & vbCrLf & "                                            ")
        ctrl.SetStaticString(1, vbCrLf & "                                        </td>" & vbCrLf & "                                        <td>" & vbCrLf & "                                            " & vbCrLf & "                                            ")
        ctrl.SetStaticString(2, vbCrLf & "                                        </td>" & vbCrLf & "                                        <td>" & vbCrLf & "                                            " & vbCrLf & "                                            ")
        ' The M badge's style attribute is left open with a single quote. Bound string 3 supplies
        ' the display rules, and static string 4 closes the quote.
        ctrl.SetStaticString(3, vbCrLf & "                                        </td>" & vbCrLf & "                                        <td>" & vbCrLf & "                                         <div id=""DivMultipleSur"" title=""Multiple Surgery Request"" class=""Legend ""                                                 " & vbCrLf & "                                               style='")
        ctrl.SetStaticString(4, "'>" & vbCrLf & "                                                <b>M</b>" & vbCrLf & "                                                </div>" & vbCrLf & "                                            ")
        ctrl.SetStaticString(5, vbCrLf & "                                        </td>" & vbCrLf & "                                        <td>" & vbCrLf & "                                            ")
        ctrl.SetStaticString(6, vbCrLf & "                                        </td>" & vbCrLf & "                                        <td style=""text-align: left;"">" & vbCrLf & "                                            ")
        ' The AP, AC and AD badges take their style from bound strings 7, 8 and 9, followed by a
        ' fixed cursor rule. Each bound value therefore ends with a semicolon before "cursor".
        ctrl.SetStaticString(7, vbCrLf & "                                        </td>" & vbCrLf & "                                        <td style=""white-space: nowrap; width: 9%"">" & vbCrLf & "                                            <div id=""DivAssPending"" title=""Assessment Pending"" class="" Completed Legend LGShadow"" style='")
        ctrl.SetStaticString(8, "cursor: pointer;'>" & vbCrLf & "                                                AP" & vbCrLf & "                                            </div>" & vbCrLf & "                                            <div id=""DivAssComp"" title=""Assessment Completed"" class=""Arrived1 Legend LGShadow"" style='")
        ctrl.SetStaticString(9, "cursor: pointer;'>" & vbCrLf & "                                                AC" & vbCrLf & "                                            </div>" & vbCrLf & "                                            <div id=""DivAssDelet"" title=""Assessment Deleted"" class="" Renovation Legend LGShadow"" style='")
        ctrl.SetStaticString(10, "cursor: pointer;'>" & vbCrLf & "                                                AD" & vbCrLf & "                                            </div>" & vbCrLf & "                                        </td>" & vbCrLf & "                                        <td></td>" & vbCrLf & "                                    </tr>" & vbCrLf & "                                ")
        AddHandler ctrl.DataBinding, AddressOf Me.__DataBind__control20
        Return ctrl
    End Function

    Public Sub __DataBind__control20(ByVal sender As Object, ByVal e As EventArgs)
        Dim target As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
        Dim Container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
        ' Text from the data is HTML-encoded. Slots 3 and 6 to 9 are not encoded because they
        ' carry only the fixed style text or markup chosen in this method.
        target.SetDataBoundString(0, HttpUtility.HtmlEncode(Convert.ToString(Container.DataItem("PT_NO"), CultureInfo.CurrentCulture)))
        ' StrConv with ProperCase capitalises each word, so "KNEE REPLACEMENT" would become "Knee
        ' Replacement".
        target.SetDataBoundString(1, HttpUtility.HtmlEncode(Convert.ToString(StrConv(Container.DataItem("PTC_PTNAME"), VbStrConv.ProperCase), CultureInfo.CurrentCulture)))
        ' A DBNull STC_DESC gives an empty cell. If short-circuits, so StrConv is only reached
        ' when the value is not null.
        target.SetDataBoundString(2, HttpUtility.HtmlEncode(Convert.ToString(If(Not IsDBNull(Container.DataItem("STC_DESC")), StrConv(Container.DataItem("STC_DESC"), VbStrConv.ProperCase), ""), CultureInfo.CurrentCulture)))
        ' A surgerycnt of 2 or more shows the red M badge; 1 or less gives display:none and hides
        ' it.
        target.SetDataBoundString(3, Convert.ToString(IIf(Container.DataItem("surgerycnt") > 1, "display:block; color:red; margin-top: -2px;padding:2px;float:left;width: 8px;margin-right:2px;", "display:none;"), CultureInfo.CurrentCulture))
        target.SetDataBoundString(4, HttpUtility.HtmlEncode(Convert.ToString(If(Not IsDBNull(Container.DataItem("SRC_DESC")), StrConv(Container.DataItem("SRC_DESC"), VbStrConv.ProperCase), ""), CultureInfo.CurrentCulture)))
        ' RQ_SURDATE is converted with CDate and passed to GenFunction.GetDateString with the
        ' pattern "dd/MM/yyyy hh:mm tt". In that pattern hh is the 12-hour clock and tt is the
        ' AM/PM marker. The returned string is encoded into the date cell.
        target.SetDataBoundString(5, HttpUtility.HtmlEncode(Convert.ToString(New GenFunction().GetDateString(CDate(Container.DataItem("RQ_SURDATE")), "dd/MM/yyyy hh:mm tt"), CultureInfo.CurrentCulture)))
        ' Only an exact "Requested" in the STAUS column gives the RQ badge. Every other value,
        ' including empty, renders AK.
        target.SetDataBoundString(6, Convert.ToString(If(Container.DataItem("STAUS") = "Requested", "<span class='Legend LGBorder cssReqStatus'><b>RQ</b></span>", "<span class='Legend LGBorder cssAckStatus'><b>AK</b></span>"), CultureInfo.CurrentCulture))
        ' SRC_ASSESSTATUS turns on at most one badge. For example, "C" gives none, block, none
        ' across slots 7 to 9, so only AC shows. P shows AP, X shows AD, and any other code hides
        ' all three.
        target.SetDataBoundString(7, Convert.ToString(IIf(Container.DataItem("SRC_ASSESSTATUS") = "P", "display:block;", "display:none;"), CultureInfo.CurrentCulture))
        target.SetDataBoundString(8, Convert.ToString(IIf(Container.DataItem("SRC_ASSESSTATUS") = "C", "display:block;", "display:none;"), CultureInfo.CurrentCulture))
        target.SetDataBoundString(9, Convert.ToString(IIf(Container.DataItem("SRC_ASSESSTATUS") = "X", "display:block;", "display:none;"), CultureInfo.CurrentCulture))
    End Sub

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control16(ByVal container As Control)
        ' Item order: row start with the serial cell, two hidden inputs, then the remaining cells.
        ' The hidden inputs end up inside the first td because static string 0 of rowCells is what
        ' closes that td.
        Dim rowStart As DataBoundLiteralControl = Me.__BuildControl__control17()
        Dim slnoHidden, ptnoHidden As HtmlInputHidden
        Dim rowCells As DataBoundLiteralControl
        Dim parser As IParserAccessor = CType(container, IParserAccessor)
        parser.AddParsedSubObject(rowStart)
        slnoHidden = Me.__BuildControl__control18()
        parser.AddParsedSubObject(slnoHidden)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            "))
        ptnoHidden = Me.__BuildControl__control19()
        parser.AddParsedSubObject(ptnoHidden)
        rowCells = Me.__BuildControl__control20()
        parser.AddParsedSubObject(rowCells)
    End Sub

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control21(ByVal container As Control)
        Dim parser As IParserAccessor = CType(container, IParserAccessor)
        ' The footer only closes tbody and table, so the header slice must open them. The three
        ' templates form valid markup only when used together.
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    </tbody>" & vbCrLf & "                                    </table>" & vbCrLf & "                                "))
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControlrptPendingData() As Repeater
        Dim ctrl As Repeater = New Repeater()
        Me.rptPendingData = ctrl
        ctrl.TemplateControl = Me
        ctrl.HeaderTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control15))
        ' A fresh set of item controls is built per data row. No AlternatingItemTemplate is set,
        ' so every row uses this template and the same #f4f4f4 background.
        ctrl.ItemTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control16))
        ctrl.FooterTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control21))
        ctrl.ID = "rptPendingData"
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlspnAssPen() As HtmlGenericControl
        Dim ctrl As HtmlGenericControl = New HtmlGenericControl("span")
        Me.spnAssPen = ctrl
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("title", "Assessment Pending")
        CType(ctrl, IAttributeAccessor).SetAttribute("style", "margin-left: 3px;")
        CType(ctrl, IAttributeAccessor).SetAttribute("class", "Completed Legend LGShadow")
        ctrl.ID = "spnAssPen"
        Dim parser As IParserAccessor = CType(ctrl, IParserAccessor)
        ' Fixed legend text explaining the AP badge used in the rows. The AC and AD spans below
        ' reuse the same classes as their row badges.
        parser.AddParsedSubObject(New LiteralControl("<b>AP-Assessment Pending</b>"))
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlspnAssComp() As HtmlGenericControl
        Dim ctrl As HtmlGenericControl = New HtmlGenericControl("span")
        Me.spnAssComp = ctrl
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("title", "Assessment Completed")
        CType(ctrl, IAttributeAccessor).SetAttribute("style", "margin-left: 3px;")
        CType(ctrl, IAttributeAccessor).SetAttribute("class", "Arrived1 Legend LGShadow")
        ctrl.ID = "spnAssComp"
        Dim parser As IParserAccessor = CType(ctrl, IParserAccessor)
        parser.AddParsedSubObject(New LiteralControl("<b>AC-Assessment Completed</b>"))
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlspnAssDelt() As HtmlGenericControl
        Dim ctrl As HtmlGenericControl = New HtmlGenericControl("span")
        Me.spnAssDelt = ctrl
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("title", "Assessment Deleted")
        CType(ctrl, IAttributeAccessor).SetAttribute("style", "margin-left: 3px;")
        CType(ctrl, IAttributeAccessor).SetAttribute("class", "Renovation Legend LGShadow")
        ctrl.ID = "spnAssDelt"
        Dim parser As IParserAccessor = CType(ctrl, IParserAccessor)
        parser.AddParsedSubObject(New LiteralControl("<b>AD-Assessment Deleted</b>"))
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlbtSave() As HtmlInputButton
        Dim ctrl As HtmlInputButton = New HtmlInputButton()
        Me.btSave = ctrl
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "button")
        ctrl.ID = "btSave"
        ctrl.Value = "New Booking"
        CType(ctrl, IAttributeAccessor).SetAttribute("class", "NewButton")
        CType(ctrl, IAttributeAccessor).SetAttribute("title", "Click to book new surgery")
        CType(ctrl, IAttributeAccessor).SetAttribute("style", "padding: 5px; height: 34px; width: 100px; float: right; margin-right: 12px;")
        ' Calls BookTheatreNew with no argument, unlike a row click, which passes the clicked row
        ' to BookTheatre.
        CType(ctrl, IAttributeAccessor).SetAttribute("onclick", "BookTheatreNew();")
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control14(ByVal container As Control)
        Dim searchType, backDays As HtmlInputHidden
        Dim dateDiv As HtmlGenericControl
        Dim refreshButton As HtmlInputButton
        Dim pendingRepeater As Repeater
        Dim pendingSpan, completedSpan, deletedSpan As HtmlGenericControl
        Dim saveButton As HtmlInputButton
        ' Panel content in render order: two hidden fields, the date range, the search button, the
        ' repeater table, the legend spans and the new booking button, with static resource slices
        ' between them.
        Dim parser As IParserAccessor = CType(container, IParserAccessor)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
        searchType = Me.__BuildControlhidSearchType()
        parser.AddParsedSubObject(searchType)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
        backDays = Me.__BuildControlhidBackDays()
        parser.AddParsedSubObject(backDays)
        ' The slices continue back to back: 5333+257=5590, then 5590+359=5949, then 5949+607=6556.
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(5333, 257, True))
        dateDiv = Me.__BuildControldivDate()
        parser.AddParsedSubObject(dateDiv)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        </div>" & vbCrLf & "                        <div style=""float: left; position: relative;"">" & vbCrLf & "                            "))
        refreshButton = Me.__BuildControlbtnrefresh()
        parser.AddParsedSubObject(refreshButton)
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(5590, 359, True))
        pendingRepeater = Me.__BuildControlrptPendingData()
        parser.AddParsedSubObject(pendingRepeater)
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(5949, 607, True))
        pendingSpan = Me.__BuildControlspnAssPen()
        parser.AddParsedSubObject(pendingSpan)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                "))
        completedSpan = Me.__BuildControlspnAssComp()
        parser.AddParsedSubObject(completedSpan)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                "))
        deletedSpan = Me.__BuildControlspnAssDelt()
        parser.AddParsedSubObject(deletedSpan)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                "))
        saveButton = Me.__BuildControlbtSave()
        parser.AddParsedSubObject(saveButton)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            </div>" & vbCrLf & "                        </div>" & vbCrLf & "                    </div>" & vbCrLf & "                "))
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControlUpdParameter() As UpdatePanel
        Dim ctrl As UpdatePanel = New UpdatePanel()
        Me.UpdParameter = ctrl
        ' Content is supplied as a template, so the panel instantiates it. On a partial postback,
        ' only what this template builds is re-rendered.
        ctrl.ContentTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control14))
        ctrl.ID = "UpdParameter"
        ' TryCast with ?. sets the style only if UpdatePanel implements IAttributeAccessor;
        ' otherwise the call is skipped without error.
        TryCast(CObj(ctrl), IAttributeAccessor)?.SetAttribute("style", "width: 100%; height: 100%; margin-top: 0px !important; box-sizing: border-box;")
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlform1() As HtmlForm
        Dim ctrl As HtmlForm = New HtmlForm()
        Me.form1 = ctrl
        ctrl.ID = "form1"
        Dim scriptManager As ScriptManager
        Dim progress As UpdateProgress
        Dim panel As UpdatePanel
        Dim parser As IParserAccessor = CType(ctrl, IParserAccessor)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        "))
        scriptManager = Me.__BuildControlscripmanager1()
        parser.AddParsedSubObject(scriptManager)
        ' Fixed-height container (536px) wrapping both the progress message and the panel, so both
        ' render inside the same bordered box.
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        <div id=""SummaryDiv"" style=""width: 100%; height: 536px; margin-top: 0px; padding: 3px; border: 1px solid lightgray; box-sizing: border-box; background-color: white;"">" & vbCrLf & "            "))
        progress = Me.__BuildControlUpdateProgress1()
        parser.AddParsedSubObject(progress)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "            "))
        panel = Me.__BuildControlUpdParameter()
        parser.AddParsedSubObject(panel)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        </div>" & vbCrLf & "    "))
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControlTree(ByVal page As theatre_theatrependingrequistionlist_aspx)
        ' Runs before any control is created, so the page's culture is in place before the
        ' CultureInfo.CurrentCulture conversions in the data-binding handlers.
        Me.InitializeCulture()
        Dim head As HtmlHead
        Dim form As HtmlForm
        Dim parser As IParserAccessor = CType(page, IParserAccessor)
        ' Doctype and html opening are literal text. Only the head and the form are server
        ' controls at the top level.
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf & "<!DOCTYPE html PUBLIC ""-//W3C//DTD XHTML 1.0 Transitional//EN"" ""http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd"">" & vbCrLf & "<html xmlns=""http://www.w3.org/1999/xhtml"">" & vbCrLf))
        head = Me.__BuildControl__control2()
        parser.AddParsedSubObject(head)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "<body>" & vbCrLf & "    "))
        form = Me.__BuildControlform1()
        parser.AddParsedSubObject(form)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "</body>" & vbCrLf & "</html>" & vbCrLf))
    End Sub

    <DebuggerNonUserCode()>
    Protected Overrides Sub FrameworkInitialize()
        MyBase.FrameworkInitialize()
        ' This must come before __BuildControlTree, because the head, header template and panel
        ' builders read slices through this pointer.
        Me.SetStringResourcePointer(__stringResource, 0)
        Me.__BuildControlTree(Me)
        Me.AddWrappedFileDependencies(__fileDependencies)
        ' Enables request validation for form, query string and cookie values, which then throw on
        ' markup-like input when those collections are read.
        Me.Request.ValidateInput()
    End Sub

    <DebuggerNonUserCode()>
    Public Overrides Function GetTypeHashCode() As Integer
        ' Fixed integer the framework uses to identify this page type.
        Return -877963174
    End Function

    <DebuggerNonUserCode()>
    Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
        ' Passes the request to the base handler, which runs the page lifecycle, including
        ' FrameworkInitialize.
        MyBase.ProcessRequest(context)
    End Sub
End Class
End Namespace
