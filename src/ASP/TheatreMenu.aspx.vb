' Builds and renders the theatre menu page by constructing its server control tree in code, with
' no markup file parsed at request time. FrameworkInitialize points the page at a shared string
' resource, and __BuildControlTree then creates one HtmlForm. That form holds a ScriptManager, a
' scrolling menu section, a right panel, an UpdateProgress and an UpdatePanel whose template
' creates the patient, remarks, surgery, allergy and schedule controls. Each __BuildControl
' function creates one control, stores it in the inherited field of the same name, sets its ID and
' attributes, and appends its children in display order. The static markup between controls comes
' from inline literals or from offset-and-length slices of the shared resource. At render time
' __Render__control1 writes the page shell around the form and echoes the encoded pt_no request
' value twice.
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.HtmlControls

Namespace ASP
    ''' <summary>
    ''' Page class that takes its control fields from NS_PatientMenu. It adds the construction of
    ''' the control tree, a custom render method and the page setup below.
    ''' </summary>
    <System.Runtime.CompilerServices.CompilerGlobalScope()>
    Public Class theatre_theatremenu_aspx
        Inherits Global.NS_PatientMenu

        ''' <summary>
        ''' Set to True once the first constructor run has filled the two shared fields below. Later
        ''' instances skip the resource read and the dependency wrapping and reuse the stored
        ''' values.
        ''' </summary>
        Private Shared __initialized As Boolean
        ''' <summary>
        ''' Handle returned by ReadStringResource. FrameworkInitialize passes it to
        ''' SetStringResourcePointer so the offset and length reads in the build and render methods
        ''' find their text.
        ''' </summary>
        Private Shared __stringResource As Object
        ''' <summary>
        ''' Wrapped list of the page's two files, built once in the constructor and registered again
        ''' by AddWrappedFileDependencies on every request.
        ''' </summary>
        Private Shared __fileDependencies As Object

        ''' <summary>
        ''' The virtual path and the script timeout are set on every instance. The resource read and
        ''' the dependency wrapping run only while __initialized is False.
        ''' </summary>
        <DebuggerNonUserCode()>
        Public Sub New()
            ' Same path as the first dependency entry below; the page uses it to know its own
            ' location when resolving relative URLs.
            Me.AppRelativeVirtualPath = "~/Theatre/TheatreMenu.aspx"
            If Not __initialized Then
                __stringResource = Me.ReadStringResource()
                ' Dim dependencies(1) gives two slots, index 0 for the markup file and index 1 for
                ' its code file.
                Dim dependencies(1) As String
                dependencies(0) = "~/Theatre/TheatreMenu.aspx"
                dependencies(1) = "~/Theatre/TheatreMenu.aspx.vb"
                __fileDependencies = Me.GetWrappedFileDependencies(dependencies)
                ' Set last, after both shared fields are assigned, so an instance that sees True
                ' finds them already filled.
                __initialized = True
            End If
            ' ScriptTimeout is in seconds, so 30000000 allows about 347 days (30,000,000 /
            ' 86,400). It is set outside the first-run block because it applies to the current
            ' request, and ASP.NET enforces it only when debug compilation is off.
            Server.ScriptTimeout = 30000000
        End Sub

        ''' <summary>
        ''' False means handlers such as Page_Load are not attached by name. Page events must be
        ''' hooked with Handles clauses, using the WithEvents fields of NS_PatientMenu.
        ''' </summary>
        Protected Overrides ReadOnly Property SupportAutoEvents As Boolean
            Get
                Return False
            End Get
        End Property

        ''' <summary>
        ''' Creates the page's ScriptManager. It is appended as the form's first child so that it
        ''' exists before UpdPanelAllergy and updateProgress1, which need a ScriptManager on the
        ''' page when they initialise.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlScriptManager1() As ScriptManager
            Dim ctrl As New ScriptManager()
            ' Every builder assigns the new control to its inherited field before configuring it,
            ' so page code can reach the control by that field name.
            ScriptManager1 = ctrl
            ctrl.ID = "ScriptManager1"
            Return ctrl
        End Function

        ''' <summary>
        ''' Creates the section that holds the menu. Its fixed 465px height with overflow:auto makes
        ''' a long menu scroll inside the box instead of stretching the page. Its only child is a
        ''' whitespace literal, so it renders empty until content is added.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlmenuContainer() As HtmlGenericControl
            Dim ctrl As New HtmlGenericControl("section")
            menuContainer = ctrl
            ' IAttributeAccessor writes raw HTML attributes, so style and class go out exactly as
            ' given. ID, by contrast, is set through the property so that ASP.NET can derive the
            ' client id.
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "height: 465px; overflow: auto;")
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "ac-container")
            ctrl.ID = "menuContainer"
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbTab & vbTab & vbTab))
            Return ctrl
        End Function

        ''' <summary>
        ''' Builds a bordered div with Visible = False, which means the server does not render it at
        ''' all. Server code must set Visible to True before it can appear; client script alone
        ''' cannot reveal it.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlDivBottomImage() As HtmlGenericControl
            Dim ctrl As New HtmlGenericControl("div")
            DivBottomImage = ctrl
            ctrl.Visible = False
            ctrl.ID = "DivBottomImage"
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "margin-left: 25px;" & vbCrLf & "                    border: 1px solid #bb9e9e;  padding: 1px;color: #d65050;margin-top: 3px;")
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                "))
            Return ctrl
        End Function

        ''' <summary>
        ''' Unlike DivBottomImage, this div is always rendered but hidden with display: none, so
        ''' client script can show it. Its literal child is a plain img with the client id
        ''' btnDialogClose, which the server never sees as a control.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlDivRightCloseButton() As HtmlGenericControl
            Dim ctrl As New HtmlGenericControl("div")
            DivRightCloseButton = ctrl
            ctrl.ID = "DivRightCloseButton"
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "right: 0px; width: 15px; height: 22px;" & vbCrLf & "                border-bottom-color: White; border-bottom-width: 1px; background-color: rgb(211, 71, 27);" & vbCrLf & "                display: none")
            Dim parser As IParserAccessor = ctrl
            ' Raw markup is not rewritten by ASP.NET, so ../Img is taken relative to the page's
            ' folder: from ~/Theatre it reaches ~/Img.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                <img src=""../Img/whiteclose.png"" id=""btnDialogClose"" style=""margin-left: -3px;"" title=""Close"" />"))
            Return ctrl
        End Function

        ''' <summary>
        ''' Creates the right panel, whose whole content is the first slice of the shared resource,
        ''' offset 0 with length 311.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControldivRightPanel() As HtmlGenericControl
            Dim ctrl As New HtmlGenericControl("div")
            divRightPanel = ctrl
            ctrl.ID = "divRightPanel"
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "top: 1px; height: 99.6%;")
            Dim parser As IParserAccessor = ctrl
            ' Resource slices follow one another without gaps: 0+311=311, 311+689=1000,
            ' 1000+349=1349, 1349+393=1742 and 1742+649=2391. The render slices continue at 2391,
            ' 9665 and 10936, so changing one length shifts every later offset.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(0, 311, True))
            Return ctrl
        End Function

        ''' <summary>
        ''' Template callback for updateProgress1. Each time the progress template is instantiated,
        ''' it adds one literal holding the loading-status div to the container it is given.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control2(__ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    <div class=""divLoadStatus"" style=""top: 40px"">" & vbCrLf & "                        Working...Please Wait...</div>" & vbCrLf & "                "))
        End Sub

        ''' <summary>
        ''' Creates the progress indicator. No AssociatedUpdatePanelID is set, so it shows its
        ''' template during any asynchronous postback on the page, such as one from UpdPanelAllergy.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlupdateProgress1() As UpdateProgress
            Dim ctrl As New UpdateProgress()
            updateProgress1 = ctrl
            ' CompiledTemplateBuilder wraps the callback as a template. __BuildControl__control2
            ' runs only when the template is instantiated, not at this point.
            ctrl.ProgressTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control2))
            ctrl.ID = "updateProgress1"
            Return ctrl
        End Function

        ''' <summary>
        ''' Patient photo, which starts as the nophoto.png placeholder. TemplateControl = Me lets
        ''' the relative Src be resolved against this page's folder when the image renders.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlimgPhoto() As HtmlImage
            Dim ctrl As New HtmlImage()
            imgPhoto = ctrl
            ctrl.TemplateControl = Me
            ctrl.Src = "../Img/nophoto.png"
            ctrl.ID = "imgPhoto"
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "LGShadow LGBorder")
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "padding: 4px; border-color: rgb(168, 168, 168); width: 43%;")
            Return ctrl
        End Function

        ''' <summary>
        ''' Flag image built with Visible = False, so it stays out of the output until server code
        ''' turns it on. It shares its source image and the Vulnerable and InfectionFlag classes
        ''' with btnVulnerble; only its title and the extra Contagious class tell the two apart.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlbtnContagious() As HtmlImage
            Dim ctrl As New HtmlImage()
            btnContagious = ctrl
            ctrl.TemplateControl = Me
            ctrl.Src = "../img/Diseases.png"
            CType(ctrl, IAttributeAccessor).SetAttribute("title", "Contagious")
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "Vulnerable Contagious InfectionFlag")
            ctrl.Visible = False
            ctrl.ID = "btnContagious"
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "margin-top: -2px; width: auto;" & vbCrLf & "                                    cursor: pointer;")
            Return ctrl
        End Function

        ''' <summary>
        ''' Same setup as btnContagious but without the Contagious class, so CSS or script that
        ''' selects .Contagious does not match it.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlbtnVulnerble() As HtmlImage
            Dim ctrl As New HtmlImage()
            btnVulnerble = ctrl
            ctrl.TemplateControl = Me
            ctrl.Src = "../img/Diseases.png"
            CType(ctrl, IAttributeAccessor).SetAttribute("title", "Vulnerable")
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "Vulnerable  InfectionFlag")
            ctrl.Visible = False
            ctrl.ID = "btnVulnerble"
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "margin-top: -2px; width: auto;" & vbCrLf & "                                    cursor: pointer;")
            Return ctrl
        End Function

        ''' <summary>
        ''' Emergency flag in the photo header, hidden until server code sets Visible. The separate
        ''' imgEmergency inside DivInfo has no such setting and renders by default.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlbtnEmergency() As HtmlImage
            Dim ctrl As New HtmlImage()
            btnEmergency = ctrl
            ctrl.TemplateControl = Me
            ctrl.Src = "../Img/Emergency.png"
            CType(ctrl, IAttributeAccessor).SetAttribute("title", "Emergency")
            ctrl.Visible = False
            ctrl.ID = "btnEmergency"
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "width: auto;")
            Return ctrl
        End Function

        ''' <summary>
        ''' imgMLC, imgVIP and imgVVIP follow the same pattern as btnEmergency: each is built hidden
        ''' and renders only after server code sets Visible.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlimgMLC() As HtmlImage
            Dim ctrl As New HtmlImage()
            imgMLC = ctrl
            ctrl.TemplateControl = Me
            ctrl.Src = "../Img/MLC.png"
            CType(ctrl, IAttributeAccessor).SetAttribute("title", "MLC")
            ctrl.Visible = False
            ctrl.ID = "imgMLC"
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "width: auto;")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlimgVIP() As HtmlImage
            Dim ctrl As New HtmlImage()
            imgVIP = ctrl
            ctrl.TemplateControl = Me
            ctrl.Src = "../Img/vip.png"
            CType(ctrl, IAttributeAccessor).SetAttribute("title", "VIP Patient")
            ctrl.Visible = False
            ctrl.ID = "imgVIP"
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "padding-top: 5px; width: auto;")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlimgVVIP() As HtmlImage
            Dim ctrl As New HtmlImage()
            imgVVIP = ctrl
            ctrl.TemplateControl = Me
            ctrl.Src = "../Img/vvip.png"
            CType(ctrl, IAttributeAccessor).SetAttribute("title", "VVIP Patient")
            ctrl.Visible = False
            ctrl.ID = "imgVVIP"
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "padding-top: 5px; width: auto;")
            Return ctrl
        End Function

        ''' <summary>
        ''' Patient id box. Its only child is a whitespace literal, so it renders empty until server
        ''' code sets its text or inner HTML, which replaces that literal.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControllblPatientId() As HtmlGenericControl
            Dim ctrl As New HtmlGenericControl("div")
            lblPatientId = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "BlueRTCurveBox")
            ctrl.ID = "lblPatientId"
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
            Return ctrl
        End Function

        ''' <summary>
        ''' Name box, using the same empty-until-filled pattern as lblPatientId; only the curve-box
        ''' class differs.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControllblPatientName() As HtmlGenericControl
            Dim ctrl As New HtmlGenericControl("div")
            lblPatientName = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "RedRBCurveBox")
            ctrl.ID = "lblPatientName"
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
            Return ctrl
        End Function

        ''' <summary>
        ''' Age line, styled inline with bold, right-aligned 14px text and a gray bottom border that
        ''' separates it from the lines below.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControllblPatientAge() As HtmlGenericControl
            Dim ctrl As New HtmlGenericControl("div")
            lblPatientAge = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "PSub")
            ctrl.ID = "lblPatientAge"
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "text-align: right; font-weight: bold;" & vbCrLf & "                            font-size: 14px; color: black; line-height: 21px; border-bottom: 1px solid gray;" & vbCrLf & "                            margin-bottom: 5px;")
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
            Return ctrl
        End Function

        ''' <summary>
        ''' lblPatientDob, lblPatientContact, lblpatientInsurance and lblPatientAddress share the
        ''' PSub class and have no inline style. Their order on screen comes from the order in which
        ''' __BuildControl__control3 appends them, not from these functions.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControllblPatientDob() As HtmlGenericControl
            Dim ctrl As New HtmlGenericControl("div")
            lblPatientDob = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "PSub")
            ctrl.ID = "lblPatientDob"
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControllblPatientContact() As HtmlGenericControl
            Dim ctrl As New HtmlGenericControl("div")
            lblPatientContact = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "PSub")
            ctrl.ID = "lblPatientContact"
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
            Return ctrl
        End Function

        ''' <summary>
        ''' The lower-case p is part of both the field name and the ID. getElementById is
        ''' case-sensitive, so client lookups need this exact spelling.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControllblpatientInsurance() As HtmlGenericControl
            Dim ctrl As New HtmlGenericControl("div")
            lblpatientInsurance = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "PSub")
            ctrl.ID = "lblpatientInsurance"
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControllblPatientAddress() As HtmlGenericControl
            Dim ctrl As New HtmlGenericControl("div")
            lblPatientAddress = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "PSub")
            ctrl.ID = "lblPatientAddress"
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
            Return ctrl
        End Function

        ''' <summary>
        ''' Occupation line, set apart from the other PSub lines by a translucent green background,
        ''' bold text and 5px padding.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControllblPatientOccupation() As HtmlGenericControl
            Dim ctrl As New HtmlGenericControl("div")
            lblPatientOccupation = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "PSub")
            ctrl.ID = "lblPatientOccupation"
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "background-color: rgba(57, 153, 19, 0.16);" & vbCrLf & "                            color: rgb(27, 25, 27); font-weight: bold; padding: 5px;")
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControllblIPNumber() As HtmlGenericControl
            Dim ctrl As New HtmlGenericControl("div")
            lblIPNumber = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "PSub")
            ctrl.ID = "lblIPNumber"
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
            Return ctrl
        End Function

        ''' <summary>
        ''' lblBedNumber and lblRoomType both use display: inline-block, so the bed number and room
        ''' type sit side by side, with the 5px gap coming from this div's margin-right.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControllblBedNumber() As HtmlGenericControl
            Dim ctrl As New HtmlGenericControl("div")
            lblBedNumber = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "PSub")
            ctrl.ID = "lblBedNumber"
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "display: inline-block;" & vbCrLf & "                            margin-right: 5px;")
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControllblRoomType() As HtmlGenericControl
            Dim ctrl As New HtmlGenericControl("div")
            lblRoomType = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "PSub")
            ctrl.ID = "lblRoomType"
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "display: inline-block;")
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
            Return ctrl
        End Function

        ''' <summary>
        ''' Has no inline-block style, so the nursing station starts on its own line after the bed
        ''' and room pair.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControllblNursingStation() As HtmlGenericControl
            Dim ctrl As New HtmlGenericControl("div")
            lblNursingStation = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "PSub")
            ctrl.ID = "lblNursingStation"
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
            Return ctrl
        End Function

        ''' <summary>
        ''' Remarks box rendered readonly, so the browser blocks typing until script removes the
        ''' attribute. maxlength caps input at 2000 characters in the browser; nothing here checks
        ''' posted values against it.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControltxtRemarks() As HtmlTextArea
            Dim ctrl As New HtmlTextArea()
            txtRemarks = ctrl
            CType(ctrl, IAttributeAccessor).SetAttribute("placeholder", "Enter Remarks")
            ctrl.ID = "txtRemarks"
            CType(ctrl, IAttributeAccessor).SetAttribute("readonly", "readonly")
            CType(ctrl, IAttributeAccessor).SetAttribute("maxlength", "2000")
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "max-height: 300px;")
            Return ctrl
        End Function

        ''' <summary>
        ''' Save button, rendered but hidden with display: none. Its type is button, so clicking it
        ''' does not submit the form by itself.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlbtnSaveRemarks() As HtmlInputButton
            Dim ctrl As New HtmlInputButton()
            btnSaveRemarks = ctrl
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "button")
            ctrl.ID = "btnSaveRemarks"
            ctrl.Value = "Save"
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "NewButton")
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "display: none;")
            Return ctrl
        End Function

        ''' <summary>
        ''' Wraps the remarks editor: a fixed-position comment icon, then txtRemarks and
        ''' btnSaveRemarks. Each child is built by its own function at the point where it appears,
        ''' so the children keep display order.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlDivRemarks() As HtmlGenericControl
            Dim ctrl As New HtmlGenericControl("div")
            DivRemarks = ctrl
            ctrl.TemplateControl = Me
            ctrl.ID = "DivRemarks"
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "width: 100%;")
            Dim remarks As HtmlTextArea
            Dim saveRemarks As HtmlInputButton
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            <img src=""../img/DocComments.png"" style=""position: fixed; margin-top: 15px; margin-left: 3px;"" />" & vbCrLf & "                            "))
            ' Child builders run inside the parent's builder, so txtRemarks and btnSaveRemarks
            ' exist only after DivRemarks is built, which itself happens inside the
            ' UpdPanelAllergy template.
            remarks = __BuildControltxtRemarks()
            parser.AddParsedSubObject(remarks)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            "))
            saveRemarks = __BuildControlbtnSaveRemarks()
            parser.AddParsedSubObject(saveRemarks)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
            Return ctrl
        End Function

        ''' <summary>
        ''' Rendered but hidden with display: none, so it is present in the page output and client
        ''' script can reach it by id while users never see it.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlbtnRefreshAllergy() As HtmlInputButton
            Dim ctrl As New HtmlInputButton()
            btnRefreshAllergy = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "button")
            ctrl.ID = "btnRefreshAllergy"
            ctrl.Value = "refresh"
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "display: none")
            Return ctrl
        End Function

        ''' <summary>
        ''' Same hidden-button pattern as btnRefreshAllergy, with its own ID so the two can be told
        ''' apart.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlbtnRefreshPatientInfo() As HtmlInputButton
            Dim ctrl As New HtmlInputButton()
            btnRefreshPatientInfo = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "button")
            ctrl.ID = "btnRefreshPatientInfo"
            ctrl.Value = "refresh"
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "display: none")
            Return ctrl
        End Function

        ''' <summary>
        ''' Header bar for the surgery block. Unlike the other divs it carries static text, a
        ''' non-breaking space followed by Surgery Details, so it is never empty.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlSurgoryHead() As HtmlGenericControl
            Dim ctrl As New HtmlGenericControl("div")
            SurgoryHead = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "UserName")
            ctrl.ID = "SurgoryHead"
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "color: #fff; font-weight: normal; padding: 0px;" & vbCrLf & "                            border-radius: 0px; background-color: rgb(27, 137, 211);")
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            &nbsp;Surgery Details" & vbCrLf & "                        "))
            Return ctrl
        End Function

        ''' <summary>
        ''' Surgery name line, empty until filled, with a 10px top margin that separates it from the
        ''' header.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControllblSurgoryName() As HtmlGenericControl
            Dim ctrl As New HtmlGenericControl("div")
            lblSurgoryName = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "PSub")
            ctrl.ID = "lblSurgoryName"
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "color: rgb(27, 25, 27); padding: 0px;" & vbCrLf & "                            margin-top: 10px;")
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
            Return ctrl
        End Function

        ''' <summary>
        ''' Allergy box, empty until filled, with shadow and border classes and 5px of space before
        ''' the line break that follows it in the panel.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlDivAlergy() As HtmlGenericControl
            Dim ctrl As New HtmlGenericControl("div")
            DivAlergy = ctrl
            ctrl.TemplateControl = Me
            ctrl.ID = "DivAlergy"
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "Alergy LGShadow LGBorder")
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "margin-bottom: 5px;")
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
            Return ctrl
        End Function

        ''' <summary>
        ''' Assessment text, built as a label element that stays empty until filled, with a purple
        ''' background and white text.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControllblAssessment() As HtmlGenericControl
            Dim ctrl As New HtmlGenericControl("label")
            lblAssessment = ctrl
            ctrl.ID = "lblAssessment"
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "LGShadow")
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "padding: 4px 5px;" & vbCrLf & "                                margin-right: 48px; background-color: #8A1087; color: white;")
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            "))
            Return ctrl
        End Function

        ''' <summary>
        ''' Approval text, a label element like lblAssessment but with a dark red background. In
        ''' DivInfo it sits below lblAssessment, after a line break.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControllblApproval() As HtmlGenericControl
            Dim ctrl As New HtmlGenericControl("label")
            lblApproval = ctrl
            ctrl.ID = "lblApproval"
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "padding: 4px 5px; background-color: rgba(187, 6, 6, 0.94);" & vbCrLf & "                                color: white;")
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "LGShadow")
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            "))
            Return ctrl
        End Function

        ''' <summary>
        ''' Unlike btnEmergency, this image has no Visible = False, so it renders on every request
        ''' unless server code hides it. It floats left inside DivInfo.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlimgEmergency() As HtmlImage
            Dim ctrl As New HtmlImage()
            imgEmergency = ctrl
            ctrl.Alt = ""
            ctrl.Src = "../Img/Emergency.png"
            CType(ctrl, IAttributeAccessor).SetAttribute("title", "Emergency")
            ctrl.ID = "imgEmergency"
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "float: left; cursor: default;")
            Return ctrl
        End Function

        ''' <summary>
        ''' Groups the assessment and approval labels, with a line break between them, followed by
        ''' the emergency image.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlDivInfo() As HtmlGenericControl
            Dim ctrl As New HtmlGenericControl("div")
            DivInfo = ctrl
            ctrl.TemplateControl = Me
            ctrl.ID = "DivInfo"
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "margin-top: 5px; padding: 0px; margin-bottom: 5px;")
            Dim assessment, approval As HtmlGenericControl
            Dim emergency As HtmlImage
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            "))
            assessment = __BuildControllblAssessment()
            parser.AddParsedSubObject(assessment)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            <br />" & vbCrLf & "                            "))
            approval = __BuildControllblApproval()
            parser.AddParsedSubObject(approval)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            "))
            emergency = __BuildControlimgEmergency()
            parser.AddParsedSubObject(emergency)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
            Return ctrl
        End Function

        ''' <summary>
        ''' Schedule label, empty until filled; DivSchedule wraps it and adds a 10px top margin.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControllblSchdule() As HtmlGenericControl
            Dim ctrl As New HtmlGenericControl("label")
            lblSchdule = ctrl
            ctrl.ID = "lblSchdule"
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            "))
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlDivSchedule() As HtmlGenericControl
            Dim ctrl As New HtmlGenericControl("div")
            DivSchedule = ctrl
            ctrl.TemplateControl = Me
            ctrl.ID = "DivSchedule"
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "margin-top: 10px;")
            Dim schedule As HtmlGenericControl
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            "))
            schedule = __BuildControllblSchdule()
            parser.AddParsedSubObject(schedule)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
            Return ctrl
        End Function

        ''' <summary>
        ''' Content template of UpdPanelAllergy. When the panel instantiates it, this method creates
        ''' every patient-detail control and appends it to the given container in display order.
        ''' Literals and two resource slices (311 to 1000 and 1000 to 1349) supply the static markup
        ''' between the controls. The inherited fields for these controls are assigned only inside
        ''' their builders, so they stay Nothing until this method has run.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control3(__ctrl As Control)
            Dim photo As HtmlImage
            Dim patientAge, patientDob, patientContact, patientInsurance, patientAddress, patientOccupation, ipNumber, bedNumber, roomType, nursingStation As HtmlGenericControl
            Dim contagious As HtmlImage
            Dim remarks As HtmlGenericControl
            Dim refreshAllergy, refreshPatientInfo As HtmlInputButton
            Dim surgeryHead, surgeryName, allergy, info, schedule As HtmlGenericControl
            Dim vulnerable, emergency, mlc, vip, vvip As HtmlImage
            Dim patientId, patientName As HtmlGenericControl
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
            photo = __BuildControlimgPhoto()
            parser.AddParsedSubObject(photo)
            ' Slice at offset 311 with length 689, placed between the photo and the flag images;
            ' the next slice starts at 311 + 689 = 1000.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(311, 689, True))
            contagious = __BuildControlbtnContagious()
            parser.AddParsedSubObject(contagious)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                "))
            vulnerable = __BuildControlbtnVulnerble()
            parser.AddParsedSubObject(vulnerable)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                "))
            emergency = __BuildControlbtnEmergency()
            parser.AddParsedSubObject(emergency)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                "))
            mlc = __BuildControlimgMLC()
            parser.AddParsedSubObject(mlc)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                "))
            vip = __BuildControlimgVIP()
            parser.AddParsedSubObject(vip)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                "))
            vvip = __BuildControlimgVVIP()
            parser.AddParsedSubObject(vvip)
            ' Slice at offset 1000 with length 349, separating the last flag image from the
            ' patient id box.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(1000, 349, True))
            patientId = __BuildControllblPatientId()
            parser.AddParsedSubObject(patientId)
            ' The HTML comments in these literals are sent to the browser as part of the page
            ' output; they are not server-side comments.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        <!-- Name <br>-->" & vbCrLf & "                        "))
            patientName = __BuildControllblPatientName()
            parser.AddParsedSubObject(patientName)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        <!--Gender/ Age <br>-->" & vbCrLf & "                        "))
            patientAge = __BuildControllblPatientAge()
            parser.AddParsedSubObject(patientAge)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        <!--DOB<br>-->" & vbCrLf & "                        "))
            patientDob = __BuildControllblPatientDob()
            parser.AddParsedSubObject(patientDob)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
            patientContact = __BuildControllblPatientContact()
            parser.AddParsedSubObject(patientContact)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
            patientInsurance = __BuildControllblpatientInsurance()
            parser.AddParsedSubObject(patientInsurance)
            ' lblpatientInsuranceInfo is plain markup, not a server control, so server code has no
            ' field for it and only client script can fill it.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        <div class=""PSub"" id=""lblpatientInsuranceInfo"">" & vbCrLf & "                        </div>" & vbCrLf & "                        "))
            patientAddress = __BuildControllblPatientAddress()
            parser.AddParsedSubObject(patientAddress)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
            patientOccupation = __BuildControllblPatientOccupation()
            parser.AddParsedSubObject(patientOccupation)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
            ipNumber = __BuildControllblIPNumber()
            parser.AddParsedSubObject(ipNumber)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
            bedNumber = __BuildControllblBedNumber()
            parser.AddParsedSubObject(bedNumber)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
            roomType = __BuildControllblRoomType()
            parser.AddParsedSubObject(roomType)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
            nursingStation = __BuildControllblNursingStation()
            parser.AddParsedSubObject(nursingStation)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
            remarks = __BuildControlDivRemarks()
            parser.AddParsedSubObject(remarks)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
            refreshAllergy = __BuildControlbtnRefreshAllergy()
            parser.AddParsedSubObject(refreshAllergy)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
            refreshPatientInfo = __BuildControlbtnRefreshPatientInfo()
            parser.AddParsedSubObject(refreshPatientInfo)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        <div>" & vbCrLf & "                            </div>" & vbCrLf & "                        "))
            surgeryHead = __BuildControlSurgoryHead()
            parser.AddParsedSubObject(surgeryHead)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
            surgeryName = __BuildControllblSurgoryName()
            parser.AddParsedSubObject(surgeryName)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
            allergy = __BuildControlDivAlergy()
            parser.AddParsedSubObject(allergy)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        <br />" & vbCrLf & "                        "))
            info = __BuildControlDivInfo()
            parser.AddParsedSubObject(info)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
            schedule = __BuildControlDivSchedule()
            parser.AddParsedSubObject(schedule)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
        End Sub

        ''' <summary>
        ''' Creates the UpdatePanel whose contents can be refreshed by asynchronous postbacks. Its
        ''' ContentTemplate points at __BuildControl__control3, which fills it with the patient
        ''' details.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlUpdPanelAllergy() As UpdatePanel
            Dim ctrl As New UpdatePanel()
            UpdPanelAllergy = ctrl
            ctrl.ContentTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control3))
            ctrl.ID = "UpdPanelAllergy"
            Return ctrl
        End Function

        ''' <summary>
        ''' Visit date label that follows the Scheduled Date caption; it stays empty until filled.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControllblVisitDate() As HtmlGenericControl
            Dim ctrl As New HtmlGenericControl("label")
            lblVisitDate = ctrl
            ctrl.ID = "lblVisitDate"
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
            Return ctrl
        End Function

        ''' <summary>
        ''' lblid and lblname get no child at all, not even whitespace, so each renders as an empty
        ''' label until filled.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControllblid() As HtmlGenericControl
            Dim ctrl As New HtmlGenericControl("label")
            lblid = ctrl
            ctrl.ID = "lblid"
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

        ''' <summary>
        ''' lbldob and lblAge each hold a single whitespace literal and complete the top bar after
        ''' lblid and lblname.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControllbldob() As HtmlGenericControl
            Dim ctrl As New HtmlGenericControl("label")
            lbldob = ctrl
            ctrl.ID = "lbldob"
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        "))
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControllblAge() As HtmlGenericControl
            Dim ctrl As New HtmlGenericControl("label")
            lblAge = ctrl
            ctrl.ID = "lblAge"
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        "))
            Return ctrl
        End Function

        ''' <summary>
        ''' Builds the form and every control inside it, in display order. ScriptManager1 comes
        ''' first, then the menu section, bottom image, close button and right panel. The progress
        ''' indicator, the patient-info UpdatePanel and the visit date follow, and the top bar of
        ''' id, name, dob and age labels comes last. Literals and resource slices 1349 to 1742 and
        ''' 1742 to 2391 supply the markup in between, including plain divs such as divDictionary,
        ''' DivPatientInfo and divPantientInfoTop, which are not server controls.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlTheatreMenu() As HtmlForm
            Dim ctrl As New HtmlForm()
            TheatreMenu = ctrl
            ctrl.ID = "TheatreMenu"
            Dim scriptManager As ScriptManager
            Dim nameLabel, dobLabel, ageLabel, menu, bottomImage, closeButton, rightPanel As HtmlGenericControl
            Dim progress As UpdateProgress
            Dim allergyPanel As UpdatePanel
            Dim visitDate, idLabel As HtmlGenericControl
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    "))
            ' ScriptManager1 is appended before UpdPanelAllergy and updateProgress1 so that it
            ' initialises before they do.
            scriptManager = __BuildControlScriptManager1()
            parser.AddParsedSubObject(scriptManager)
            ' Slice at offset 1349 with length 393, between the ScriptManager and the menu
            ' section.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(1349, 393, True))
            menu = __BuildControlmenuContainer()
            parser.AddParsedSubObject(menu)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                "))
            bottomImage = __BuildControlDivBottomImage()
            parser.AddParsedSubObject(bottomImage)
            ' Slice at offset 1742 with length 649, between the bottom image and the close button;
            ' it ends at 2391, where the render slices begin.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(1742, 649, True))
            closeButton = __BuildControlDivRightCloseButton()
            parser.AddParsedSubObject(closeButton)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "            <div id=""divDictionary"" style="""" class=""LGShadow LGBorder"">" & vbCrLf & "            </div>" & vbCrLf & "            "))
            rightPanel = __BuildControldivRightPanel()
            parser.AddParsedSubObject(rightPanel)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "            "))
            progress = __BuildControlupdateProgress1()
            parser.AddParsedSubObject(progress)
            ' DivPatientInfo opens here and closes in the literal after lblVisitDate, so both the
            ' UpdatePanel and the visit info sit inside it.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "            <div id=""DivPatientInfo"" style=""margin-top: 32px;"">" & vbCrLf & "                "))
            allergyPanel = __BuildControlUpdPanelAllergy()
            parser.AddParsedSubObject(allergyPanel)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                <br />" & vbCrLf & "                <div id=""divVisitInfo"" title=""Admission Date"">" & vbCrLf & "                    <label id=""lblVDCaption"">" & vbCrLf & "                        Scheduled Date</label>" & vbCrLf & "                    "))
            visitDate = __BuildControllblVisitDate()
            parser.AddParsedSubObject(visitDate)
            ' Closes divVisitInfo, DivPatientInfo and two outer divs opened earlier, then opens
            ' divPantientInfoTop. That div is positioned absolutely, 10px from the top and 30%
            ' from the right, with z-index 30.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                </div>" & vbCrLf & "            </div>" & vbCrLf & "        </div>" & vbCrLf & "    </div>" & vbCrLf & "    <div id=""divPantientInfoTop"" style=""position: absolute; top: 10px; right: 30%; z-index: 30;" & vbCrLf & "        font-size: 14px; display: block;"">" & vbCrLf & "        "))
            idLabel = __BuildControllblid()
            parser.AddParsedSubObject(idLabel)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        &nbsp;" & vbCrLf & "        "))
            nameLabel = __BuildControllblname()
            parser.AddParsedSubObject(nameLabel)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        &nbsp;" & vbCrLf & "        "))
            dobLabel = __BuildControllbldob()
            parser.AddParsedSubObject(dobLabel)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        &nbsp;" & vbCrLf & "        "))
            ageLabel = __BuildControllblAge()
            parser.AddParsedSubObject(ageLabel)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    </div>" & vbCrLf & "    "))
            Return ctrl
        End Function

        ''' <summary>
        ''' Builds the whole tree under the page. InitializeCulture runs first so that anything
        ''' culture-sensitive in the build sees the request culture. The form is then added as the
        ''' page's only parsed child, and the render delegate is attached last.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Sub __BuildControlTree(__ctrl As theatre_theatremenu_aspx)
            InitializeCulture()
            Dim form As HtmlForm = __BuildControlTheatreMenu()
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(form)
            ' SetRenderMethodDelegate replaces the default rendering of the page's children with
            ' __Render__control1, which renders only Controls(0). The form must therefore stay the
            ' first child, and that method would not render any other control added directly to
            ' the page.
            __ctrl.SetRenderMethodDelegate(New RenderMethod(AddressOf __Render__control1))
        End Sub

        ''' <summary>
        ''' Writes the page shell in order: resource text, the HTML-encoded pt_no value, more text,
        ''' pt_no again, more text, then the form and the closing body and html tags.
        ''' Request("pt_no") searches the query string, form, cookies and server variables in that
        ''' order. HtmlEncode turns characters such as &lt; and &amp; into entities so the value
        ''' cannot change the surrounding markup.
        ''' </summary>
        Private Sub __Render__control1(__w As HtmlTextWriter, parameterContainer As Control)
            ' Worked offsets: 2391 + 7274 = 9665 and 9665 + 1271 = 10936, so the three slices run
            ' back to back from 2391 to 18170.
            Me.WriteUTF8ResourceString(__w, 2391, 7274, False)
            __w.Write(HttpUtility.HtmlEncode(Request("pt_no")))
            Me.WriteUTF8ResourceString(__w, 9665, 1271, True)
            __w.Write(HttpUtility.HtmlEncode(Request("pt_no")))
            Me.WriteUTF8ResourceString(__w, 10936, 7234, True)
            ' Controls(0) of parameterContainer is the HtmlForm that __BuildControlTree added, so
            ' the whole control tree renders here, between the shell text and the closing tags.
            parameterContainer.Controls(0).RenderControl(__w)
            __w.Write(vbCrLf & "</body>" & vbCrLf & "</html>" & vbCrLf)
        End Sub

        ''' <summary>
        ''' Order matters here. The base call runs first, then the resource pointer is set, because
        ''' the build methods read resource slices through it. Dependencies are registered once the
        ''' tree exists. ValidateInput then turns on request validation, so later reads of form,
        ''' query and cookie values, including pt_no during render, throw
        ''' HttpRequestValidationException if they hold markup-like input.
        ''' </summary>
        <DebuggerNonUserCode()>
        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            Me.SetStringResourcePointer(__stringResource, 0)
            __BuildControlTree(Me)
            AddWrappedFileDependencies(__fileDependencies)
            Request.ValidateInput()
        End Sub

        ''' <summary>
        ''' Returns a fixed constant instead of computing one, so every instance reports the same
        ''' type hash.
        ''' </summary>
        <DebuggerNonUserCode()>
        Public Overrides Function GetTypeHashCode() As Integer
            Return -93245914
        End Function

        ''' <summary>
        ''' Passes the request straight to the base page, which runs the full page life cycle,
        ''' including FrameworkInitialize and the custom render method.
        ''' </summary>
        <DebuggerNonUserCode()>
        Public Overrides Sub ProcessRequest(context As HttpContext)
            MyBase.ProcessRequest(context)
        End Sub
    End Class
End Namespace
