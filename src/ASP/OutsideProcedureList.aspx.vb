' Assembles the server control tree for the "Outside Test List" page on top of the
' EMR_OutsideProcedureList base class. The first construction loads a shared string resource and a
' file-dependency list, and a flag stops later instances from loading them again.
' FrameworkInitialize then points the page at that resource and calls __BuildControlTree.
' __BuildControlTree nests the head, the form and their child builders in markup order, storing
' the named elements into inherited fields. A small factory class returns a new page instance each
' time it is called.
Imports System.Web.UI
Imports System.Web.UI.HtmlControls

Namespace ASP
    ''' <summary>
    ''' The fields filled below (DivRightCloseButton, script1, Div1, DivTest, form2) are inherited
    ''' from the base class, so that class's code can use them once the tree is built.
    ''' </summary>
    <System.Runtime.CompilerServices.CompilerGlobalScope()>
    Public Class emr_outsideprocedurelist_aspx
        Inherits Global.EMR_OutsideProcedureList

        ''' <summary>
        ''' Shared by every instance; it is set after the resource and dependencies are loaded, so
        ''' later constructions skip that work.
        ''' </summary>
        Private Shared __initialized As Boolean
        ''' <summary>
        ''' The page's string resource; resource-based literal controls read slices of it by offset
        ''' and length once FrameworkInitialize registers it.
        ''' </summary>
        Private Shared __stringResource As Object
        ''' <summary>
        ''' Wrapped dependency list for the .aspx file and its code file, attached to each instance
        ''' in FrameworkInitialize.
        ''' </summary>
        Private Shared __fileDependencies As Object

        <System.Diagnostics.DebuggerNonUserCode()>
        Public Sub New()
            MyBase.New()
            Me.AppRelativeVirtualPath = "~/EMR/OutsideProcedureList.aspx"
            ' Only the first construction in the process fills the shared fields; without the
            ' flag, every request would re-read the resource and rebuild the dependency list.
            If Not __initialized Then
                __stringResource = Me.ReadStringResource()
                Dim dependencies(1) As String
                dependencies(0) = "~/EMR/OutsideProcedureList.aspx"
                dependencies(1) = "~/EMR/OutsideProcedureList.aspx.vb"
                __fileDependencies = Me.GetWrappedFileDependencies(dependencies)
                __initialized = True
            End If
            ' ScriptTimeout is in seconds and is set on every construction, not only the first.
            Me.Server.ScriptTimeout = 30000000
        End Sub

        ''' <summary>
        ''' Returning False means the base page does not bind handlers such as Page_Load by their
        ''' names, so handlers in the base class must be wired explicitly.
        ''' </summary>
        Protected Overrides ReadOnly Property SupportAutoEvents() As Boolean
            Get
                Return False
            End Get
        End Property

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control3() As HtmlTitle
            Dim ctrl As HtmlTitle = New HtmlTitle()
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control4() As HtmlLink
            Dim ctrl As HtmlLink = New HtmlLink()
            ctrl.Href = "../css/EMRStyle.css"
            CType(ctrl, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text/css")
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control5() As HtmlLink
            Dim ctrl As HtmlLink = New HtmlLink()
            ctrl.Href = "../css/EMRPatientRecord.css"
            CType(ctrl, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text/css")
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control6() As HtmlLink
            Dim ctrl As HtmlLink = New HtmlLink()
            ctrl.Href = "../css/NSStyle.css"
            CType(ctrl, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text/css")
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control7() As HtmlLink
            Dim ctrl As HtmlLink = New HtmlLink()
            ctrl.Href = "../Theatre/css/TheatreStyle.css"
            CType(ctrl, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text/css")
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control8() As HtmlLink
            Dim ctrl As HtmlLink = New HtmlLink()
            ctrl.Href = "../jqueryui/css/cupertino/jquery-ui-1.10.0.custom.css"
            CType(ctrl, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text/css")
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control9() As HtmlLink
            Dim ctrl As HtmlLink = New HtmlLink()
            ctrl.Href = "../CSS/jquery.datetimepicker.css"
            CType(ctrl, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text/css")
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control10() As HtmlLink
            Dim ctrl As HtmlLink = New HtmlLink()
            ctrl.Href = "../CSS/jquery-DT-pagination.css"
            CType(ctrl, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text/css")
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control11() As HtmlLink
            Dim ctrl As HtmlLink = New HtmlLink()
            ctrl.Href = "../CSS/jquery.datetimepicker.css"
            CType(ctrl, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text/css")
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control2() As HtmlHead
            Dim ctrl As HtmlHead = New HtmlHead("head")
            Dim parser As IParserAccessor = ctrl
            ' Children are added in document order, so the stylesheets and scripts render in this
            ' sequence, and a later stylesheet wins over an earlier one on rules of equal
            ' specificity.
            parser.AddParsedSubObject(Me.__BuildControl__control3())
            parser.AddParsedSubObject(Me.__BuildControl__control4())
            parser.AddParsedSubObject(Me.__BuildControl__control5())
            parser.AddParsedSubObject(Me.__BuildControl__control6())
            parser.AddParsedSubObject(Me.__BuildControl__control7())
            parser.AddParsedSubObject(Me.__BuildControl__control8())
            parser.AddParsedSubObject(Me.__BuildControl__control9())
            ' Takes 437 characters from offset 0 of the shared resource. The next slice starts at
            ' 437 and runs 9234 characters, ending at 9671, which is exactly where the form's
            ' slice begins.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(0, 437, True))
            parser.AddParsedSubObject(Me.__BuildControl__control10())
            ' The two script tags are emitted as literal text, not as server controls, between two
            ' of the stylesheet links.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    <script src=""../jqueryui/js/date.js"" type=""text/javascript""></script>" & vbCrLf & "    <script type=""text/javascript"" src=""../jqueryui/js/jquery.datetimepicker.js"" charset=""utf-8""></script>" & vbCrLf & "    "))
            parser.AddParsedSubObject(Me.__BuildControl__control11())
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(437, 9234, True))
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlDivRightCloseButton() As HtmlGenericControl
            Dim ctrl As HtmlGenericControl = New HtmlGenericControl("div")
            ' Assigning the inherited field before returning lets base-class code reach this div;
            ' the script1, Div1, DivTest and form2 builders do the same.
            Me.DivRightCloseButton = ctrl
            ctrl.ID = "DivRightCloseButton"
            ' Inline styles pin a small box to the top-right corner. The close image inside it is
            ' literal markup, not a server control, so only client script can reach it, by its id
            ' btnDialogClose.
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "position: absolute; top: 0px; right: 4px; width: 15px;" & vbCrLf & "        height: 20px; border-bottom-color: white; border-bottom-width: 1px; background-color: rgb(211, 71, 27);")
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        <img src=""../Img/whiteclose.png"" id=""btnDialogClose"" style=""margin-left: -3px;"" title=""Close"">" & vbCrLf & "    "))
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlscript1() As ScriptManager
            ' The ScriptManager is added inside the server form and ahead of the title and DivTest
            ' divs, since ASP.NET requires it to sit within a form.
            Dim ctrl As ScriptManager = New ScriptManager()
            Me.script1 = ctrl
            ctrl.ID = "script1"
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlDiv1() As HtmlGenericControl
            Dim ctrl As HtmlGenericControl = New HtmlGenericControl("div")
            Me.Div1 = ctrl
            ctrl.ID = "Div1"
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "TitleDisplay")
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        Outside Test List" & vbCrLf & "    "))
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlDivTest() As HtmlGenericControl
            ' Built with only whitespace inside; any further content has to be added to the
            ' DivTest field after the tree exists.
            Dim ctrl As HtmlGenericControl = New HtmlGenericControl("div")
            Me.DivTest = ctrl
            ctrl.ID = "DivTest"
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    "))
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlform2() As HtmlForm
            Dim ctrl As HtmlForm = New HtmlForm()
            Me.form2 = ctrl
            ctrl.ID = "form2"
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    "))
            parser.AddParsedSubObject(Me.__BuildControlDivRightCloseButton())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf & "    " & vbCrLf & "         "))
            parser.AddParsedSubObject(Me.__BuildControlscript1())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "         "))
            parser.AddParsedSubObject(Me.__BuildControlDiv1())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "         " & vbCrLf & "                " & vbCrLf & "    "))
            parser.AddParsedSubObject(Me.__BuildControlDivTest())
            ' Slice from offset 9671, 904 characters long, which renders the rest of the form
            ' after DivTest.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(9671, 904, True))
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControlTree(ByVal __ctrl As emr_outsideprocedurelist_aspx)
            ' Culture is initialised before any child control is created, so it is already in
            ' effect while the tree is built.
            Me.InitializeCulture()
            Dim parser As IParserAccessor = __ctrl
            ' The page itself receives the DOCTYPE literal, the head, the body opening, the form
            ' and the closing tags in this order, making up the whole document.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf & "<!DOCTYPE html>" & vbCrLf & "<html xmlns=""http://www.w3.org/1999/xhtml"">" & vbCrLf))
            parser.AddParsedSubObject(Me.__BuildControl__control2())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "<body style=""overflow-y: hidden;"">" & vbCrLf & "      "))
            parser.AddParsedSubObject(Me.__BuildControlform2())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf & "</body>" & vbCrLf & "</html>" & vbCrLf))
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            ' The resource pointer must be registered before __BuildControlTree runs, because the
            ' resource-based literals read from it during construction.
            Me.SetStringResourcePointer(__stringResource, 0)
            Me.__BuildControlTree(Me)
            ' Ties the page to the .aspx file and its code file, so changes to either file
            ' invalidate the built page.
            Me.AddWrappedFileDependencies(__fileDependencies)
            ' Turns on validation of the form, query string and cookies, which takes effect when
            ' those collections are next read and raises an error on markup-like input.
            Me.Request.ValidateInput()
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Public Overrides Function GetTypeHashCode() As Integer
            ' A fixed value the framework uses to tie view state to this page type; it is the same
            ' for every instance.
            Return 331343862
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
            ' Only forwards to the base implementation, which runs the full page lifecycle.
            MyBase.ProcessRequest(context)
        End Sub
    End Class
End Namespace

Namespace __ASP
    ''' <summary>
    ''' The private constructor prevents instances of this class; the shared function returns a new
    ''' page object on each call.
    ''' </summary>
    Friend Class FastObjectFactory_app_web_outsideprocedurelist_aspx_24f97c27

        Private Sub New()
        End Sub

        Public Shared Function Create_ASP_emr_outsideprocedurelist_aspx() As Object
            Return New Global.ASP.emr_outsideprocedurelist_aspx()
        End Function
    End Class
End Namespace
