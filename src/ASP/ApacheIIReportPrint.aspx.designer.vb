Option Strict On
Option Explicit On

Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.HtmlControls

Namespace ASP
Public Class emr_apacheiireportprint_aspx
    Inherits Global.EMR_ApacheIIReportPrint
    Implements System.Web.SessionState.IRequiresSessionState

    Private Shared __initialized As Boolean
    Private Shared __stringResource As Object
    Private Shared __fileDependencies As Object

    <DebuggerNonUserCode()>
    Public Sub New()
        MyBase.New()
        Me.AppRelativeVirtualPath = "~/EMR/ApacheIIReportPrint.aspx"
        If Not __initialized Then
            __stringResource = Me.ReadStringResource()
            Dim dependencies(1) As String
            dependencies(0) = "~/EMR/ApacheIIReportPrint.aspx"
            dependencies(1) = "~/EMR/ApacheIIReportPrint.aspx.vb"
            __fileDependencies = Me.GetWrappedFileDependencies(dependencies)
            __initialized = True
        End If
    End Sub

    Protected Overrides ReadOnly Property SupportAutoEvents() As Boolean
        Get
            Return False
        End Get
    End Property

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control3() As HtmlTitle
        Dim __ctrl As HtmlTitle
        __ctrl = New HtmlTitle()
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control4() As HtmlLink
        Dim __ctrl As HtmlLink
        __ctrl = New HtmlLink()
        __ctrl.Href = "../CSS/StyleReport.css"
        CType(__ctrl, IAttributeAccessor).SetAttribute("rel", "stylesheet")
        CType(__ctrl, IAttributeAccessor).SetAttribute("type", "text/css")
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control5() As HtmlLink
        Dim __ctrl As HtmlLink
        __ctrl = New HtmlLink()
        __ctrl.Href = "../css/EMRPatientRecord.css"
        CType(__ctrl, IAttributeAccessor).SetAttribute("rel", "stylesheet")
        CType(__ctrl, IAttributeAccessor).SetAttribute("type", "text/css")
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control6() As HtmlLink
        Dim __ctrl As HtmlLink
        __ctrl = New HtmlLink()
        __ctrl.Href = "../css/NSStyle.css"
        CType(__ctrl, IAttributeAccessor).SetAttribute("rel", "stylesheet")
        CType(__ctrl, IAttributeAccessor).SetAttribute("type", "text/css")
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control7() As HtmlLink
        Dim __ctrl As HtmlLink
        __ctrl = New HtmlLink()
        __ctrl.Href = "../css/EMRStyle.css"
        CType(__ctrl, IAttributeAccessor).SetAttribute("rel", "stylesheet")
        CType(__ctrl, IAttributeAccessor).SetAttribute("type", "text/css")
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control8() As HtmlLink
        Dim __ctrl As HtmlLink
        __ctrl = New HtmlLink()
        __ctrl.Href = "../jqueryui/css/cupertino/jquery-ui-1.10.0.custom.css"
        CType(__ctrl, IAttributeAccessor).SetAttribute("rel", "stylesheet")
        CType(__ctrl, IAttributeAccessor).SetAttribute("type", "text/css")
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control2() As HtmlHead
        Dim __ctrl As HtmlHead
        __ctrl = New HtmlHead("head")
        Dim __title As HtmlTitle = Me.__BuildControl__control3()
        Dim __link1, __link2, __link3, __link4, __link5 As HtmlLink
        Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
        __parser.AddParsedSubObject(__title)
        __link1 = Me.__BuildControl__control4()
        __parser.AddParsedSubObject(__link1)
        __link2 = Me.__BuildControl__control5()
        __parser.AddParsedSubObject(__link2)
        __link3 = Me.__BuildControl__control6()
        __parser.AddParsedSubObject(__link3)
        __link4 = Me.__BuildControl__control7()
        __parser.AddParsedSubObject(__link4)
        __link5 = Me.__BuildControl__control8()
        __parser.AddParsedSubObject(__link5)
        __ctrl.SetRenderMethodDelegate(New RenderMethod(AddressOf Me.__Render__control2))
        Return __ctrl
    End Function

    Private Sub __Render__control2(ByVal __w As HtmlTextWriter, ByVal parameterContainer As Control)
        parameterContainer.Controls(0).RenderControl(__w)
        parameterContainer.Controls(1).RenderControl(__w)
        parameterContainer.Controls(2).RenderControl(__w)
        parameterContainer.Controls(3).RenderControl(__w)
        parameterContainer.Controls(4).RenderControl(__w)
        parameterContainer.Controls(5).RenderControl(__w)
        Me.WriteUTF8ResourceString(__w, 0, 424, True)
        __w.Write(HttpUtility.JavaScriptStringEncode(Request("Popup")))
        Me.WriteUTF8ResourceString(__w, 424, 3340, True)
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControlspTitle() As HtmlGenericControl
        Dim __ctrl As HtmlGenericControl
        __ctrl = New HtmlGenericControl("span")
        Me.spTitle = __ctrl
        __ctrl.ID = "spTitle"
        Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
        __parser.AddParsedSubObject(New LiteralControl("Print Preview"))
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControldiv_patientInfo() As HtmlGenericControl
        Dim __ctrl As HtmlGenericControl
        __ctrl = New HtmlGenericControl("div")
        Me.div_patientInfo = __ctrl
        __ctrl.ID = "div_patientInfo"
        CType(__ctrl, IAttributeAccessor).SetAttribute("style", "margin-left: 20px")
        Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                <div class="""" style=""font-size: large; text-align: center"">" & vbCrLf & "                    APACHE-II (Acute Physiological And Chronic Health Evaluation II)</div>" & vbCrLf & "            "))
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlIPPatientInfo() As HtmlGenericControl
        Dim __ctrl As HtmlGenericControl
        __ctrl = New HtmlGenericControl("div")
        Me.IPPatientInfo = __ctrl
        __ctrl.ID = "IPPatientInfo"
        Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                "))
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControldivIPPatientInfo() As HtmlGenericControl
        Dim __ctrl As HtmlGenericControl
        __ctrl = New HtmlGenericControl("div")
        Me.divIPPatientInfo = __ctrl
        __ctrl.ID = "divIPPatientInfo"
        Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                "))
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlDiv_Entry() As HtmlGenericControl
        Dim __ctrl As HtmlGenericControl
        __ctrl = New HtmlGenericControl("div")
        Me.Div_Entry = __ctrl
        __ctrl.ID = "Div_Entry"
        Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                "))
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlPrintAreaDiv() As HtmlGenericControl
        Dim __ctrl As HtmlGenericControl
        __ctrl = New HtmlGenericControl("div")
        Me.PrintAreaDiv = __ctrl
        __ctrl.ID = "PrintAreaDiv"
        CType(__ctrl, IAttributeAccessor).SetAttribute("style", "display: block;")
        Dim __ctrl1, __ctrl2, __ctrl3, __ctrl4 As HtmlGenericControl
        Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "            "))
        __ctrl1 = Me.__BuildControldiv_patientInfo()
        __parser.AddParsedSubObject(__ctrl1)
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "            <div id=""SummaryDiv"" style=""border: none;"">" & vbCrLf & "                "))
        __ctrl2 = Me.__BuildControlIPPatientInfo()
        __parser.AddParsedSubObject(__ctrl2)
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                "))
        __ctrl3 = Me.__BuildControldivIPPatientInfo()
        __parser.AddParsedSubObject(__ctrl3)
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                <div class=""Clear"">" & vbCrLf & "                </div>" & vbCrLf & "                "))
        __ctrl4 = Me.__BuildControlDiv_Entry()
        __parser.AddParsedSubObject(__ctrl4)
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                <div class=""Clear"">" & vbCrLf & "                </div>" & vbCrLf & "            </div>" & vbCrLf & "        "))
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlfrmPrintPreview() As HtmlForm
        Dim __ctrl As HtmlForm
        __ctrl = New HtmlForm()
        Me.frmPrintPreview = __ctrl
        __ctrl.ID = "frmPrintPreview"
        Dim __ctrl1, __ctrl2 As HtmlGenericControl
        Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    <div class=""TitleDisplay"">" & vbCrLf & "        "))
        __ctrl1 = Me.__BuildControlspTitle()
        __parser.AddParsedSubObject(__ctrl1)
        __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(3764, 532, True))
        __ctrl2 = Me.__BuildControlPrintAreaDiv()
        __parser.AddParsedSubObject(__ctrl2)
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    "))
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControlTree(ByVal __ctrl As emr_apacheiireportprint_aspx)
        Me.InitializeCulture()
        Dim __head As HtmlHead
        Dim __form As HtmlForm
        Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf & "<!DOCTYPE html PUBLIC ""-//W3C//DTD XHTML 1.0 Transitional//EN"" ""http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd"">" & vbCrLf & "<html xmlns=""http://www.w3.org/1999/xhtml"">" & vbCrLf))
        __head = Me.__BuildControl__control2()
        __parser.AddParsedSubObject(__head)
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "<body>" & vbCrLf & "    "))
        __form = Me.__BuildControlfrmPrintPreview()
        __parser.AddParsedSubObject(__form)
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "</body>" & vbCrLf & "</html>" & vbCrLf))
    End Sub

    <DebuggerNonUserCode()>
    Protected Overrides Sub FrameworkInitialize()
        MyBase.FrameworkInitialize()
        Me.SetStringResourcePointer(__stringResource, 0)
        Me.__BuildControlTree(Me)
        Me.AddWrappedFileDependencies(__fileDependencies)
        Me.Request.ValidateInput()
    End Sub

    <DebuggerNonUserCode()>
    Public Overrides Function GetTypeHashCode() As Integer
        Return -1505167011
    End Function

    <DebuggerNonUserCode()>
    Public Overrides Sub ProcessRequest(ByVal context As HttpContext)
        MyBase.ProcessRequest(context)
    End Sub
End Class
End Namespace
